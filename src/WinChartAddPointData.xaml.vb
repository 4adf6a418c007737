' Dialog that lets the user pick a well and one of its point-data items, then confirm with a
' numeric threshold value. On load it fills the well combo from My.Application.WellsList, selects
' the first well and calls NacitajPolozky. NacitajPolozky filters My.Application.PointData_List by
' that well's ID into the item combo. After the window closes the caller reads IsApply, which is
' True only when Button2 was pressed with a numeric threshold.
Imports System.Windows

Public Class WinChartAddPointData
    ''' <summary>
    ''' Stays False when the window closes through Escape, Button1 or the title bar, so the caller
    ''' can treat those as cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    Private Sub WinChartAddPointData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub WinChartAddPointData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try

            Dim WellList As New List(Of myDataClass.KeyValueString)
            For i = 0 To My.Application.WellsList.Count - 1
                WellList.Add(New myDataClass.KeyValueString(My.Application.WellsList.Item(i).ID, My.Application.WellsList.Item(i).Name))
            Next
            cb_Well.ItemsSource = WellList

            If WellList.Count > 0 Then
                cb_Well.SelectedIndex = 0
                NacitajPolozky()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Public Sub NacitajPolozky()
        Try
            ' With no selection, selectedWell is Nothing and reading its ID throws; the Catch then
            ' reports it in a message box.
            Dim selectedWell As myDataClass.KeyValueString = cb_Well.SelectedItem
            Dim WellItems As New List(Of myDataClass.KeyValueString)
            For i = 0 To My.Application.PointData_List.Count - 1
                If My.Application.PointData_List.Item(i).WellID = selectedWell.ID Then
                    WellItems.Add(New myDataClass.KeyValueString(My.Application.PointData_List.Item(i).ID, My.Application.PointData_List.Item(i).Name))
                End If
            Next
            cb_WellItem.ItemsSource = Nothing
            cb_WellItem.ItemsSource = WellItems
            If WellItems.Count > 0 Then cb_WellItem.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' A non-numeric threshold leaves the dialog open with IsApply still False, and no message
        ' is shown.
        If IsNumeric(txt_ThresholdValue.Text) = True Then
            IsApply = True
            Me.Close()
        End If
    End Sub
End Class
