' Dialog for choosing a well and then one of that well's heat maps, which reports through IsApply
' whether the user confirmed. Loaded fills cb_Well with ID and Name pairs from
' My.Application.WellsList, selects the first well and calls NacitajPolozky. NacitajPolozky reads
' the selected well and lists in cb_WellItem the HeatMap_List entries whose WellID equals that
' well's ID. Button2 sets IsApply to True and closes, while Escape or Button1 closes with IsApply
' still False.
Imports System.Windows
Imports System.Windows.Input

Public Class Win_Plotter_Add_HeatMapScheme
    ''' <summary>
    ''' Stays False unless the window is closed through Button2.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Win_Plotter_Add_HeatMapScheme_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Key.Escape Then Me.Close()
    End Sub


    Private Sub Win_Plotter_Add_HeatMapScheme_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try
            Dim colList As New List(Of myDataClass.KeyValueString)()

            For i As Integer = 0 To My.Application.WellsList.Count - 1
                colList.Add(New myDataClass.KeyValueString(My.Application.WellsList(i).ID, My.Application.WellsList(i).Name))
            Next
            cb_Well.ItemsSource = colList

            ' NacitajPolozky needs a selected well, so it runs only when at least one well was
            ' listed.
            If colList.Count > 0 Then
                cb_Well.SelectedIndex = 0
                NacitajPolozky()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Public Sub NacitajPolozky()
        Try
            Dim w As myDataClass.KeyValueString = cb_Well.SelectedItem

            Dim colList As New List(Of myDataClass.KeyValueString)()

            For i As Integer = 0 To My.Application.HeatMap_List.Count - 1
                ' For example, if the well's ID is "W1", only heat maps whose WellID is "W1" are
                ' listed.
                If My.Application.HeatMap_List(i).WellID = w.ID Then
                    colList.Add(New myDataClass.KeyValueString(My.Application.HeatMap_List(i).ID, My.Application.HeatMap_List(i).Name))
                End If
            Next

            ' Resetting to Nothing removes the old items and selection before the new list is
            ' attached.
            cb_WellItem.ItemsSource = Nothing
            cb_WellItem.ItemsSource = colList

            If colList.Count > 0 Then
                cb_WellItem.SelectedIndex = 0
            End If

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
