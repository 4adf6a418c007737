' Confirmation dialog: Button2 sets isApply before closing, while Button1 and Escape close with it
' still False, so callers check isApply after ShowDialog.
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.Win32
Imports Microsoft.Windows
Imports WellPlotter.myDataClass

Partial Public Class _3DPolygon_DefineValues

  Public isApply As Boolean = False

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles Button1.Click
    Me.Close()
  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles Button2.Click
    isApply = True
    Me.Close()
  End Sub

  Private Sub _3DPolygon_DefineValues_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
    If e.Key = Key.Escape Then

      Me.Close()

    End If
  End Sub


End Class
