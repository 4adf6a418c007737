' Shows a color palette as a horizontal gradient and lets the user edit it through a separate
' palette window. Item holds the colors in order, and NacitajPaletu rebuilds the gradient stops
' from it on load and after each accepted edit. Button2 sets isApply before closing, while Button3
' and Escape close without it, so the caller reads isApply and Item after ShowDialog returns.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports Microsoft.Win32
Imports Microsoft.Windows
Imports WellPlotter.myDataClass

Partial Public Class _3DPointItem
  Public Item As New List(Of Color)
  Public isApply As Boolean = False

  Public Sub NacitajPaletu()
    Try

      ' A single color gets stops at both 0 and 1 so the gradient draws as a solid fill; an empty
      ' list matches neither branch and leaves the old stops in place.
      If Item.Count = 1 Then
        LinearGradient.GradientStops.Clear()
        LinearGradient.GradientStops.Add(New GradientStop(Item(0), 0.0))
        LinearGradient.GradientStops.Add(New GradientStop(Item(0), 1.0))
      ElseIf Item.Count > 1 Then
        LinearGradient.GradientStops.Clear()

        Dim perc As Decimal

        For i = 0 To Item.Count - 1
          ' Stops are spread evenly from 0 to 1: with three colors, i/2 gives offsets 0, 0.5 and
          ' 1. Count is above 1 here, so the divisor is never zero.
          perc = CDec(i / (Item.Count - 1))
          LinearGradient.GradientStops.Add(New GradientStop(Item(i), Convert.ToDouble(perc)))
        Next i

      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try
  End Sub

  ' #########################################################################################################
  ' ### EVENT HANDLERS ######################################################################################
  ' #########################################################################################################
  Private Sub Border_MouseUp(sender As Object, e As MouseButtonEventArgs)
    Try

      Dim oknoPaleta As New win_HeatMap_Palete
      Dim pom As Color
      For i = 0 To Item.Count - 1
        pom = CType(Item(i), Color)
        oknoPaleta.PaletteColors.Add(New win_HeatMap_Palete.myColors(pom))
      Next

      oknoPaleta.ShowDialog()

      ' Item is replaced only when the editor reports a change and still holds colors, so a
      ' palette emptied in the editor is ignored.
      If oknoPaleta.Zmenena = True Then
        If oknoPaleta.PaletteColors.Count > 0 Then
          Item.Clear()

          For i = 0 To oknoPaleta.PaletteColors.Count - 1
            Item.Add(oknoPaleta.PaletteColors.Item(i).Clr)
          Next
          NacitajPaletu()
        End If
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try
  End Sub

  Private Sub _3DPointItem_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
    If e.Key = Key.Escape Then

      Me.Close()

    End If
  End Sub

  Private Sub _3DPointItem_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
    NacitajPaletu()
  End Sub

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles Button3.Click
    Me.Close()
  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles Button2.Click
    isApply = True
    Me.Close()
  End Sub

End Class
