''' <summary>
''' A dialog that closes from either button or Escape, where only Button2 sets the public IsApply
''' flag to True first, so IsApply afterwards tells the two outcomes apart.
''' </summary>
Public Class WinColor

    Public IsApply As Boolean = False

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Close()
    End Sub

    Private Sub WinColor_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown
        If (e.Key = System.Windows.Input.Key.Escape) Then
            Close()
        End If
    End Sub
End Class
