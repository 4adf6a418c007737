Imports System.Windows

''' <summary>
''' Interaction logic for WinMargin.xaml. The caller prefills the four margins and reads the text
''' back when IsApply is True.
''' </summary>
Public Class WinMargin

    ''' <summary>
    ''' Set only by OK; Cancel, Escape or closing the window leave it False for the caller.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.IsApply = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub WinMargin_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then Me.Close()

    End Sub

End Class
