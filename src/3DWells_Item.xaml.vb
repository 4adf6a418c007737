' A modal dialog for editing one well's display settings: label, custom colour, width, whether it
' is labelled, visual mode and geology scheme. Changing the visual mode shows only the editor that
' mode needs. The caller fills the controls, calls ShowDialog, and then reads IsApply to decide
' whether to copy the values back. Only Button2 sets IsApply; Button1 and Escape close the dialog
' without setting it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class _3DWells_Item
    ''' <summary>
    ''' Stays False unless the dialog was closed through Button2, so a caller can treat False as a
    ''' cancel.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub cb_VisualMode_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_VisualMode.SelectionChanged
        Try
            ' Index 0 is basic colour and needs no extra editor, index 1 shows the colour picker,
            ' and index 2 shows the geology scheme list; any other index leaves visibility as it
            ' was.
            If cb_VisualMode.SelectedIndex = 0 Then
                lbl_CustomColor.Visibility = Windows.Visibility.Collapsed
                lbl_GeologyScheme.Visibility = Windows.Visibility.Collapsed
                cp_CustomColor.Visibility = Windows.Visibility.Collapsed
                cb_GeologyScheme.Visibility = Windows.Visibility.Collapsed
            ElseIf cb_VisualMode.SelectedIndex = 1 Then
                lbl_CustomColor.Visibility = Windows.Visibility.Visible
                lbl_GeologyScheme.Visibility = Windows.Visibility.Collapsed
                cp_CustomColor.Visibility = Windows.Visibility.Visible
                cb_GeologyScheme.Visibility = Windows.Visibility.Collapsed
            ElseIf cb_VisualMode.SelectedIndex = 2 Then
                lbl_CustomColor.Visibility = Windows.Visibility.Collapsed
                lbl_GeologyScheme.Visibility = Windows.Visibility.Visible
                cp_CustomColor.Visibility = Windows.Visibility.Collapsed
                cb_GeologyScheme.Visibility = Windows.Visibility.Visible
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the flag before closing because the caller reads it as soon as ShowDialog returns.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

    Private Sub _3DWells_Item_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
