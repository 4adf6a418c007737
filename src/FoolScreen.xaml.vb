' Closes the window on a mouse-up or Escape, and zooms myZoom by ten percent per wheel turn.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class FoolScreen

    Private Sub img_close_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Me.Close()
    End Sub

    Private Sub Window_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If e.Key = Key.Escape Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' A step crossing a bound is skipped, not clamped: from 190 the next would be 209, so zoom
    ''' stays 190.
    ''' </summary>
    Private Sub ZoomControl_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs)
        If e.Delta > 0 Then
            If myZoom.Zoom + myZoom.Zoom * 0.1 <= 200 Then myZoom.Zoom = myZoom.Zoom + myZoom.Zoom * 0.1
        Else
            If myZoom.Zoom - myZoom.Zoom * 0.1 >= 0.05 Then myZoom.Zoom = myZoom.Zoom - myZoom.Zoom * 0.1
        End If

    End Sub

End Class
