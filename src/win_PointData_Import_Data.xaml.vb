' Lets the user map columns of a parsed table to depth and value, then turns each table row into a
' point data item. The caller fills dt and both combo boxes, whose first entry is empty, before
' showing the window, and reads mydata after it closes.
Imports System.Windows
Imports System.Windows.Input

Public Class win_PointData_Import_Data
    Public dt As New DataTable
    Public mydata As New List(Of myDataClass.PointData_Item)

#Region "Keydown handlers"

    ''' <summary>
    ''' Preselects columns by header name, ignoring case and skipping the empty first entry; if
    ''' several headers match, the last one wins, so headers "Depth" and "MD depth" leave index 2
    ''' selected.
    ''' </summary>
    Private Sub win_PointData_Import_Data_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        For i As Integer = 1 To cb_Depth.Items.Count - 1
            If cb_Depth.Items(i).ToString.ToLower.Contains("depth") Then
                cb_Depth.SelectedIndex = i
            End If
        Next
        For i As Integer = 1 To cb_Value.Items.Count - 1
            If cb_Value.Items(i).ToString.ToLower.Contains("val") Then
                cb_Value.SelectedIndex = i
            End If
        Next
    End Sub
    Private Sub win_PointData_Import_Data_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Close()
        End If
    End Sub
#End Region

#Region "Button Click Handlers"
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Each table row yields one item with empty IDs for the caller to fill; a column left at index
    ''' 0 gives 0 for that field.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim startCount As Integer = mydata.Count
        Try
            For i As Integer = 0 To dt.Rows.Count - 1
                '* Collecting Measured Depth
                Dim Depth As Decimal
                Dim Val As Decimal
                If cb_Depth.SelectedIndex > 0 Then
                    ' The cell text is converted to Decimal. An empty or non-numeric cell throws,
                    ' and the window stays open with no rows from this attempt left in mydata.
                    Depth = dt.Rows(i).Item(cb_Depth.SelectedIndex - 1)
                End If
                If cb_Value.SelectedIndex > 0 Then
                    Val = dt.Rows(i).Item(cb_Value.SelectedIndex - 1)
                End If

                Dim add_item As New myDataClass.PointData_Item("", "", Depth, Val)
                mydata.Add(add_item)
                ' Visual Basic keeps a loop-body local's value across iterations, so these resets
                ' start each row from 0.
                Depth = Nothing
                Val = Nothing
            Next
            Close()

        Catch ex As Exception
            ' Drops only the items added in this attempt, so the user can retry with other
            ' columns.
            mydata.RemoveRange(startCount, mydata.Count - startCount)
            MessageBox.Show(ex.Message, "Parsing Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region

End Class
