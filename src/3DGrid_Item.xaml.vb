' A WPF window that edits one grid item's settings: a colour list shown as a linear gradient, a
' view-mode choice that shows or hides groups of controls, and an optional image file path. Item,
' IsApply and imageFile are public fields, so other code can set them before showing the window
' and read them after it closes. On load, NacitajPaletu builds the gradient from Item. Clicking
' the border opens win_HeatMap_Palete, and its colours are copied back only when it reports a
' change. Errors in palette and view-mode handling are swallowed without notice.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media

Public Class _3DGrid_Item
    ''' <summary>
    ''' The list order becomes the left-to-right order of the gradient stops.
    ''' </summary>
    Public Item As New List(Of Color)
    ''' <summary>
    ''' Only Button2 sets this to True; Button3 and the Escape key close the window with it still
    ''' False.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.IsApply = True
        Me.Close()
    End Sub

    Public Sub NacitajPaletu()
        Try
            ' A single colour gets two stops, at 0 and 1, so the brush paints one solid colour. An
            ' empty list leaves the existing stops unchanged.
            If Item.Count = 1 Then
                LinearGradient.GradientStops.Clear()
                LinearGradient.GradientStops.Add(New GradientStop(Item(0), 0))
                LinearGradient.GradientStops.Add(New GradientStop(Item(0), 1))
            ElseIf Item.Count > 1 Then
                LinearGradient.GradientStops.Clear()
                For i As Integer = 0 To Item.Count - 1
                    ' The colours are spaced evenly from 0 to 1. With three colours, i = 0, 1, 2
                    ' gives offsets 0, 0.5 and 1.
                    Dim dec As Decimal = i / (Item.Count - 1)
                    LinearGradient.GradientStops.Add(New GradientStop(Item(i), Convert.ToDouble(dec)))
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Border_MouseUp(sender As Object, e As MouseButtonEventArgs)
        Try
            ' The dialog receives wrapped copies of the current colours, so Item stays untouched
            ' if nothing is applied.
            Dim dlg As New win_HeatMap_Palete
            For Each clr As Color In Item
                dlg.PaletteColors.Add(New win_HeatMap_Palete.myColors(clr))
            Next
            dlg.ShowDialog()
            ' Item is replaced only when the dialog reports a change and returns at least one
            ' colour, so the palette never becomes empty.
            If dlg.Zmenena AndAlso dlg.PaletteColors.Count > 0 Then
                ' The list is cleared and refilled in place rather than replaced, so the same list
                ' object is kept.
                Item.Clear()
                For i As Integer = 0 To dlg.PaletteColors.Count - 1
                    Item.Add(dlg.PaletteColors(i).Clr)
                Next
                NacitajPaletu()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub _3DGrid_Item_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub _3DGrid_Item_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        NacitajPaletu()
    End Sub

    Public imageFile As String
    Private Sub cb_ViewMode_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cb_ViewMode.SelectionChanged
        Try
            ' Index 3 shows the image controls and index 1 shows the fringe controls. Any other
            ' index hides both groups.
            If cb_ViewMode.SelectedIndex = 3 Then
                lbl_Image.Visibility = Windows.Visibility.Visible
                lbl_Opacity.Visibility = Windows.Visibility.Visible
                btn_OpenImage.Visibility = Windows.Visibility.Visible
                sl_ImageOpacity.Visibility = Windows.Visibility.Visible
                lbl_Fringes.Visibility = Windows.Visibility.Collapsed
                lbl_FringesCount.Visibility = Windows.Visibility.Collapsed
                cb_Finges.Visibility = Windows.Visibility.Collapsed
                up_FinesCount.Visibility = Windows.Visibility.Collapsed
            ElseIf cb_ViewMode.SelectedIndex = 1 Then
                lbl_Image.Visibility = Windows.Visibility.Collapsed
                lbl_Opacity.Visibility = Windows.Visibility.Collapsed
                btn_OpenImage.Visibility = Windows.Visibility.Collapsed
                sl_ImageOpacity.Visibility = Windows.Visibility.Collapsed
                lbl_Fringes.Visibility = Windows.Visibility.Visible
                lbl_FringesCount.Visibility = Windows.Visibility.Visible
                cb_Finges.Visibility = Windows.Visibility.Visible
                up_FinesCount.Visibility = Windows.Visibility.Visible
            Else
                lbl_Image.Visibility = Windows.Visibility.Collapsed
                lbl_Opacity.Visibility = Windows.Visibility.Collapsed
                btn_OpenImage.Visibility = Windows.Visibility.Collapsed
                sl_ImageOpacity.Visibility = Windows.Visibility.Collapsed
                lbl_Fringes.Visibility = Windows.Visibility.Collapsed
                lbl_FringesCount.Visibility = Windows.Visibility.Collapsed
                cb_Finges.Visibility = Windows.Visibility.Collapsed
                up_FinesCount.Visibility = Windows.Visibility.Collapsed
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btn_OpenImage_Click(sender As Object, e As RoutedEventArgs) Handles btn_OpenImage.Click
        Try
            Dim dlgOpen As New System.Windows.Forms.OpenFileDialog()
            dlgOpen.Filter = ""
            dlgOpen.DefaultExt = ".png"
            dlgOpen.CheckPathExists = True
            dlgOpen.Title = "WellPloter 3D Image"
            dlgOpen.Filter = "BMP Image (.bmp)|*.bmp|JPG Image (.jpg)|*.jpg|JPEG Image (.jpeg)|*.jpeg|PNG Image (.png)|*.png|GIF Image (.gif)|*.gif|TIF Image (.tif)|*.tif|TIFF Image (.tiff)|*.tiff|WDP Image (.wdp)|*.wdp"
            ' imageFile changes only when the user confirms and the file exists; cancelling keeps
            ' the previous path.
            If (dlgOpen.ShowDialog() = System.Windows.Forms.DialogResult.OK) AndAlso (IO.File.Exists(dlgOpen.FileName)) Then
                imageFile = dlgOpen.FileName
            End If
        Catch ex As Exception
            ' Unlike the other handlers, this one reports its errors to the user in a message box.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
