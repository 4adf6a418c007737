' Modal dialog whose only result is isApply. Button2 sets the flag before closing, while Button1
' and Escape close with it still False.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation

Partial Public Class _3DPoint_DefineZ
    Inherits System.Windows.Window
    ''' <summary>
    ''' The caller reads this after the window closes. Nothing here resets it.
    ''' </summary>
    Public isApply As Boolean = False
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        isApply = True
        Me.Close()
    End Sub

    Private Sub _3DPoint_DefineZ_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
