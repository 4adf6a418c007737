Imports System.Windows

Public Class win_RangeData_ImportData

    Public dt As New DataTable
    Public mydata As New List(Of myDataClass.RangeData_Item)


    Private Sub win_RangeData_ImportData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub


    Private Sub win_RangeData_ImportData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Entry 0 is skipped. If several headers match, the last match is selected, except for
        ' the To column, where the first match wins so that a later "Total" is not taken.
        For index = 1 To cb_Depth.Items.Count - 1
            If cb_Depth.Items(index).ToString.ToLower.Contains("from") Then cb_Depth.SelectedIndex = index
        Next
        For index = 1 To cb_Depth2.Items.Count - 1
            If cb_Depth2.Items(index).ToString.ToLower.Contains("to") Then cb_Depth2.SelectedIndex = index : Exit For
        Next
        For index = 1 To cb_Value.Items.Count - 1
            If cb_Value.Items(index).ToString.ToLower.Contains("val") Then cb_Value.SelectedIndex = index
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The first cell that CDec cannot convert stops the loop and shows the error. The window
        ' stays open, and rows added before it are taken out of mydata again.
        Dim startCount As Integer = mydata.Count
        Try
            Dim d1, d2, v As Decimal
            For rowindex = 0 To dt.Rows.Count - 1
                ' Combo entry 0 means no column, so entry n maps to table column n-1. An
                ' unselected column leaves that value at 0.
                If cb_Depth.SelectedIndex > 0 Then d1 = CDec(dt.Rows(rowindex)(cb_Depth.SelectedIndex - 1))
                If cb_Depth2.SelectedIndex > 0 Then d2 = CDec(dt.Rows(rowindex)(cb_Depth2.SelectedIndex - 1))
                If cb_Value.SelectedIndex > 0 Then v = CDec(dt.Rows(rowindex)(cb_Value.SelectedIndex - 1))
                Dim newItem = New myDataClass.RangeData_Item("", "", d1, d2, v)
                mydata.Add(newItem)
                d1 = 0 : d2 = 0 : v = 0
            Next

            Me.Close()
        Catch ex As Exception
            mydata.RemoveRange(startCount, mydata.Count - startCount)
            MessageBox.Show(ex.Message, "Parsing Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
