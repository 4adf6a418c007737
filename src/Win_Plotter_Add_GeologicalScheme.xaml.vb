' Dialog for choosing a well and then one of that well's geological schemes, which reports through
' IsApply whether the user confirmed. On load, cb_Well is filled from My.Application.WellsList,
' the first well is selected, and NacitajPolozky fills cb_WellItem with the GeologicalSchemes_List
' entries whose WellID matches that well. Both combo boxes hold KeyValueString pairs of ID and
' Name, so each selection carries the ID of a well or a scheme. Button2 sets IsApply before
' closing, while Escape and Button1 close and leave it False.
Imports System.Windows
Imports System.Windows.Input

Public Class Win_Plotter_Add_GeologicalScheme
    ''' <summary>
    ''' The caller reads this after the window closes; it becomes True only through Button2.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Win_Plotter_Add_GeologicalScheme_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Key.Escape Then Me.Close()
    End Sub


    Private Sub Win_Plotter_Add_GeologicalScheme_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try
            Dim colList As New List(Of myDataClass.KeyValueString)()

            For i As Integer = 0 To My.Application.WellsList.Count - 1
                colList.Add(New myDataClass.KeyValueString(My.Application.WellsList(i).ID, My.Application.WellsList(i).Name))
            Next
            cb_Well.ItemsSource = colList

            ' With no wells nothing is selected and NacitajPolozky is skipped, because it reads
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
            ' The well's ID is what the schemes are matched against by WellID.
            Dim w As myDataClass.KeyValueString = cb_Well.SelectedItem

            Dim colList As New List(Of myDataClass.KeyValueString)()

            For i As Integer = 0 To My.Application.GeologicalSchemes_List.Count - 1
                If My.Application.GeologicalSchemes_List(i).WellID = w.ID Then
                    colList.Add(New myDataClass.KeyValueString(My.Application.GeologicalSchemes_List(i).ID, My.Application.GeologicalSchemes_List(i).Name))
                End If
            Next

            ' Clearing the source first drops the previous well's schemes and their selection
            ' before the new list is bound.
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
