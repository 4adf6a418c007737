' A confirm-or-cancel dialog: Button2 sets IsApply to True before closing, while Button1 and the
' Escape key close it with IsApply still False, so IsApply tells the opener which way it was
' closed.
Imports System.Windows

Public Class Win_Plotter_Add_NumericPlotScheme

    Public IsApply As Boolean = False

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

    Private Sub Win_Plotter_Add_NumericPlotScheme_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

End Class
