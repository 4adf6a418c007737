Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

''' <summary>
''' Interaction logic for win_HeatMap_EditVisualProperties.xaml
''' </summary>
Partial Public Class win_HeatMap_EditVisualProperties
    ''' <summary>
    ''' HeatMap must be set before the window is shown, because Loaded reads it. Apply writes the
    ''' settings and the new HeatMapImage straight into this object.
    ''' </summary>
    Public HeatMap As myDataClass.HeatMapData
    ''' <summary>
    ''' The palette being edited. It is written to HeatMap.ColorList only by Apply.
    ''' </summary>
    Public Plot_ColorPalete As New List(Of System.Windows.Media.Color)

    Private Sub win_HeatMap_EditVisualProperties_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without applying, the same as the Close button.
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub win_HeatMap_EditVisualProperties_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' A range that was never set (minimum equal to maximum, as in a new data set) is taken
            ' from the data.
            If HeatMap.ValueMin = HeatMap.ValueMax And HeatMap.CoreData.Count > 0 Then
                txt_ValueMin.Text = HeatMap.CoreData.Min(Function(x) x.Value)
                txt_ValueMax.Text = HeatMap.CoreData.Max(Function(x) x.Value)
            Else
                txt_ValueMin.Text = HeatMap.ValueMin
                txt_ValueMax.Text = HeatMap.ValueMax
            End If
            If HeatMap.DepthMin = HeatMap.DepthMax And HeatMap.CoreData.Count > 0 Then
                txt_DepthMin.Text = HeatMap.CoreData.Min(Function(x) x.Depth)
                txt_DepthMax.Text = HeatMap.CoreData.Max(Function(x) x.Depth)
            Else
                txt_DepthMin.Text = HeatMap.DepthMin
                txt_DepthMax.Text = HeatMap.DepthMax
            End If
            If HeatMap.YMin = HeatMap.YMax And HeatMap.CoreData.Count > 0 Then
                txt_YMin.Text = HeatMap.CoreData.Min(Function(x) x.Y)
                txt_YMax.Text = HeatMap.CoreData.Max(Function(x) x.Y)
            Else
                txt_YMin.Text = HeatMap.YMin
                txt_YMax.Text = HeatMap.YMax
            End If

            chck_Img_Y_IsMoved.IsChecked = HeatMap.Img_Y_IsMoved
            ' Dates that were never assigned hold DateTime.MinValue and leave the picker empty.
            If HeatMap.Img_Y0 <> DateTime.MinValue Then dp_Img_Y0.SelectedDate = HeatMap.Img_Y0
            If HeatMap.Img_Y1 <> DateTime.MinValue Then dp_Img_Y1.SelectedDate = HeatMap.Img_Y1

            ' ColorList holds colour strings that ColorConverter can parse.
            Plot_ColorPalete.Clear()
            For i = 0 To HeatMap.ColorList.Count - 1
                Plot_ColorPalete.Add(ColorConverter.ConvertFromString(HeatMap.ColorList(i)))
            Next
            NacitajPaletu()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Border_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Try
            Dim win As New win_HeatMap_Palete
            For Each a In Plot_ColorPalete
                win.PaletteColors.Add(New win_HeatMap_Palete.myColors(a))
            Next
            win.ShowDialog()
            ' The palette is replaced only when the palette window reports a change.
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

    ''' <summary>
    ''' Shows the palette as a gradient with evenly spread stops, the way the heat map legend draws
    ''' it.
    ''' </summary>
    Public Sub NacitajPaletu()
        Try
            LinearGradient.GradientStops.Clear()
            ' A single colour gives 0/0, so it is shown as one stop at 0.
            For i = 0 To Plot_ColorPalete.Count - 1
                Dim tut As Double = 0
                If Plot_ColorPalete.Count > 1 Then tut = i / (Plot_ColorPalete.Count - 1)
                LinearGradient.GradientStops.Add(New GradientStop(Plot_ColorPalete(i), tut))
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            If Not (IsNumeric(txt_ValueMin.Text) And IsNumeric(txt_ValueMax.Text) And IsNumeric(txt_DepthMin.Text) And IsNumeric(txt_DepthMax.Text) And IsNumeric(txt_YMin.Text) And IsNumeric(txt_YMax.Text)) Then
                MessageBox.Show("Set values of value, depth and Y ranges.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Exit Sub
            End If
            ' The colours are spread over the value range and the image over the depth and Y
            ' ranges, so each range must have a length.
            If CDec(txt_ValueMax.Text) <= CDec(txt_ValueMin.Text) Or CDec(txt_DepthMax.Text) <= CDec(txt_DepthMin.Text) Or CDec(txt_YMax.Text) <= CDec(txt_YMin.Text) Then
                MessageBox.Show("Each maximum must be greater than its minimum.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Exit Sub
            End If
            If Plot_ColorPalete.Count < 2 Then
                MessageBox.Show("You must set minimally two colors for gradient.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
            If chck_Img_Y_IsMoved.IsChecked = True And (dp_Img_Y0.SelectedDate.HasValue = False Or dp_Img_Y1.SelectedDate.HasValue = False) Then
                MessageBox.Show("Set dates of Y axis.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Exit Sub
            End If

            Me.Cursor = Cursors.Wait 'set cursor: the start of long running process
            HeatMap.ValueMin = CDec(txt_ValueMin.Text)
            HeatMap.ValueMax = CDec(txt_ValueMax.Text)
            HeatMap.DepthMin = CDec(txt_DepthMin.Text)
            HeatMap.DepthMax = CDec(txt_DepthMax.Text)
            HeatMap.YMin = CDec(txt_YMin.Text)
            HeatMap.YMax = CDec(txt_YMax.Text)

            HeatMap.Img_Y_IsMoved = (chck_Img_Y_IsMoved.IsChecked = True)
            If HeatMap.Img_Y_IsMoved Then
                HeatMap.Img_Y0 = dp_Img_Y0.SelectedDate.Value
                HeatMap.Img_Y1 = dp_Img_Y1.SelectedDate.Value
            End If

            HeatMap.ColorList.Clear()
            For i = 0 To Plot_ColorPalete.Count - 1
                HeatMap.ColorList.Add(Plot_ColorPalete(i).ToString)
            Next

            HeatMap.HeatMapImage = CreateHeatMapImage()
            Me.Cursor = Cursors.Arrow 'set cursor: the end of long running process

            ' The plots show the new image on their next redraw (their Refresh menu).
            MessageBox.Show("Your settings was used.", "Info", MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws CoreData inside the ranges as a Base64 BMP, the form c_Plotter_HeatMap and
    ''' c_Plot_HeatMap decode. They stretch the image over YMin (left) to YMax and DepthMin (top)
    ''' to DepthMax, so each value is put at the pixel of its place within those ranges. Each axis
    ''' has enough pixels for its two closest values to fall apart (a regular grid of measurements
    ''' that spans the range gives one pixel per measurement); cells without a measurement stay
    ''' white. Returns Nothing when no measurement lies inside the ranges.
    ''' </summary>
    Private Function CreateHeatMapImage() As String
        Dim Items As List(Of myDataClass.HeatMapItem) = HeatMap.CoreData.Where(Function(x) x.Depth >= HeatMap.DepthMin And x.Depth <= HeatMap.DepthMax And x.Y >= HeatMap.YMin And x.Y <= HeatMap.YMax).ToList
        If Items.Count = 0 Then Return Nothing

        Dim Columns As Integer = PixelCount(Items.Select(Function(x) x.Y), HeatMap.YMin, HeatMap.YMax)
        Dim Rows As Integer = PixelCount(Items.Select(Function(x) x.Depth), HeatMap.DepthMin, HeatMap.DepthMax)

        Dim bmp As New System.Drawing.Bitmap(Columns, Rows)
        Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
        gr.Clear(System.Drawing.Color.White)
        gr.Dispose()

        For Each itm In Items
            ' The value's place in the value range picks the colour between the two nearest
            ' palette stops; values outside the range take the end colours.
            Dim t As Double = (itm.Value - HeatMap.ValueMin) / (HeatMap.ValueMax - HeatMap.ValueMin)
            If t < 0 Then t = 0
            If t > 1 Then t = 1
            Dim pos As Double = t * (Plot_ColorPalete.Count - 1)
            Dim k As Integer = Math.Min(Int(pos), Plot_ColorPalete.Count - 2)
            Dim f As Double = pos - k
            Dim c1 As Color = Plot_ColorPalete(k)
            Dim c2 As Color = Plot_ColorPalete(k + 1)
            bmp.SetPixel(PixelIndex(itm.Y, HeatMap.YMin, HeatMap.YMax, Columns), PixelIndex(itm.Depth, HeatMap.DepthMin, HeatMap.DepthMax, Rows), System.Drawing.Color.FromArgb(CInt(c1.A + (CInt(c2.A) - c1.A) * f),
                                                                                        CInt(c1.R + (CInt(c2.R) - c1.R) * f),
                                                                                        CInt(c1.G + (CInt(c2.G) - c1.G) * f),
                                                                                        CInt(c1.B + (CInt(c2.B) - c1.B) * f)))
        Next

        Dim MemStream As New MemoryStream()
        bmp.Save(MemStream, System.Drawing.Imaging.ImageFormat.Bmp)
        Return Convert.ToBase64String(MemStream.ToArray())
    End Function

    ''' <summary>
    ''' The pixels along an axis from min to max: one more than the range holds of the smallest gap
    ''' between two neighbouring values, at most 4000.
    ''' </summary>
    Private Function PixelCount(ByVal Values As IEnumerable(Of Decimal), ByVal min As Decimal, ByVal max As Decimal) As Integer
        Dim Sorted As List(Of Decimal) = Values.Distinct.OrderBy(Function(x) x).ToList
        Dim minGap As Decimal = max - min
        For i = 1 To Sorted.Count - 1
            minGap = Math.Min(minGap, Sorted(i) - Sorted(i - 1))
        Next
        Return CInt(Math.Min(4000, Math.Ceiling((max - min) / minGap) + 1))
    End Function

    ''' <summary>
    ''' The pixel, of count pixels stretched over min to max, that holds value.
    ''' </summary>
    Private Function PixelIndex(ByVal value As Decimal, ByVal min As Decimal, ByVal max As Decimal, ByVal count As Integer) As Integer
        Return Math.Min(count - 1, CInt(Math.Floor((value - min) / (max - min) * count)))
    End Function

End Class
