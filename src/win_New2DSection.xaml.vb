' Dialog for creating a new 2D section between two wells. Once both cb_From and cb_to have a
' selection, either change fills txt_Name with a default "start : end" name, which the user can
' still edit. Button2 checks that both wells are chosen, that they differ, and that a name is
' present. It sets isApply only when every check passes; Button3 and Escape close without setting
' it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Windows.Controls

Public Class win_New2DSection
    Public isApply As Boolean = False

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The checks run in a fixed order, and only the first failing one is reported.
        If cb_From.SelectedIndex >= 0 Then
            If cb_to.SelectedIndex >= 0 Then
                ' Compares list positions, not well objects; for example, From index 2 with To
                ' index 2 is rejected.
                If cb_From.SelectedIndex <> cb_to.SelectedIndex Then
                    If txt_Name.Text <> "" Then
                        isApply = True
                        Me.Close()
                    Else
                        MessageBox.Show("The section name text box can not be empty.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                Else
                    MessageBox.Show("The start Well and the end Well can not be the same.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                MessageBox.Show("Select the end Well for new scheme.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            MessageBox.Show("Select the start Well for new scheme.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub cb_From_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_From.SelectionChanged
        Try
            Dim Well_Item1 = CType(cb_From.SelectedItem, myDataClass.Well_Item)
            Dim Well_Item2 = CType(cb_to.SelectedItem, myDataClass.Well_Item)
            ' Needs both selections; for example, wells A and B produce "A : B", which replaces
            ' any text the user had typed.
            If Not IsNothing(Well_Item1) And Not IsNothing(Well_Item2) Then
                txt_Name.Text = Well_Item1.Name & " : " & Well_Item2.Name
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same naming logic as cb_From_SelectionChanged, so the default name follows
    ''' whichever box changes last.
    ''' </summary>
    Private Sub cb_to_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_to.SelectionChanged
        Try
            Dim Well_Item1 = CType(cb_From.SelectedItem, myDataClass.Well_Item)
            Dim Well_Item2 = CType(cb_to.SelectedItem, myDataClass.Well_Item)
            If Not IsNothing(Well_Item1) And Not IsNothing(Well_Item2) Then
                txt_Name.Text = Well_Item1.Name & " : " & Well_Item2.Name
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub win_New2DSection_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub
End Class
