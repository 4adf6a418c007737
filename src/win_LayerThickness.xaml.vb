Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Lists the WellLayerThicknessItem entries bound to myList. The width and visibility cells edit
''' the entries in place.
''' </summary>
Public Class win_LayerThickness

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub chck_Visibility_Unchecked(sender As Object, e As RoutedEventArgs)
        Try
            Dim listitem As New List(Of WellLayerThicknessItem)
            ' Expects the source to be a List(Of WellLayerThicknessItem). If the source is unset,
            ' Count throws and the catch reports it.
            listitem = DirectCast(myList.ItemsSource, List(Of WellLayerThicknessItem))

            For j = 0 To listitem.Count - 1
                listitem.Item(j).IsVisible = False
            Next

            ' Clearing the source first makes the checkboxes rebuild with the new values.
            myList.ItemsSource = Nothing
            myList.ItemsSource = listitem
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub chck_Visibility_Checked(sender As Object, e As RoutedEventArgs)
        Try
            Dim listitem As New List(Of WellLayerThicknessItem)
            listitem = DirectCast(myList.ItemsSource, List(Of WellLayerThicknessItem))

            For j = 0 To listitem.Count - 1
                listitem.Item(j).IsVisible = True
            Next

            myList.ItemsSource = Nothing
            myList.ItemsSource = listitem
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub win_LayerThickness_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
