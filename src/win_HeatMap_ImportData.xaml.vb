' Imports tabular data from a DataTable into a list of heat-map points, each built from a depth, a
' value and a Y column. When the window loads, it guesses which column each combo box should
' select by matching text. The import button then reads every row through those three selected
' indexes and appends one HeatMapItem per row to mydata. If any row fails, the whole attempt is
' rolled back before the error is shown.
Imports System.Windows

Public Class win_HeatMap_ImportData

    ''' <summary>
    ''' Source rows; each combo box's SelectedIndex is used directly as a column index here, so the
    ''' combo items must list dt's columns in the same order.
    ''' </summary>
    Public dt As New System.Data.DataTable

    ''' <summary>
    ''' Imports are appended here; entries that were already present are kept.
    ''' </summary>
    Public mydata As New List(Of myDataClass.HeatMapItem)

#Region "Events"

    Private Sub win_HeatMap_ImportData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' The matching is case-insensitive substring matching, so a column such as "Y_pos" satisfies
    ''' the "y" test.
    ''' </summary>
    Private Sub win_HeatMap_ImportData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try
            ' With several matches the last one wins.
            For i As Integer = 0 To cb_Depth.Items.Count - 1

                If cb_Depth.Items.Item(i).ToString.ToLower.Contains("dep") Then

                    cb_Depth.SelectedIndex = i
                End If
            Next
            For i As Integer = 0 To cb_Value.Items.Count - 1

                If cb_Value.Items.Item(i).ToString.ToLower.Contains("val") Then

                    cb_Value.SelectedIndex = i
                End If
            Next
            For i As Integer = 0 To cb_Y.Items.Count - 1

                If cb_Y.Items.Item(i).ToString.ToLower.Contains("y") Then

                    cb_Y.SelectedIndex = i
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
#End Region

#Region "Buttons"
    ''' <summary>
    ''' Closes without importing, so mydata is left unchanged.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

  
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Remembers the list length so that only items added by this click are removed on failure.
        Dim startCount As Integer = mydata.Count

        Try


            Dim x As Decimal

            Dim y As Decimal

            Dim myVal As Decimal

            For i As Integer = 0 To dt.Rows.Count - 1


                ' A combo box with no selection leaves its coordinate at zero for every row.
                If cb_Depth.SelectedIndex >= 0 Then

                    ' CDec throws on DBNull or non-numeric text; the Catch reports it and keeps
                    ' the window open, dropping the rows added by this attempt.
                    x = CDec(dt.Rows(i).Item(cb_Depth.SelectedIndex))
                End If

                If cb_Value.SelectedIndex >= 0 Then
                    myVal = CDec(dt.Rows(i).Item(cb_Value.SelectedIndex))
                End If
                If cb_Y.SelectedIndex >= 0 Then
                    y = CDec(dt.Rows(i).Item(cb_Y.SelectedIndex))
                End If


                Dim newHeat As New myDataClass.HeatMapItem(x, y, myVal)

                mydata.Add(newHeat)

                ' Resetting to zero keeps a skipped column from carrying the previous row's number
                ' into the next item.
                x = Nothing
                y = Nothing
                myVal = Nothing

            Next

            Me.Close()
        Catch ex As Exception

            mydata.RemoveRange(startCount, mydata.Count - startCount)
            MessageBox.Show(ex.Message, "Parsing Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub



#End Region
End Class
