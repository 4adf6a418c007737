' Lets the user pick a well and one of its technical schemes. On load, cb_Well is filled from
' My.Application.WellsList as ID/Name pairs, the first well is selected, and NacitajPolozky fills
' cb_WellItem with the TechnicalScheme_List entries whose WellID equals that well's ID. Button2
' sets IsApply before closing, while Button1 and Escape close with it False. Errors in loading
' either list appear in a message box instead of propagating.
Imports System.Windows

Public Class Win_Plotter_Add_TechnicalScheme

    Public IsApply As Boolean = False

    Private Sub Win_Plotter_Add_TechnicalScheme_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Win_Plotter_Add_TechnicalScheme_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Dim Wells_list = New List(Of myDataClass.KeyValueString)()

            For i = 0 To My.Application.WellsList.Count - 1
                Wells_list.Add(New myDataClass.KeyValueString(My.Application.WellsList.Item(i).ID, My.Application.WellsList.Item(i).Name))
            Next

            cb_Well.ItemsSource = Wells_list

            ' The first well is selected and NacitajPolozky called only when a well exists,
            ' because with no selection Well.ID in NacitajPolozky would throw.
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
            ' With nothing selected, Well is Nothing and reading Well.ID throws, which the Catch
            ' below shows as an error message.
            Dim Well = CType(cb_Well.SelectedItem, myDataClass.KeyValueString)

            Dim Lists = New List(Of myDataClass.KeyValueString)()

            For i = 0 To My.Application.TechnicalScheme_List.Count - 1
                If (My.Application.TechnicalScheme_List.Item(i).WellID = Well.ID) Then
                    Lists.Add(New myDataClass.KeyValueString(My.Application.TechnicalScheme_List.Item(i).ID, My.Application.TechnicalScheme_List.Item(i).Name))
                End If
            Next

            ' Setting ItemsSource to Nothing first drops the previous well's items and selection
            ' before the new list is bound.
            cb_WellItem.ItemsSource = Nothing
            cb_WellItem.ItemsSource = Lists

            ' For a well with no schemes the combo stays empty with no selection.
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
