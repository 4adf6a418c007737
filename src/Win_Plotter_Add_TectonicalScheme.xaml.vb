' Lets the user pick a well and one of its tectonic entries. On load, cb_Well is filled from
' My.Application.WellsList as ID/Name pairs, the first well is selected, and NacitajPolozky lists
' in cb_WellItem the OtherData_List entries for that well whose Image is the tectonic icon path.
' Button2 sets IsApply before closing, while Button1 and Escape leave it False. Any error while
' building either list is shown in a message box.
Imports System.Windows

Public Class Win_Plotter_Add_TectonicalScheme

    Public IsApply As Boolean = False

    Private Sub Win_Plotter_Add_TectonicalScheme_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Win_Plotter_Add_TectonicalScheme_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Dim Wells_list = New List(Of myDataClass.KeyValueString)()

            For i = 0 To My.Application.WellsList.Count - 1
                Wells_list.Add(New myDataClass.KeyValueString(My.Application.WellsList.Item(i).ID, My.Application.WellsList.Item(i).Name))
            Next

            cb_Well.ItemsSource = Wells_list

            ' NacitajPolozky needs a selected well, so it runs only when at least one well was
            ' loaded.
            If Wells_list.Count > 0 Then

                cb_Well.SelectedIndex = 0
                NacitajPolozky()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub NacitajPolozky()
        Try
            Dim Well = CType(cb_Well.SelectedItem, myDataClass.KeyValueString)

            Dim Lists = New List(Of myDataClass.KeyValueString)()

            For i = 0 To My.Application.OtherData_List.Count - 1
                ' OtherData_List holds more than one kind of entry, and this exact icon path is
                ' the only thing that marks a tectonic one, so an entry is listed only when it
                ' belongs to the selected well and carries that path.
                If (My.Application.OtherData_List.Item(i).WellID = Well.ID And My.Application.OtherData_List.Item(i).Image = "/WellPlotter;component/Images/DataPanel/Tectonic_16.png") Then
                    Lists.Add(New myDataClass.KeyValueString(My.Application.OtherData_List.Item(i).ID, My.Application.OtherData_List.Item(i).Name))
                End If
            Next

            ' Clearing ItemsSource first removes the old items and selection before the new list
            ' is bound.
            cb_WellItem.ItemsSource = Nothing
            cb_WellItem.ItemsSource = Lists

            If Lists.Count > 0 Then
                cb_WellItem.SelectedIndex = 0
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

End Class
