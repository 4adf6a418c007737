' Dialog that closes on Button1, Button2 or Escape; only Button2 sets IsApply to True before
' closing, so the caller reads IsApply afterwards to tell confirm from cancel.
Imports System.Windows
Partial Public Class WinBodyColumnWidth
    Public IsApply As Boolean = False
    Public Dt As DataTable

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

    Private Sub WinBodyColumnWidth_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
