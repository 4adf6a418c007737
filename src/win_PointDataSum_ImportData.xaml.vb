' Confirms which imported columns to use: Loaded preselects a depth column, and Button2 closes the
' window with pridavam set to True only after a depth column is chosen in cb_Depth and at least
' two items are checked in Chck_ValuesColumns. Escape and Button1 close it without setting the
' flag.
Imports System.Windows

Public Class win_PointDataSum_ImportData
    Public dt As New DataTable
    ''' <summary>
    ''' Set to True only by a Button2 click that passes both checks, immediately before the window
    ''' closes.
    ''' </summary>
    Public pridavam As Boolean = False
    Private Sub win_PointDataSum_ImportData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub win_PointDataSum_ImportData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The last item whose name contains "depth" in any letter case wins, so the user only has
        ' to pick when no column matches.
        For i As Integer = 0 To cb_Depth.Items.Count - 1
            If cb_Depth.Items(i).ToString.ToLower.Contains("depth") Then
                cb_Depth.SelectedIndex = i
            End If
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Cleared first so that a rejected attempt never leaves the flag True.
        pridavam = False
        If cb_Depth.SelectedIndex = -1 Then
            MessageBox.Show("Select Column with depth values.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        If Chck_ValuesColumns.CheckedItems.Count < 2 Then
            MessageBox.Show("Select at least two columns with values.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        pridavam = True
        Me.Close()
    End Sub
End Class
