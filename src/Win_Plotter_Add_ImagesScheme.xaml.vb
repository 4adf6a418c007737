' Dialog for choosing a well and then one of that well's image entries from
' My.Application.OtherData_List, which reports through IsApply whether the user confirmed. Loaded
' lists every well in cb_Well as an ID and Name pair, selects the first and calls NacitajPolozky.
' NacitajPolozky fills cb_WellItem with the OtherData_List entries that belong to the selected
' well and whose Image field equals one fixed resource path. Button2 marks IsApply before closing,
' while Escape and Button1 close without it.
Imports System.Windows
Imports System.Windows.Input

Public Class Win_Plotter_Add_ImagesScheme
    ''' <summary>
    ''' Read by the caller after closing; only Button2 sets it to True.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Win_Plotter_Add_ImagesScheme_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Key.Escape Then Me.Close()
    End Sub


    Private Sub Win_Plotter_Add_ImagesScheme_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try
            Dim colList As New List(Of myDataClass.KeyValueString)()

            For i As Integer = 0 To My.Application.WellsList.Count - 1
                colList.Add(New myDataClass.KeyValueString(My.Application.WellsList(i).ID, My.Application.WellsList(i).Name))
            Next
            cb_Well.ItemsSource = colList

            ' Selecting index 0 before the call matters because NacitajPolozky works from
            ' cb_Well.SelectedItem.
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

            For i As Integer = 0 To My.Application.OtherData_List.Count - 1
                ' Two conditions must both hold: the entry's WellID matches the selected well, and
                ' its Image string exactly equals this component path, so entries with any other
                ' Image value are left out.
                If My.Application.OtherData_List(i).WellID = w.ID And My.Application.OtherData_List(i).Image = "/WellPlotter;component/Images/DataPanel/Image_16.png" Then
                    colList.Add(New myDataClass.KeyValueString(My.Application.OtherData_List(i).ID, My.Application.OtherData_List(i).Name))
                End If
            Next

            ' Clearing first removes the previous well's entries and selection before binding the
            ' new list.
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
