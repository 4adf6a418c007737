' Confirmation dialog: Button2 sets IsApply before closing, while Button3 and Escape leave it
' False, so callers check IsApply after ShowDialog returns.
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.Win32
Imports Microsoft.Windows
Imports WellPlotter.myDataClass

Partial Public Class _3DPolygon_Item

  Public IsApply As Boolean = False

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles Button3.Click
    Me.Close()
  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles Button2.Click
    ' Visual Basic names ignore case, so this sets the IsApply field.
    isApply = True
    Me.Close()
  End Sub

  Private Sub _3DPolygon_Item_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
    If e.Key = Key.Escape Then

      Me.Close()

    End If
  End Sub

End Class
