' Dialog for picking a well and then one of that well's point-data items, both filled from
' application-wide lists. On load the well combo is filled and, if it is non-empty, the first well
' is selected and NacitajPolozky fills the item combo for it. Closing works as confirm or cancel:
' only Button2 sets IsApply, which the caller checks after the window closes.
Imports System.Windows
Partial Public Class WinChartAddAreaData
    Public IsApply As Boolean = False

    Private Sub WinChartAddAreaData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub WinChartAddAreaData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try
            Dim wellItems As New List(Of myDataClass.KeyValueString)
            For i = 0 To My.Application.WellsList.Count - 1
                wellItems.Add(New myDataClass.KeyValueString(My.Application.WellsList(i).ID, My.Application.WellsList(i).Name))
            Next
            Me.cb_Well.ItemsSource = wellItems
            If wellItems.Count > 0 Then
                cb_Well.SelectedIndex = 0
                NacitajPolozky()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub NacitajPolozky()
        Try
            ' Assumes a well is selected; with none, well is Nothing and reading well.ID throws,
            ' which the Catch reports in a message box.
            Dim well As myDataClass.KeyValueString = CType(cb_Well.SelectedItem, myDataClass.KeyValueString)

            Dim dataItems As New List(Of myDataClass.KeyValueString)
            For i = 0 To My.Application.PointData_List.Count - 1
                If My.Application.PointData_List(i).WellID = well.ID Then dataItems.Add(New myDataClass.KeyValueString(My.Application.PointData_List(i).ID, My.Application.PointData_List(i).Name))
            Next
            Me.cb_WellItem.ItemsSource = Nothing
            Me.cb_WellItem.ItemsSource = dataItems
            ' If the well has no matching items, the item combo stays empty with nothing selected.
            If dataItems.Count > 0 Then cb_WellItem.SelectedIndex = 0

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

End Class
