''' <summary>
''' Dialog that previews imported data and lets the user choose the From and To depth columns and
''' the value columns. The caller fills dt, the two selectors and the checklist before ShowDialog,
''' then reads pridavam. pridavam is True only when the confirm button's checks pass.
''' </summary>
Public Class win_RangeSumData_ImportData

    Public dt As New DataTable
    Private Sub win_RangeSumData_ImportData_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub

    Private Sub win_RangeSumData_ImportData_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
      
        ' Headers "From", "To", "Total" put "From" in cb_Depth and "To" in cb_Depth2.
        For i As Integer = 0 To cb_Depth.Items.Count - 1
            ' No Exit For, so the last header containing "from" wins.
            If cb_Depth.Items(i).ToString.ToLower.Contains("from") = True Then
                cb_Depth.SelectedIndex = i
            End If
        Next

        ' Starts at index 1, so the first column is never pre-selected as To. Exit For keeps the
        ' first match, so a later "Total" header, which also contains "to", cannot replace it.
        For i As Integer = 1 To cb_Depth2.Items.Count - 1
            If cb_Depth2.Items(i).ToString.ToLower.Contains("to") = True Then
                cb_Depth2.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Public pridavam As Boolean = False
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Reset first so any failed check or a close by Escape or the other button reports no
        ' confirmation.
        pridavam = False
        If cb_Depth.SelectedIndex = -1 Then
            Windows.MessageBox.Show("Select Column with ""From"" values.", "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Sub
        End If
        If cb_Depth2.SelectedIndex = -1 Then
            Windows.MessageBox.Show("Select Column with ""To"" values.", "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Sub
        End If
        If Chck_ValuesColumns.CheckedItems.Count < 2 Then
            Windows.MessageBox.Show("Select at least two columns with values.", "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Exit Sub
        End If
        pridavam = True
        Me.Close()
    End Sub
End Class
