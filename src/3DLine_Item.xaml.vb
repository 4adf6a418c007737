' Edits the colour palette of one 3D line. The caller fills Item, shows the window modally and
' reads isApply afterwards. NacitajPaletu draws Item as evenly spaced gradient stops, both on load
' and after each edit. Clicking the border passes the colours to win_HeatMap_Palete and copies
' them back only when it reports Zmenena.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation


Partial Public Class _3DLine_Item
    Inherits System.Windows.Window
    ''' <summary>
    ''' Ordered palette colours shared with the caller, which fills the list before showing the
    ''' window and reads it after the window closes.
    ''' </summary>
    Public Item As New List(Of System.Windows.Media.Color)
    ''' <summary>
    ''' Only Button2 sets this, so closing through Escape or Button3 tells the caller to discard
    ''' changes.
    ''' </summary>
    Public isApply As Boolean = False

    Sub NacitajPaletu()
        Try
            ' A single colour gets two stops, at offsets 0 and 1, to paint a solid bar without
            ' dividing by Count - 1 = 0. An empty list leaves the previous stops in place.
            If Item.Count = 1 Then
                Me.LinearGradient.GradientStops.Clear()
                Me.LinearGradient.GradientStops.Add(New GradientStop(Item(0), 0.0))
                Me.LinearGradient.GradientStops.Add(New GradientStop(Item(0), 1.0))
            ElseIf Item.Count > 1 Then
                Me.LinearGradient.GradientStops.Clear()
                For i As Integer = 0 To Item.Count - 1
                    ' The stops are spread evenly, so three colours get offsets 0, 0.5 and 1.
                    Dim x As Decimal = i / (Item.Count - 1)
                    Me.LinearGradient.GradientStops.Add(New GradientStop(Item(i), x))
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Border_MouseUp(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs)
        Try


            Dim win As New win_HeatMap_Palete
            For Each ittm In Item
                win.PaletteColors.Add(New win_HeatMap_Palete.myColors(ittm))
            Next
            win.ShowDialog()
            ' An empty result is ignored, so the palette never becomes empty.
            If win.Zmenena = True AndAlso win.PaletteColors.Count > 0 Then
                Item.Clear()
                For i As Integer = 0 To win.PaletteColors.Count - 1
                    Item.Add(win.PaletteColors(i).Clr)
                Next
                NacitajPaletu()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub

    Private Sub _3DLine_Item_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub _3DPointItem_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        NacitajPaletu()
    End Sub

    
    Private Sub Button3_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        isApply = True
        Me.Close()
    End Sub
End Class
