' A style dialog for a tectonic plot, opened after the caller sets the public fields and read
' again once it closes. On load the fields are copied into the color pickers, numeric boxes and
' label combo, and the palette is drawn as a gradient preview. Clicking the palette border edits
' the colors in win_HeatMap_Palete and redraws the preview. The second button sets isApply and
' closes only when the palette holds at least two colors; Escape and the first button close and
' leave isApply False.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Public Class win_OtherData_Tectonic_Properties

    Public Plot_MainCircle_ForeColor As Color = Colors.DarkGray
    Public Plot_MainCircle_Thickness As Integer = 2
    Public Plot_MainCircle_BackColor As Color = Colors.White

    Public Plot_SecondCircle_ForeColor As Color = Colors.LightGray
    Public Plot_SecondCircle_Thickness As Integer = 1

    Public Plot_MainKriz_ForeColor As Color = Colors.LightGray
    Public Plot_MainKriz_Thickness As Integer = 1

    Public Plot_PointSize As Integer = 5
    Public Plot_PointForeColor As Color = Colors.SteelBlue
    Public Plot_PointBackColor As Color = Colors.LightSteelBlue

    ''' <summary>
    ''' Ordered palette colors; their order sets the gradient order, and NacitajPaletu spreads them
    ''' evenly from 0 to 1.
    ''' </summary>
    Public Plot_ColorPalete As New List(Of System.Windows.Media.Color)

    Public Plot_IsTextVisible As Boolean = True
    ''' <summary>
    ''' Becomes True only through the second button, so the caller can tell an accepted dialog from
    ''' a cancelled one.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub Border_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Try
            ' The editor gets wrapped copies of the colors, so Plot_ColorPalete is untouched
            ' unless the edit is taken below.
            Dim win As New win_HeatMap_Palete
            For Each a In Plot_ColorPalete 'naplnenie listu prvkov ktore sa maju editovat vo formicaldgrid
                win.PaletteColors.Add(New win_HeatMap_Palete.myColors(a))
            Next
            win.ShowDialog()
            ' The palette is replaced and redrawn only when win.Zmenena is True; otherwise the old
            ' colors stay.
            If win.Zmenena = True Then
                Plot_ColorPalete.Clear()
                For i = 0 To win.PaletteColors.Count - 1
                    Plot_ColorPalete.Add(win.PaletteColors(i).Clr)
                Next
                NacitajPaletu()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub NacitajPaletu()
        Try
            ' Old stops are removed first so that a redraw never mixes old and new colors.
            LinearGradient.GradientStops.Clear()
            Dim tut As Decimal
            For i = 0 To Plot_ColorPalete.Count - 1
                ' Stops are spaced evenly, e.g. three colors give offsets 0, 0.5 and 1. With one
                ' color this is 0/0, giving NaN, which cannot become a Decimal, so the catch shows
                ' an error. An empty palette leaves the gradient with no stops.
                tut = i / (Plot_ColorPalete.Count - 1)
                LinearGradient.GradientStops.Add(New GradientStop(Plot_ColorPalete(i), tut)) 'farbime dane hodnoty
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub win_OtherData_Tectonic_Properties_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub

    Private Sub win_OtherData_Tectonic_Properties_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' The palette preview is drawn before the controls are filled from the fields.
            NacitajPaletu()
            cp_MainCircleForeColor.SelectedColor = Plot_MainCircle_ForeColor
            cp_MainCircleBackColor.SelectedColor = Plot_MainCircle_BackColor
            cp_MainCross_ForeColor.SelectedColor = Plot_MainKriz_ForeColor
            cp_Point_BackColor.SelectedColor = Plot_PointBackColor
            cp_Point_ForeColor.SelectedColor = Plot_PointForeColor
            cp_SecondCircleForeColor.SelectedColor = Plot_SecondCircle_ForeColor

            up_CircleThickness.Value = Plot_MainCircle_Thickness
            up_MainCrossThickness.Value = Plot_MainKriz_Thickness
            up_PointSize.Value = Plot_PointSize
            up_SecondCircleThickness.Value = Plot_SecondCircle_Thickness

            ' The combo uses index 0 for visible labels and index 1 for hidden ones.
            If Plot_IsTextVisible = True Then
                cb_LabelsVisibility.SelectedIndex = 0
            Else
                cb_LabelsVisibility.SelectedIndex = 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Two colors are the fewest that give NacitajPaletu a valid stop spacing.
        If Plot_ColorPalete.Count > 1 Then
            isApply = True
            Me.Close()
        Else
            MessageBox.Show("You must set minimally two colors for gradient.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
End Class
