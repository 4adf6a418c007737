' Confirmation dialog whose caller reads isApply after it closes: Button3 sets it to True, while
' Button2 and the Escape key close the window with it left False.
Imports System.Windows

''' <summary>
''' Interaction logic for WinEditImageExt.xaml
''' </summary>
Public Class WinEditImageExt

    Public isApply As Boolean = False

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        isApply = True
        Me.Close()
    End Sub

    Private Sub WinEditImageExt_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then Me.Close()

    End Sub


End Class
