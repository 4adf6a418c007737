' Dialog for choosing a well and one of its range-data items. Loading fills the well combo from
' My.Application.WellsList, selects the first entry and calls NacitajPolozky. NacitajPolozky keeps
' only the entries of My.Application.RangeData_List whose WellID matches the selected well's ID.
' Button2 sets IsApply and closes with no input check, and every other way of closing leaves
' IsApply False.
Imports System.Windows

Public Class WinChartAddRangeData
    Public IsApply As Boolean = False

    Private Sub WinChartAddRangeData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub WinChartAddRangeData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try

            Dim WellList As New List(Of myDataClass.KeyValueString)
            For i = 0 To My.Application.WellsList.Count - 1
                WellList.Add(New myDataClass.KeyValueString(My.Application.WellsList.Item(i).ID, My.Application.WellsList.Item(i).Name))
            Next
            cb_Well.ItemsSource = WellList

            ' With no wells nothing is selected and the item combo stays empty, because
            ' NacitajPolozky would fail on a missing selection.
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
            Dim selectedWell As myDataClass.KeyValueString = cb_Well.SelectedItem
            Dim WellItems As New List(Of myDataClass.KeyValueString)
            For i = 0 To My.Application.RangeData_List.Count - 1
                If My.Application.RangeData_List.Item(i).WellID = selectedWell.ID Then
                    WellItems.Add(New myDataClass.KeyValueString(My.Application.RangeData_List.Item(i).ID, My.Application.RangeData_List.Item(i).Name))
                End If
            Next
            ' The old list is unbound first so that its items and selection are dropped before the
            ' filtered list is bound.
            cb_WellItem.ItemsSource = Nothing
            cb_WellItem.ItemsSource = WellItems
            ' The first matching item is preselected, and with no match the combo stays empty and
            ' unselected.
            If WellItems.Count > 0 Then cb_WellItem.SelectedIndex = 0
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
