' Confirm/cancel dialog: Button2 closes with IsApply set, while Button3 and Escape close without
' setting it.
Imports System.Windows
Imports System.Windows.Input

Public Class _2D_ElementRotation
    ''' <summary>
    ''' The caller reads this after the window closes; it stays False unless Button2 was clicked.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub _2D_ElementRotation_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub

End Class
