' Handles the window's button click by closing the window.
Imports System.Windows

Public Class About

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
