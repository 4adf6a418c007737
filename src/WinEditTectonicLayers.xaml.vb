' Edits a list of myDataClass.TectonicLayersSet entries shown in MyGrid. The caller fills Items
' before showing the window, and it reads IsApply afterwards to see whether Button2 closed it.
' Adding and clearing change Items directly, so those changes remain even when the dialog is
' cancelled.
Imports System.Windows

Public Class WinEditTectonicLayers

    Public Items As New List(Of myDataClass.TectonicLayersSet)
    Public IsApply As Boolean = False

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.IsApply = True
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Me.Items.Clear()
        ' Setting ItemsSource to Nothing before reassigning the same list makes the grid rebuild
        ' its rows, because a plain List raises no change events.
        Me.MyGrid.ItemsSource = Nothing
        Me.MyGrid.ItemsSource = Me.Items
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click

        ' Each new entry starts as (0, 0).
        Me.Items.Add(New myDataClass.TectonicLayersSet(0, 0))
        Me.MyGrid.ItemsSource = Nothing
        Me.MyGrid.ItemsSource = Me.Items

    End Sub

    Private Sub WinEditTectonicLayers_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then Me.Close()

    End Sub

    Private Sub WinEditTectonicLayers_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Me.MyGrid.ItemsSource = Nothing
        Me.MyGrid.ItemsSource = Me.Items

    End Sub
End Class
