' Draws a side-by-side geological cross-section through a chain of wells onto a WPF canvas, framed
' by OxyPlot distance and altitude axes. RedrawScheme is the single drawing path. It reads the
' sections and well data sets held in the control's public fields and looks each well up in the
' application-wide lists under My.Application. It then sizes both axes and lays out heat maps,
' geology polygons, well markers, well columns and per-well plotters one section at a time. The
' menu handlers change those fields or the control's own layout properties, and where the drawing
' depends on them they call RedrawScheme, which clears and rebuilds the canvas.
Imports myDataClass
Imports System.IO

Imports OxyPlot
Imports OxyPlot.Wpf


''' <summary>
''' A user control that sits inside a parent Grid. Its drawing state lives in the public fields
''' below, so code holding the control can fill SelectedSection and SelectedWellData and set the
''' layer switches before calling RedrawScheme.
''' </summary>
Public Class c_2D_Section

#Region "array"

    ''' <summary>
    ''' Sections drawn left to right in list order. Each one spans from its FromWellID well to its
    ''' ToWellID well, and this order also decides which well gets the extra left-edge markers drawn
    ''' only for the first section.
    ''' </summary>
    Public SelectedSection As New List(Of GeoSection)
    ''' <summary>
    ''' Well data sets drawn as narrow plotters over the well columns while UseWellData is on.
    ''' Wells_Click replaces the whole list, and Nothing entries are skipped during drawing.
    ''' </summary>
    Public SelectedWellData As New List(Of myDataClass.Well2DSet)

    ''' <summary>
    ''' Layer switches read by RedrawScheme: heat map images, geology polygons, well name pointers
    ''' with their vertical guide lines, and well data plotters. The white well column bars are
    ''' drawn whatever these hold.
    ''' </summary>
    Public UseHeatMap As Boolean = False
    Public UseGeology As Boolean = True
    Public UseWellPointer As Boolean = True
    Public UseWellData As Boolean = False
    ''' <summary>
    ''' Width in pixels of each well data plotter. The plotter's centre lands 2 px right of the
    ''' section boundary, so about half of it lies on each side of the well column.
    ''' WellSetWidth_Click falls back to 50 when the entry is zero, negative or not a number.
    ''' </summary>
    Public WellDataWidth As Decimal = 50


    ''' <summary>
    ''' Opacities in the range 0 to 1, set through the percentage dialogs below. Opacity_HeatMaps
    ''' goes on each heat map image and Opacity_Geology on each hatch polygon when they are built.
    ''' </summary>
    Public Opacity_HeatMaps As Decimal = 1
    Public Opacity_Geology As Decimal = 1
    Public Opacity_Well As Decimal = 1


#End Region


#Region "redraw schnes"
    ''' <summary>
    ''' Rebuilds the whole drawing in two passes. The first pass finds both wells of every section
    ''' and sums their plan distances into the axis length. It also finds the highest well top and
    ''' the lowest well bottom (Z minus Depth) for the altitude axis. The second pass gives each
    ''' section a pixel box, with width equal to its share of that length and height and top taken
    ''' from the altitude range, then adds the enabled layers. The canvas ActualWidth and
    ''' ActualHeight are read, so a call made before layout has run produces zero-sized boxes.
    ''' </summary>
    Public Sub RedrawScheme()

        ' Any exception inside, such as a well that cannot be found on the first section or an
        ' image string that does not decode, ends the redraw with a message box. Elements already
        ' added stay on the canvas, so a partial drawing can remain.
        Try


            ' This check runs before Clear, so when no sections are selected the previous drawing
            ' is left as it was.
            If SelectedSection.Count = 0 Then

                Exit Sub
            End If
            SectionCanvas.Children.Clear()

            ' Left edge in pixels of the current section. It grows by each section's width at the
            ' end of the loop body, so the sections sit edge to edge.
            Dim X_Pos As Decimal = 0

            ' Plan lengths of the sections in list order. They are filled in the first pass and
            ' read by index in the second, so both passes must walk SelectedSection in the same
            ' order.
            Dim VectorLength As New List(Of Decimal)
            Dim FromWell As Well_Item
            Dim ToWell As Well_Item

            Dim fromDistance As Decimal
            Dim Max_Length_D As Decimal = 0

            ' Both extremes start at the same marker value. On the first section each is replaced
            ' by the from-well's Z before any comparison, so the final range comes from well
            ' values rather than from the starting number.
            Dim Max_Altitude As Decimal = -1.123123123D
            Dim Max_Depth As Decimal = -1.123123123D

            For i = 0 To SelectedSection.Count - 1

                ' Linear search by ID for the from-well. If no well matches, FromWell keeps the
                ' well found for the previous section. On the first section it stays Nothing,
                ' which fails at the distance step and lands in the catch.
                For k = 0 To My.Application.WellsList.Count - 1

                    If SelectedSection(i).FromWellID = My.Application.WellsList(k).ID Then

                        FromWell = My.Application.WellsList(k)

                        Exit For

                    End If

                Next

                For k = 0 To My.Application.WellsList.Count - 1

                    If SelectedSection(i).ToWellID = My.Application.WellsList(k).ID Then

                        ToWell = My.Application.WellsList(k)

                        Exit For

                    End If

                Next

                ' Horizontal distance between the two well heads, from X and Y only. Z is left
                ' out, so a section's width shows plan distance. For wells at (0, 0) and (300,
                ' 400) this gives 500.
                fromDistance = Math.Sqrt((ToWell.X - FromWell.X) * (ToWell.X - FromWell.X) + (ToWell.Y - FromWell.Y) * (ToWell.Y - FromWell.Y))
                If fromDistance < 0 Then fromDistance = fromDistance * -1

                VectorLength.Add(fromDistance)

                ' Running total of all section lengths. It becomes the distance axis maximum and
                ' the divisor for every section width.
                Max_Length_D += fromDistance


                If Max_Altitude = -1.123123123 Then
                    Max_Altitude = FromWell.Z
                End If

                If Max_Depth = -1.123123123 Then

                    Max_Depth = FromWell.Z

                End If

                ' By the end of the loop, Max_Altitude holds the highest Z of any well in the
                ' chain and Max_Depth the lowest well bottom, Z minus Depth. Example: wells A (Z
                ' 500, Depth 300) and B (Z 400, Depth 500) give Max_Altitude 500 and Max_Depth
                ' -100.
                If Max_Altitude < FromWell.Z Then

                    Max_Altitude = FromWell.Z

                End If



                If Max_Altitude < ToWell.Z Then

                    Max_Altitude = ToWell.Z

                End If


                If Max_Depth > FromWell.Z - FromWell.Depth Then

                    Max_Depth = FromWell.Z - FromWell.Depth
                End If

                If Max_Depth > ToWell.Z - ToWell.Depth Then

                    Max_Depth = ToWell.Z - ToWell.Depth

                End If

            Next


            ' The visible limits and the absolute limits are set to the same values, which keeps
            ' OxyPlot panning and zooming inside the drawn extent of the canvas.
            DistanceAxis.AbsoluteMinimum = 0
            DistanceAxis.Minimum = 0
            DistanceAxis.AbsoluteMaximum = Max_Length_D
            DistanceAxis.Maximum = Max_Length_D

            ' The altitude axis runs from the lowest bottom up to the highest top. This is the
            ' same range the pixel formulas below divide by, so the axis labels and the drawn
            ' shapes share one scale.
            AltitudeAxis.Minimum = Max_Depth
            AltitudeAxis.AbsoluteMinimum = Max_Depth

            AltitudeAxis.Maximum = Max_Altitude
            AltitudeAxis.AbsoluteMaximum = Max_Altitude

            For i = 0 To SelectedSection.Count - 1

                ' The same well lookup as in the first pass, repeated so that FromWell and ToWell
                ' hold this section's wells again.
                For k = 0 To My.Application.WellsList.Count - 1

                    If SelectedSection(i).FromWellID = My.Application.WellsList(k).ID Then

                        FromWell = My.Application.WellsList(k)

                        Exit For

                    End If

                Next

                For k = 0 To My.Application.WellsList.Count - 1

                    If SelectedSection(i).ToWellID = My.Application.WellsList(k).ID Then

                        ToWell = My.Application.WellsList(k)

                        Exit For

                    End If

                Next

                ' Width is the section's share of the total length. Example: lengths 300 and 100
                ' on an 800 px canvas give 600 px and 200 px. If every length is zero, the Decimal
                ' division throws and the catch reports it.
                Dim Csection_Width As Decimal = VectorLength(i) / Max_Length_D * SectionCanvas.ActualWidth

                Dim Csection_MinHeight As Decimal
                Dim Csection_MaxHeight As Decimal

                ' Csection_MinHeight takes the higher of the two well tops and Csection_MaxHeight
                ' the lower of the two bottoms, so together they bound both wells of this section.
                If FromWell.Z > ToWell.Z Then

                    Csection_MinHeight = FromWell.Z

                Else

                    Csection_MinHeight = ToWell.Z

                End If

                If FromWell.Z - FromWell.Depth > ToWell.Z - ToWell.Depth Then

                    Csection_MaxHeight = ToWell.Z - ToWell.Depth

                Else

                    Csection_MaxHeight = FromWell.Z - FromWell.Depth

                End If

                ' Height and top of the section box in pixels, scaled by canvas height over the
                ' altitude range and measured down from the top of the axis.
                ' AltitudeAxis.AbsoluteMaximum was just set to Max_Altitude, so both formulas use
                ' the same top. With the A/B example on a 300 px canvas the scale is 300 / 600 =
                ' 0.5 px per unit, so the section gets height (500 + 100) × 0.5 = 300 px at top
                ' (500 - 500) × 0.5 = 0. A zero range makes the division throw.
                Dim Csection_Height_px As Decimal = (Csection_MinHeight - Csection_MaxHeight) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight

                Dim Csection_Position_px As Decimal = (AltitudeAxis.AbsoluteMaximum - Csection_MinHeight) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight


                ' Heat map layer. The stored image string is decoded from base64 into a bitmap,
                ' converted through ToBitmapSource and stretched to fill the whole section box.
                ' Sections with an empty string get no image.
                If UseHeatMap = True Then

                    If SelectedSection(i).HeatMapImage <> "" Then

                        Dim HeatMap_Image As New Image
                        HeatMap_Image.ToolTip = SelectedSection(i).Name
                        HeatMap_Image.Stretch = Stretch.Fill

                        HeatMap_Image.Width = Csection_Width
                        HeatMap_Image.Height = Csection_Height_px
                        HeatMap_Image.Opacity = Opacity_HeatMaps

                        SectionCanvas.Children.Add(HeatMap_Image)
                        Canvas.SetLeft(HeatMap_Image, X_Pos)
                        Canvas.SetTop(HeatMap_Image, Csection_Position_px)
                        ' Z-index -1 keeps the image behind the geology canvas and the markers,
                        ' which use the default 0 or higher.
                        Panel.SetZIndex(HeatMap_Image, -1)

                        Dim bit() As Byte = Convert.FromBase64String(SelectedSection(i).HeatMapImage)

                        Dim strm As New MemoryStream(bit, 0, bit.Length)
                        strm.Write(bit, 0, bit.Length)
                        ' The second argument turns on the colour management embedded in the image
                        ' when it is loaded.
                        Dim img As System.Drawing.Bitmap = System.Drawing.Image.FromStream(strm, True)

                        img.MakeTransparent(System.Drawing.Color.Transparent)

                        Dim bitmapsource As System.Windows.Media.Imaging.BitmapSource = ToBitmapSource(img)
                        img.Dispose()
                        strm.Dispose()

                        HeatMap_Image.Source = bitmapsource

                    End If

                End If

                ' Geology layer. Each section gets its own child canvas sized to the section box,
                ' so polygon points are given in box coordinates without adding X_Pos or the
                ' section top. The transparent background lets the whole box respond to the mouse
                ' and show the section name tooltip.
                If UseGeology = True Then
                    If SelectedSection(i).SectionSegments.Count > 0 Then

                        Dim Geology_Canvas As New Canvas
                        Geology_Canvas.ToolTip = SelectedSection(i).Name
                        Geology_Canvas.Background = New SolidColorBrush(System.Windows.Media.Colors.Transparent)


                        Geology_Canvas.Width = Csection_Width
                        Geology_Canvas.Height = Csection_Height_px

                        SectionCanvas.Children.Add(Geology_Canvas)
                        Canvas.SetLeft(Geology_Canvas, X_Pos)
                        Canvas.SetTop(Geology_Canvas, Csection_Position_px)

                        For k = 0 To SelectedSection(i).SectionSegments.Count - 1


                            ' A segment is drawn only when its top line and its bottom line each
                            ' have at least two points. Other segments are skipped without a
                            ' message.
                            If SelectedSection(i).SectionSegments(k).TopPoints.Count > 1 And SelectedSection(i).SectionSegments(k).BottomPoints.Count > 1 Then

                                Dim Hatch As New Polygon
                                Hatch.Opacity = Opacity_Geology

                                Hatch.Stroke = New SolidColorBrush(Windows.Media.Colors.Black)
                                ' Hovering a segment shows its GeoID and GeoName joined by a dash.
                                Hatch.ToolTip = SelectedSection(i).SectionSegments(k).GeoID & " - " & _
                                    SelectedSection(i).SectionSegments(k).GeoName
                                Hatch.StrokeThickness = 1

                                ' Choice of fill. A HatchFile that exists on disk is loaded as a
                                ' tiled image. Otherwise a pattern image named by HatchImage is
                                ' read from the Hatch\Hsch folder under the application directory
                                ' and recoloured with the segment's foreground and background
                                ' colours.
                                If File.Exists(SelectedSection(i).SectionSegments(k).HatchFile) Then


                                    'load image and graph


                                    Dim CBrush As New ImageBrush


                                    Dim ImageSourceConverter As New ImageSourceConverter()
                                    ' load image
                                    CBrush.ImageSource = _
                                        ImageSourceConverter.ConvertFromString(SelectedSection(i).SectionSegments(k).HatchFile)

                                    ' A viewport in absolute units equal to the image's own size,
                                    ' together with Stretch None and Tile, repeats the image at
                                    ' its natural size from the top-left corner instead of
                                    ' stretching one copy over the polygon.
                                    CBrush.Viewport = New Rect(0, 0, CBrush.ImageSource.Width, CBrush.ImageSource.Height)
                                    CBrush.Stretch = Stretch.None
                                    CBrush.TileMode = TileMode.Tile
                                    CBrush.ViewportUnits = BrushMappingMode.Absolute
                                    CBrush.ViewboxUnits = BrushMappingMode.Absolute
                                    CBrush.AlignmentX = Windows.Media.AlignmentX.Left
                                    CBrush.AlignmentY = Windows.Media.AlignmentY.Top


                                    ' Rotates the tiled pattern by HatchRotation degrees about the
                                    ' point (0.5, 0.5) in brush coordinates.
                                    Dim myRotateTransform As New RotateTransform(SelectedSection(i).SectionSegments(k).HatchRotation, 0.5, 0.5)

                                    CBrush.Transform = myRotateTransform


                                    Hatch.Fill = CBrush

                                Else


                                    ' Both colour strings go through the WPF ColorConverter, so
                                    ' any form it accepts works, such as a named colour or
                                    ' #AARRGGBB. A string it cannot parse throws and stops the
                                    ' redraw in the catch.
                                    Dim Frg As System.Windows.Media.Color = ColorConverter.ConvertFromString(SelectedSection(i).SectionSegments(k).HatchForeground)

                                    Dim Bkg As System.Windows.Media.Color = ColorConverter.ConvertFromString(SelectedSection(i).SectionSegments(k).HatchBackground)

                                    Dim img As System.Drawing.Bitmap
                                    img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath & "\Hatch\Hsch\" & SelectedSection(i).SectionSegments(k).HatchImage)

                                    Dim c1 As System.Drawing.Color
                                    Dim c2 As System.Drawing.Color
                                    c2 = System.Drawing.Color.FromArgb(Frg.A, Frg.R, Frg.G, Frg.B)
                                    c1 = System.Drawing.Color.FromArgb(Bkg.A, Bkg.R, Bkg.G, Bkg.B)
                                    Dim c As System.Drawing.Color
                                    ' Every pixel with a red channel of 0 becomes the foreground
                                    ' colour and every other pixel becomes the background colour,
                                    ' so the pattern file acts as a two-tone mask: black lines
                                    ' take Frg and white areas take Bkg. GetPixel and SetPixel
                                    ' work one pixel at a time, so the cost grows with the image
                                    ' area on every redraw.
                                    For x As Integer = 0 To img.Width - 1
                                        For y As Integer = 0 To img.Height - 1
                                            c = img.GetPixel(x, y)
                                            If c.R = 0 Then
                                                img.SetPixel(x, y, c2)
                                            Else
                                                img.SetPixel(x, y, c1)
                                            End If
                                        Next
                                    Next
                                    Dim bitmapsource As System.Windows.Media.Imaging.BitmapSource = ToBitmapSource(img)
                                    img.Dispose()


                                    Dim CBrush As New ImageBrush

                                    CBrush.ImageSource = bitmapsource
                                    CBrush.Viewport = New Rect(0, 0, CBrush.ImageSource.Width, CBrush.ImageSource.Height)
                                    CBrush.Stretch = Stretch.None
                                    CBrush.TileMode = TileMode.Tile
                                    CBrush.ViewportUnits = BrushMappingMode.Absolute
                                    CBrush.ViewboxUnits = BrushMappingMode.Absolute
                                    CBrush.AlignmentX = Windows.Media.AlignmentX.Left
                                    CBrush.AlignmentY = Windows.Media.AlignmentY.Top


                                    Dim myRotateTransform As New RotateTransform(SelectedSection(i).SectionSegments(k).HatchRotation, 0.5, 0.5)

                                    CBrush.Transform = myRotateTransform

                                    Hatch.Fill = CBrush
                                End If

                                'TopPoints

                                For m = 0 To SelectedSection(i).SectionSegments(k).TopPoints.Count - 1

                                    ' Points are fractions of the section box: X is scaled by the
                                    ' box width and Y by its height, so (0.5, 0.2) in a 600 × 300
                                    ' box lands at (300, 60). Top points go in first, then bottom
                                    ' points, and the polygon closes from the last bottom point
                                    ' back to the first top point. The bottom list must therefore
                                    ' run in the opposite direction for the outline not to cross
                                    ' itself.
                                    Hatch.Points.Add(New System.Windows.Point(SelectedSection(i).SectionSegments(k).TopPoints(m).X * Csection_Width, _
                                                        SelectedSection(i).SectionSegments(k).TopPoints(m).Y * Csection_Height_px))

                                Next


                                For m = 0 To SelectedSection(i).SectionSegments(k).BottomPoints.Count - 1

                                    Hatch.Points.Add(New System.Windows.Point(SelectedSection(i).SectionSegments(k).BottomPoints(m).X * Csection_Width, _
                                        SelectedSection(i).SectionSegments(k).BottomPoints(m).Y * Csection_Height_px))

                                Next

                                Geology_Canvas.Children.Add(Hatch)

                            End If

                        Next

                    End If
                End If

                ' Well pointers. Each section labels its to-well at its right edge, and only the
                ' first section also labels its from-well at its left edge. N sections therefore
                ' give N + 1 labels when each section starts at the well where the previous one
                ' ended.
                If UseWellPointer = True Then

                    Dim Well As New c_2DWellPointer
                    Well.lbl_Well.Content = ToWell.Name

                    ' Measure and Arrange run before the pointer is added so that ActualWidth is
                    ' known. The label can then be centred on the boundary by subtracting half its
                    ' width. It sits 2 px below the bottom of the canvas.
                    Well.Measure(New Size(Double.PositiveInfinity, Double.PositiveInfinity))
                    Well.Arrange(New Rect(Well.DesiredSize))

                    SectionCanvas.Children.Add(Well)
                    Canvas.SetTop(Well, SectionCanvas.ActualHeight + 2)

                    Canvas.SetLeft(Well, X_Pos + Csection_Width - Well.ActualWidth / 2)

                    If i = 0 Then

                        Dim Well2 As New c_2DWellPointer
                        Well2.lbl_Well.Content = FromWell.Name

                        Well2.Measure(New Size(Double.PositiveInfinity, Double.PositiveInfinity))
                        Well2.Arrange(New Rect(Well2.DesiredSize))

                        SectionCanvas.Children.Add(Well2)
                        Canvas.SetTop(Well2, SectionCanvas.ActualHeight + 2)

                        Canvas.SetLeft(Well2, X_Pos - Well2.ActualWidth / 2)

                    End If


                    ' A thin vertical guide line running from the top of the canvas to 2 px above
                    ' its bottom marks the section boundary. It is placed 0.5 px left of the
                    ' boundary, and z-index -1 keeps it behind the sections.
                    Dim rise As New Line
                    rise.X1 = 0
                    rise.X2 = 0
                    rise.Y1 = 0
                    rise.Y2 = SectionCanvas.ActualHeight - 2
                    rise.Stroke = New SolidColorBrush(Colors.WhiteSmoke)
                    rise.StrokeThickness = 1
                    SectionCanvas.Children.Add(rise)
                    Canvas.SetLeft(rise, X_Pos + Csection_Width - 0.5)

                    Panel.SetZIndex(rise, -1)

                    If i = 0 Then
                        Dim rise2 As New Line
                        rise2.X1 = 0
                        rise2.X2 = 0
                        rise2.Y1 = 0
                        rise2.Y2 = SectionCanvas.ActualHeight - 2
                        rise2.Stroke = New SolidColorBrush(Colors.WhiteSmoke)
                        rise2.StrokeThickness = 1
                        SectionCanvas.Children.Add(rise2)
                        Canvas.SetLeft(rise2, X_Pos - 0.5)
                        Panel.SetZIndex(rise2, -1)
                    End If
                End If


                ' Well column: a 4 px wide white bar drawn at every section boundary whatever the
                ' layer switches say. Its height is the well Depth on the altitude scale and its
                ' top is at the well head Z. In the A/B example at 0.5 px per unit, well B's bar
                ' is 500 × 0.5 = 250 px tall and starts (500 - 400) × 0.5 = 50 px down. The -2
                ' left offset centres the 4 px bar on the boundary.
                Dim Wall As New Polygon

                Wall.Points.Add(New System.Windows.Point(0, 0))
                Wall.Points.Add(New System.Windows.Point(4, 0))

                Wall.Points.Add(New System.Windows.Point(4, ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight))
                Wall.Points.Add(New System.Windows.Point(0, ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight))

                Wall.Fill = New SolidColorBrush(Colors.White)
                Wall.Stroke = New SolidColorBrush(Colors.Black)
                Wall.StrokeThickness = 2


                SectionCanvas.Children.Add(Wall)

                Canvas.SetLeft(Wall, X_Pos + Csection_Width - 2)
                Canvas.SetTop(Wall, (Max_Altitude - ToWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight)

                ' Z-index 2 lifts the column above the heat maps, the geology and the guide lines,
                ' and keeps it below the data plotters at 3.
                Panel.SetZIndex(Wall, 2)

                ' The first section also draws its from-well's column at the left edge, with the
                ' same geometry taken from FromWell.
                If i = 0 Then


                    Dim Wall2 As New Polygon

                    Wall2.Points.Add(New System.Windows.Point(0, 0))
                    Wall2.Points.Add(New System.Windows.Point(4, 0))

                    Wall2.Points.Add(New System.Windows.Point(4, FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight))
                    Wall2.Points.Add(New System.Windows.Point(0, FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight))

                    Wall2.Fill = New SolidColorBrush(Colors.White)
                    Wall2.Stroke = New SolidColorBrush(Colors.Black)
                    Wall2.StrokeThickness = 2


                    SectionCanvas.Children.Add(Wall2)

                    Canvas.SetLeft(Wall2, X_Pos - 2)
                    Canvas.SetTop(Wall2, (Max_Altitude - FromWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight)

                    Panel.SetZIndex(Wall, 2)


                End If


                ' Well data layer. For each selected data set, a plotter is built only where the
                ' set's WellID equals the well at this boundary, so a set appears only at its own
                ' well. The to-well is checked for every section and the from-well only for the
                ' first section, which matches the pointer rule.
                If UseWellData = True Then


                    For ex = 0 To SelectedWellData.Count - 1


                        Dim WellSets As Well2DSet = SelectedWellData(ex)


                        If IsNothing(WellSets) = False Then

                            ' DataType is compared as text. A value other than the four names
                            ' below draws nothing.
                            Select Case WellSets.DataType.ToString

                                Case "Technical Scheme"


                                    Dim Technical_Scheme As TechnicalData_Group

                                    For k = 0 To My.Application.TechnicalScheme_List.Count - 1

                                        ' The first scheme list entry for the set's well is used,
                                        ' and the loop then exits. VB's And evaluates both sides,
                                        ' and the second test does not change inside the loop, so
                                        ' a set that belongs to another well scans the whole list
                                        ' without a match.
                                        If My.Application.TechnicalScheme_List(k).WellID = WellSets.WellID And WellSets.WellID = ToWell.ID Then

                                            Technical_Scheme = My.Application.TechnicalScheme_List(k)
                                            If IsNothing(Technical_Scheme) = True Then

                                                Exit For

                                            End If

                                            ' Plotter sizing shared by every case below. Height is
                                            ' the well depth on the altitude scale plus 21 px, and
                                            ' the top is the well head position moved up 11 px.
                                            ' The left edge puts the plotter's centre 2 px right
                                            ' of the boundary. Example: WellDataWidth 50 at a
                                            ' boundary at 600 px gives left 600 + 2 - 25 = 577.
                                            Dim CPlot As New c_Plotter_TechnicalScheme

                                            CPlot.Width = WellDataWidth
                                            CPlot.Height = (ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                            CPlot.IsInLogPlot = False
                                            CPlot.IsVisibleAltitudeAxis = False
                                            CPlot.IsVisibleDepthAxis = False
                                            CPlot.PlotMaxDepth = ToWell.Depth

                                            CPlot.well = Technical_Scheme
                                            CPlot.WellID = WellSets.WellID
                                            ' RedrawScheme runs once right after configuration and
                                            ' again after Arrange. The plotter therefore draws
                                            ' with its properties set, and then draws again once
                                            ' it has been placed and arranged on the canvas.
                                            CPlot.RedrawScheme()

                                            SectionCanvas.Children.Add(CPlot)
                                            Canvas.SetLeft(CPlot, (X_Pos + Csection_Width + 2) - (WellDataWidth / 2))
                                            Canvas.SetTop(CPlot, (Max_Altitude - ToWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                            Panel.SetZIndex(CPlot, 3)


                                            CPlot.Arrange(New Rect(CPlot.DesiredSize))
                                            CPlot.RedrawScheme()

                                            Exit For

                                        End If

                                    Next

                                    ' For the first section the same search runs again for the
                                    ' from-well. Technical_Scheme is reset first, so a result from
                                    ' the to-well search is not reused.
                                    If i = 0 Then

                                        Technical_Scheme = Nothing

                                        For k = 0 To My.Application.TechnicalScheme_List.Count - 1

                                            If My.Application.TechnicalScheme_List(k).WellID = WellSets.WellID And WellSets.WellID = FromWell.ID Then

                                                Technical_Scheme = My.Application.TechnicalScheme_List(k)
                                                If IsNothing(Technical_Scheme) = True Then

                                                    Exit For

                                                End If

                                                Dim CPlot As New c_Plotter_TechnicalScheme

                                                CPlot.Width = WellDataWidth
                                                CPlot.Height = (FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                CPlot.IsInLogPlot = False
                                                CPlot.IsVisibleAltitudeAxis = False
                                                CPlot.IsVisibleDepthAxis = False
                                                CPlot.PlotMaxDepth = FromWell.Depth

                                                CPlot.well = Technical_Scheme
                                                CPlot.WellID = WellSets.WellID
                                                CPlot.RedrawScheme()

                                                SectionCanvas.Children.Add(CPlot)
                                                Canvas.SetLeft(CPlot, (X_Pos + 2) - (WellDataWidth / 2))
                                                Canvas.SetTop(CPlot, (Max_Altitude - FromWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                Panel.SetZIndex(CPlot, 3)


                                                CPlot.Arrange(New Rect(CPlot.DesiredSize))
                                                CPlot.RedrawScheme()

                                                Exit For

                                            End If

                                        Next

                                    End If

                                ' Geological schemes. The matching list entry is only checked for
                                ' existence. The plotter itself receives the well ID and the set's
                                ' DataItemID, not the scheme object.
                                Case "Geological Scheme"


                                    Dim GeoSch As GeologicalScheme_Group

                                    For k = 0 To My.Application.GeologicalSchemes_List.Count - 1

                                        If My.Application.GeologicalSchemes_List(k).WellID = WellSets.WellID And WellSets.WellID = ToWell.ID Then

                                            GeoSch = My.Application.GeologicalSchemes_List(k)
                                            If IsNothing(GeoSch) = True Then

                                                Exit For

                                            End If

                                            Dim CPlot As New c_Plotter_GeologicalScheme

                                            CPlot.Width = WellDataWidth
                                            CPlot.Height = (ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21
                                            CPlot.IsInLogPlot = False
                                            CPlot.IsVisibleAltitudeAxis = False
                                            CPlot.IsVisibleDepthAxis = False
                                            CPlot.PlotMaxDepth = ToWell.Depth
                                            CPlot.ItemID = WellSets.DataItemID
                                            CPlot.WellID = WellSets.WellID
                                            CPlot.RedrawScheme()

                                            SectionCanvas.Children.Add(CPlot)
                                            Canvas.SetLeft(CPlot, (X_Pos + Csection_Width + 2) - (WellDataWidth / 2))
                                            Canvas.SetTop(CPlot, (Max_Altitude - ToWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                            Panel.SetZIndex(CPlot, 3)


                                            CPlot.Arrange(New Rect(CPlot.DesiredSize))
                                            CPlot.RedrawScheme()

                                            Exit For

                                        End If

                                    Next

                                    If i = 0 Then

                                        GeoSch = Nothing

                                        For k = 0 To My.Application.GeologicalSchemes_List.Count - 1

                                            If My.Application.GeologicalSchemes_List(k).WellID = WellSets.WellID And WellSets.WellID = FromWell.ID Then

                                                GeoSch = My.Application.GeologicalSchemes_List(k)
                                                If IsNothing(GeoSch) = True Then

                                                    Exit For

                                                End If

                                                Dim CPlot As New c_Plotter_GeologicalScheme

                                                CPlot.Width = WellDataWidth
                                                CPlot.Height = (FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21
                                                CPlot.IsInLogPlot = False
                                                CPlot.IsVisibleAltitudeAxis = False
                                                CPlot.IsVisibleDepthAxis = False
                                                CPlot.PlotMaxDepth = FromWell.Depth
                                                CPlot.ItemID = WellSets.DataItemID
                                                CPlot.WellID = WellSets.WellID
                                                CPlot.RedrawScheme()

                                                SectionCanvas.Children.Add(CPlot)
                                                Canvas.SetLeft(CPlot, (X_Pos + 2) - (WellDataWidth / 2))
                                                Canvas.SetTop(CPlot, (Max_Altitude - FromWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                Panel.SetZIndex(CPlot, 3)


                                                CPlot.Arrange(New Rect(CPlot.DesiredSize))
                                                CPlot.RedrawScheme()

                                                Exit For

                                            End If

                                        Next

                                    End If

                                ' Numerical data. A point data entry for the well must exist, but
                                ' only the size, axis and depth settings are passed to this
                                ' plotter; it receives no well or item ID here.
                                Case "Numerical Data"

                                    Dim PointData As PointData_Group

                                    For k = 0 To My.Application.PointData_List.Count - 1

                                        If My.Application.PointData_List(k).WellID = WellSets.WellID And WellSets.WellID = ToWell.ID Then

                                            PointData = My.Application.PointData_List(k)
                                            If IsNothing(PointData) = True Then

                                                Exit For

                                            End If

                                            Dim CPlot As New c_Plotter_NumericPlot

                                            CPlot.Width = WellDataWidth
                                            CPlot.Height = (ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                            CPlot.IsInLogPlot = False
                                            CPlot.IsVisibleDepthAxis = False
                                            CPlot.PlotMaxDepth = ToWell.Depth

                                            CPlot.RedrawScheme()

                                            SectionCanvas.Children.Add(CPlot)
                                            Canvas.SetLeft(CPlot, (X_Pos + Csection_Width + 2) - (WellDataWidth / 2))
                                            Canvas.SetTop(CPlot, (Max_Altitude - ToWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                            Panel.SetZIndex(CPlot, 3)


                                            CPlot.Arrange(New Rect(CPlot.DesiredSize))
                                            CPlot.RedrawScheme()

                                            Exit For

                                        End If

                                    Next

                                    If i = 0 Then


                                        PointData = Nothing

                                        For k = 0 To My.Application.PointData_List.Count - 1

                                            If My.Application.PointData_List(k).WellID = WellSets.WellID And WellSets.WellID = FromWell.ID Then

                                                PointData = My.Application.PointData_List(k)
                                                If IsNothing(PointData) = True Then

                                                    Exit For

                                                End If

                                                Dim CPlot As New c_Plotter_NumericPlot

                                                CPlot.Width = WellDataWidth
                                                CPlot.Height = (FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                CPlot.IsInLogPlot = False
                                                CPlot.IsVisibleDepthAxis = False
                                                CPlot.PlotMaxDepth = FromWell.Depth

                                                CPlot.RedrawScheme()

                                                SectionCanvas.Children.Add(CPlot)
                                                Canvas.SetLeft(CPlot, (X_Pos + 2) - (WellDataWidth / 2))
                                                Canvas.SetTop(CPlot, (Max_Altitude - FromWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                Panel.SetZIndex(CPlot, 3)


                                                CPlot.Arrange(New Rect(CPlot.DesiredSize))
                                                CPlot.RedrawScheme()

                                                Exit For

                                            End If

                                        Next

                                    End If

                                ' Other data. The loop keeps scanning after a match, so when
                                ' several entries share the well and the DataItemID, the last one
                                ' wins.
                                Case "Other Data"

                                    Dim OtherData2 As OtherData_Group = Nothing

                                    For k = 0 To My.Application.OtherData_List.Count - 1

                                        If My.Application.OtherData_List(k).WellID = WellSets.WellID And WellSets.WellID = ToWell.ID And My.Application.OtherData_List(k).ID = WellSets.DataItemID Then

                                            OtherData2 = My.Application.OtherData_List(k)

                                        End If

                                    Next

                                    If IsNothing(OtherData2) = False Then

                                        ' The kind of plot is chosen by which item list has
                                        ' entries for this data group, in a fixed order: tectonic,
                                        ' then image, then label, then time series. The first
                                        ' non-empty list decides and the later lists are not
                                        ' searched, so a group with both tectonic and image
                                        ' entries draws only the tectonic plot.
                                        Dim List_of_TectonicData As New List(Of TectonicData)
                                        For k = 0 To My.Application.TectonicData_Item.Count - 1

                                            If My.Application.TectonicData_Item(k).WellID = OtherData2.WellID And My.Application.TectonicData_Item(k).ItemID = OtherData2.ID Then

                                                List_of_TectonicData.Add(My.Application.TectonicData_Item(k))

                                            End If

                                        Next

                                        If List_of_TectonicData.Count > 0 Then

                                            Dim Tecplot As New c_Plotter_TectonicScheme
                                            Tecplot.Width = WellDataWidth
                                            Tecplot.Height = (ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                            Tecplot.IsInLogPlot = False
                                            Tecplot.IsVisibleDepthAxis = False
                                            ' The tectonic plotter also has the text of its sample
                                            ' diagram switched off, on top of the hidden depth
                                            ' axis.
                                            Tecplot.TectonicSampleDiagram.Plot_IsTextVisible = False
                                            Tecplot.PlotMaxDepth = ToWell.Depth
                                            Tecplot.WellID = WellSets.WellID
                                            Tecplot.ItemID = WellSets.DataItemID
                                            Tecplot.RedrawScheme()

                                            SectionCanvas.Children.Add(Tecplot)
                                            Canvas.SetLeft(Tecplot, (X_Pos + Csection_Width + 2) - (WellDataWidth / 2))
                                            Canvas.SetTop(Tecplot, (Max_Altitude - ToWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                            Panel.SetZIndex(Tecplot, 3)


                                            Tecplot.Arrange(New Rect(Tecplot.DesiredSize))
                                            Tecplot.RedrawScheme()

                                        Else


                                            Dim List_of_ImageData As New List(Of ImageData)

                                            For k = 0 To My.Application.ImageData_Item.Count - 1

                                                If My.Application.ImageData_Item(k).WellID = OtherData2.WellID And My.Application.ImageData_Item(k).ItemID = OtherData2.ID Then

                                                    List_of_ImageData.Add(My.Application.ImageData_Item(k))

                                                End If

                                            Next

                                            If List_of_ImageData.Count > 0 Then


                                                Dim ImaPlot As New c_Plotter_Images
                                                ImaPlot.Width = WellDataWidth
                                                ImaPlot.Height = (ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                ImaPlot.IsInLogPlot = False

                                                ImaPlot.IsVisibleDepthAxis = False

                                                ImaPlot.PlotMaxDepth = ToWell.Depth
                                                ImaPlot.WellID = WellSets.WellID
                                                ImaPlot.ItemID = WellSets.DataItemID
                                                ImaPlot.RedrawScheme()

                                                SectionCanvas.Children.Add(ImaPlot)
                                                Canvas.SetLeft(ImaPlot, (X_Pos + Csection_Width + 2) - (WellDataWidth / 2))
                                                Canvas.SetTop(ImaPlot, (Max_Altitude - ToWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                Panel.SetZIndex(ImaPlot, 3)


                                                ImaPlot.Arrange(New Rect(ImaPlot.DesiredSize))
                                                ImaPlot.RedrawScheme()


                                            Else

                                                Dim List_of_LabelData As New List(Of LabelData)

                                                For k = 0 To My.Application.LabelData_Item.Count - 1

                                                    If My.Application.LabelData_Item(k).WellID = OtherData2.WellID And My.Application.LabelData_Item(k).ItemID = OtherData2.ID Then

                                                        List_of_LabelData.Add(My.Application.LabelData_Item(k))

                                                    End If

                                                Next

                                                If List_of_LabelData.Count > 0 Then

                                                    Dim Txtplot As New c_Plotter_Text
                                                    Txtplot.Width = WellDataWidth
                                                    Txtplot.Height = (ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                    Txtplot.IsInLogPlot = False

                                                    Txtplot.IsVisibleDepthAxis = False

                                                    Txtplot.PlotMaxDepth = ToWell.Depth
                                                    Txtplot.WellID = WellSets.WellID
                                                    Txtplot.ItemID = WellSets.DataItemID
                                                    Txtplot.RedrawScheme()

                                                    SectionCanvas.Children.Add(Txtplot)
                                                    Canvas.SetLeft(Txtplot, (X_Pos + Csection_Width + 2) - (WellDataWidth / 2))
                                                    Canvas.SetTop(Txtplot, (Max_Altitude - ToWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                    Panel.SetZIndex(Txtplot, 3)


                                                    Txtplot.Arrange(New Rect(Txtplot.DesiredSize))
                                                    Txtplot.RedrawScheme()

                                                Else


                                                    Dim List_of_TimeSeriesData As New List(Of TimeSeriesData)

                                                    For k = 0 To My.Application.TimeSeriesData_Item.Count - 1

                                                        If My.Application.TimeSeriesData_Item(k).WellID = OtherData2.WellID And My.Application.TimeSeriesData_Item(k).ItemID = OtherData2.ID Then

                                                            List_of_TimeSeriesData.Add(My.Application.TimeSeriesData_Item(k))

                                                        End If

                                                    Next

                                                    If List_of_TimeSeriesData.Count > 0 Then


                                                        Dim TimePlot As New c_Plotter_TimeSeries
                                                        TimePlot.Width = WellDataWidth
                                                        TimePlot.Height = (ToWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                        TimePlot.IsInLogPlot = False

                                                        TimePlot.IsVisibleDepthAxis = False

                                                        TimePlot.PlotMaxDepth = ToWell.Depth
                                                        TimePlot.WellID = WellSets.WellID

                                                        ' Each matching time series entry adds its ItemID.
                                                        ' By the filter above, that value equals the group's
                                                        ' ID, so the list holds that ID once per entry.
                                                        For m = 0 To List_of_TimeSeriesData.Count - 1

                                                            TimePlot.ItemsID.Add(List_of_TimeSeriesData(m).ItemID)

                                                        Next

                                                        TimePlot.RedrawScheme()

                                                        SectionCanvas.Children.Add(TimePlot)
                                                        Canvas.SetLeft(TimePlot, (X_Pos + Csection_Width + 2) - (WellDataWidth / 2))
                                                        Canvas.SetTop(TimePlot, (Max_Altitude - ToWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                        Panel.SetZIndex(TimePlot, 3)


                                                        TimePlot.Arrange(New Rect(TimePlot.DesiredSize))
                                                        TimePlot.RedrawScheme()

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                    ' For the first section the whole tectonic, image, label and
                                    ' time series chain repeats for the from-well, with a fresh
                                    ' OtherData variable and FromWell's depth and position.
                                    If i = 0 Then


                                        Dim OtherData As OtherData_Group = Nothing

                                        For k = 0 To My.Application.OtherData_List.Count - 1

                                            If My.Application.OtherData_List(k).WellID = WellSets.WellID And WellSets.WellID = FromWell.ID And My.Application.OtherData_List(k).ID = WellSets.DataItemID Then

                                                OtherData = My.Application.OtherData_List(k)

                                            End If

                                        Next

                                        If IsNothing(OtherData) = False Then

                                            Dim List_of_TectonicData As New List(Of TectonicData)
                                            For k = 0 To My.Application.TectonicData_Item.Count - 1

                                                If My.Application.TectonicData_Item(k).WellID = OtherData.WellID And My.Application.TectonicData_Item(k).ItemID = OtherData.ID Then

                                                    List_of_TectonicData.Add(My.Application.TectonicData_Item(k))

                                                End If

                                            Next

                                            If List_of_TectonicData.Count > 0 Then

                                                Dim Tecplot As New c_Plotter_TectonicScheme
                                                Tecplot.Width = WellDataWidth
                                                Tecplot.Height = (FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                Tecplot.IsInLogPlot = False

                                                Tecplot.IsVisibleDepthAxis = False
                                                Tecplot.TectonicSampleDiagram.Plot_IsTextVisible = False
                                                Tecplot.PlotMaxDepth = FromWell.Depth
                                                Tecplot.WellID = WellSets.WellID
                                                Tecplot.ItemID = WellSets.DataItemID
                                                Tecplot.RedrawScheme()

                                                SectionCanvas.Children.Add(Tecplot)
                                                Canvas.SetLeft(Tecplot, (X_Pos + 2) - (WellDataWidth / 2))
                                                Canvas.SetTop(Tecplot, (Max_Altitude - FromWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                Panel.SetZIndex(Tecplot, 3)


                                                Tecplot.Arrange(New Rect(Tecplot.DesiredSize))
                                                Tecplot.RedrawScheme()

                                            Else


                                                Dim List_of_ImageData As New List(Of ImageData)

                                                For k = 0 To My.Application.ImageData_Item.Count - 1

                                                    If My.Application.ImageData_Item(k).WellID = OtherData.WellID And My.Application.ImageData_Item(k).ItemID = OtherData.ID Then

                                                        List_of_ImageData.Add(My.Application.ImageData_Item(k))

                                                    End If

                                                Next

                                                If List_of_ImageData.Count > 0 Then


                                                    Dim ImaPlot As New c_Plotter_Images
                                                    ImaPlot.Width = WellDataWidth
                                                    ImaPlot.Height = (FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                    ImaPlot.IsInLogPlot = False

                                                    ImaPlot.IsVisibleDepthAxis = False

                                                    ImaPlot.PlotMaxDepth = FromWell.Depth
                                                    ImaPlot.WellID = WellSets.WellID
                                                    ImaPlot.ItemID = WellSets.DataItemID
                                                    ImaPlot.RedrawScheme()

                                                    SectionCanvas.Children.Add(ImaPlot)
                                                    Canvas.SetLeft(ImaPlot, (X_Pos + 2) - (WellDataWidth / 2))
                                                    Canvas.SetTop(ImaPlot, (Max_Altitude - FromWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                    Panel.SetZIndex(ImaPlot, 3)


                                                    ImaPlot.Arrange(New Rect(ImaPlot.DesiredSize))
                                                    ImaPlot.RedrawScheme()

                                                Else

                                                    Dim List_of_LabelData As New List(Of LabelData)

                                                    For k = 0 To My.Application.LabelData_Item.Count - 1

                                                        If My.Application.LabelData_Item(k).WellID = OtherData.WellID And My.Application.LabelData_Item(k).ItemID = OtherData.ID Then

                                                            List_of_LabelData.Add(My.Application.LabelData_Item(k))

                                                        End If

                                                    Next

                                                    If List_of_LabelData.Count > 0 Then

                                                        Dim Txtplot As New c_Plotter_Text
                                                        Txtplot.Width = WellDataWidth
                                                        Txtplot.Height = (FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                        Txtplot.IsInLogPlot = False

                                                        Txtplot.IsVisibleDepthAxis = False

                                                        Txtplot.PlotMaxDepth = FromWell.Depth
                                                        Txtplot.WellID = WellSets.WellID
                                                        Txtplot.ItemID = WellSets.DataItemID
                                                        Txtplot.RedrawScheme()

                                                        SectionCanvas.Children.Add(Txtplot)
                                                        Canvas.SetLeft(Txtplot, (X_Pos + 2) - (WellDataWidth / 2))
                                                        Canvas.SetTop(Txtplot, (Max_Altitude - FromWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                        Panel.SetZIndex(Txtplot, 3)


                                                        Txtplot.Arrange(New Rect(Txtplot.DesiredSize))
                                                        Txtplot.RedrawScheme()

                                                    Else

                                                        Dim List_of_TimeSeriesData As New List(Of TimeSeriesData)

                                                        For k = 0 To My.Application.TimeSeriesData_Item.Count - 1

                                                            If My.Application.TimeSeriesData_Item(k).WellID = OtherData.WellID And My.Application.TimeSeriesData_Item(k).ItemID = OtherData.ID Then

                                                                List_of_TimeSeriesData.Add(My.Application.TimeSeriesData_Item(k))

                                                            End If

                                                        Next

                                                        If List_of_TimeSeriesData.Count > 0 Then


                                                            Dim TimePlot As New c_Plotter_TimeSeries
                                                            TimePlot.Width = WellDataWidth
                                                            TimePlot.Height = (FromWell.Depth / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight) + 21

                                                            TimePlot.IsInLogPlot = False

                                                            TimePlot.IsVisibleDepthAxis = False

                                                            TimePlot.PlotMaxDepth = FromWell.Depth
                                                            TimePlot.WellID = WellSets.WellID

                                                            For m = 0 To List_of_TimeSeriesData.Count - 1

                                                                TimePlot.ItemsID.Add(List_of_TimeSeriesData(m).ItemID)

                                                            Next


                                                            TimePlot.RedrawScheme()

                                                            SectionCanvas.Children.Add(TimePlot)
                                                            Canvas.SetLeft(TimePlot, (X_Pos + 2) - (WellDataWidth / 2))
                                                            Canvas.SetTop(TimePlot, (Max_Altitude - FromWell.Z) / (Max_Altitude - Max_Depth) * SectionCanvas.ActualHeight - 11)

                                                            Panel.SetZIndex(TimePlot, 3)


                                                            TimePlot.Arrange(New Rect(TimePlot.DesiredSize))
                                                            TimePlot.RedrawScheme()

                                                        End If

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                            End Select

                        End If

                    Next

                End If
                ' Moves the left edge so the next section starts where this one ended. The widths
                ' sum to the canvas width, so the last section ends at the right edge.
                X_Pos = X_Pos + Csection_Width

            Next

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Builds a list of technical scheme plotters, one for each Technical Scheme data set, each
    ''' sized WellDataWidth by Vyska and drawn down to WellDepth. The scheme is found by the WellID
    ''' argument rather than by the set's own WellID, taking the first matching entry. If none
    ''' matches, the plotter gets Nothing as its well. Sets of other types add nothing, so the list
    ''' can be empty. Each plotter is drawn once and returned without being added to any panel.
    ''' </summary>
    Function GetWellObject(ByVal WellID As String, ByVal Vyska As Decimal, ByVal WellDepth As Decimal) As List(Of Object)

        Dim WellObject = New List(Of Object)

        For ex = 0 To SelectedWellData.Count - 1


            Dim WellSets As Well2DSet = SelectedWellData(ex)


            If IsNothing(WellSets) = False Then


                Select Case WellSets.DataType.ToString


                    Case "Technical Scheme"


                        Dim Technical_Scheme As TechnicalData_Group

                        For k = 0 To My.Application.TechnicalScheme_List.Count - 1

                            If My.Application.TechnicalScheme_List(k).WellID = WellID Then

                                Technical_Scheme = My.Application.TechnicalScheme_List(k)

                                Exit For

                            End If

                        Next

                        Dim CPlot As New c_Plotter_TechnicalScheme

                        CPlot.Width = WellDataWidth
                        CPlot.Height = Vyska
                        CPlot.well = Technical_Scheme
                        CPlot.WellID = WellSets.WellID

                        CPlot.IsVisibleAltitudeAxis = False
                        CPlot.IsVisibleDepthAxis = False
                        CPlot.PlotMaxDepth = WellDepth

                        CPlot.RedrawScheme()

                        WellObject.Add(CPlot)

                End Select

            End If

        Next

        Return WellObject

    End Function


#Region "Event"

    ''' <summary>
    ''' After the user confirms, removes this control from its parent. The parent must be a Grid.
    ''' </summary>
    Private Sub Delete_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Dim res As String = MessageBox.Show("Can you really delete selected control.", "Delete", MessageBoxButton.YesNo, MessageBoxImage.Question)

        If res = MessageBoxResult.Yes Then

            Dim GridParent As Grid = Me.Parent

            GridParent.Children.Remove(Me)


        End If

    End Sub

    ''' <summary>
    ''' The dialog offers one-based row and column numbers while Grid uses zero-based indexes, so
    ''' the combo index equals the Grid index directly. A control in row 2 shows item 3 selected,
    ''' and picking 3 puts it back in row 2. If the parent is not a Grid, the cast throws and the
    ''' message box shows the error.
    ''' </summary>
    Private Sub Row_Column_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim GridParent As Grid = Me.Parent

            Dim RowItems As New List(Of Integer)
            Dim ColumnsItems As New List(Of Integer)

            For i = 0 To GridParent.RowDefinitions.Count - 1

                RowItems.Add(i + 1)

            Next

            For i = 0 To GridParent.ColumnDefinitions.Count - 1

                ColumnsItems.Add(i + 1)

            Next

            Dim RowColumn As New WinGridRowColumn
            RowColumn.lbl_Row.Content = "Row"
            RowColumn.lbl_Column.Content = "Column"

            RowColumn.cb_Row.ItemsSource = RowItems
            RowColumn.cb_Column.ItemsSource = ColumnsItems

            RowColumn.cb_Row.SelectedIndex = Grid.GetRow(Me)
            RowColumn.cb_Column.SelectedIndex = Grid.GetColumn(Me)

            RowColumn.ShowDialog()

            If RowColumn.IsApply = True Then

                Grid.SetRow(Me, RowColumn.cb_Row.SelectedIndex)
                Grid.SetColumn(Me, RowColumn.cb_Column.SelectedIndex)

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Spans count from 1, so here the combo index is the span minus 1. A column span of 2 selects
    ''' item 2 at index 1, and applying index 1 sets the span back to 2. Only spans up to the number
    ''' of defined rows or columns can be picked.
    ''' </summary>
    Private Sub Row_Column_Span_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim GridParent As Grid = Me.Parent

            Dim RowItems As New List(Of Integer)
            Dim ColumnsItems As New List(Of Integer)

            For i = 0 To GridParent.RowDefinitions.Count - 1

                RowItems.Add(i + 1)

            Next

            For i = 0 To GridParent.ColumnDefinitions.Count - 1

                ColumnsItems.Add(i + 1)

            Next

            Dim RowColumn As New WinGridRowColumn
            RowColumn.lbl_Row.Content = "Row Span"
            RowColumn.lbl_Column.Content = "Column Span"

            RowColumn.cb_Row.ItemsSource = RowItems
            RowColumn.cb_Column.ItemsSource = ColumnsItems

            RowColumn.cb_Row.SelectedIndex = Grid.GetRowSpan(Me) - 1
            RowColumn.cb_Column.SelectedIndex = Grid.GetColumnSpan(Me) - 1

            RowColumn.ShowDialog()

            If RowColumn.IsApply = True Then

                Grid.SetRowSpan(Me, RowColumn.cb_Row.SelectedIndex + 1)
                Grid.SetColumnSpan(Me, RowColumn.cb_Column.SelectedIndex + 1)

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Lists every section in the application in the picker. On apply, the chosen sections replace
    ''' SelectedSection in the order of the dialog's second list, and that order becomes the
    ''' left-to-right order of the drawing.
    ''' </summary>
    Private Sub Sections_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim Win As New win_Add2DSectionPart

            Dim WellsID As New List(Of GeoSection)
            For i = 0 To My.Application.GeoSections_List.Count - 1

                WellsID.Add(My.Application.GeoSections_List(i))

            Next

            Win.lst_Sections.ItemsSource = WellsID

            Win.ShowDialog()

            If Win.IsApply = True Then

                SelectedSection.Clear()

                For i = 0 To Win.lst_Sections2.Items.Count - 1

                    SelectedSection.Add(Win.lst_Sections2.Items(i))

                Next

                RedrawScheme()

            End If

        Catch ex As Exception


            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Collects both well IDs of every section, finds the matching well objects and removes repeats
    ''' with Distinct before offering them. A well shared by two neighbouring sections therefore
    ''' appears once, because the lookup returns the same list item for the same ID. IDs with no
    ''' matching well are left out.
    ''' </summary>
    Private Sub Wells_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim Win As New win_Add2DWellData
            Dim WellsID As New List(Of String)

            Dim Well As New List(Of Well_Item)

            For i = 0 To SelectedSection.Count - 1


                WellsID.Add(SelectedSection(i).FromWellID)
                WellsID.Add(SelectedSection(i).ToWellID)


            Next


            For i = 0 To WellsID.Count - 1

                For k = 0 To My.Application.WellsList.Count - 1

                    If WellsID(i) = My.Application.WellsList(k).ID Then

                        Well.Add(My.Application.WellsList(k))

                        Exit For

                    End If

                Next

            Next

            Dim itemsSource = (From a In Well).Distinct()

            Win.cb_Well.ItemsSource = itemsSource

            Win.ShowDialog()

            If Win.IsApply = True Then

                ' Applying replaces every data set and turns the well data layer on before
                ' redrawing, so the newly chosen data shows even if the layer was hidden.
                SelectedWellData.Clear()

                SelectedWellData.AddRange(Win.SelItems)

                UseWellData = True

                RedrawScheme()

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Each layer menu item sets one switch and redraws. The whole canvas is rebuilt even when only
    ''' one layer changes.
    ''' </summary>
    Private Sub Headmaps_Visible_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        UseHeatMap = True
        RedrawScheme()

    End Sub

    Private Sub headmaps_Hidden_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        UseHeatMap = False
        RedrawScheme()

    End Sub

    Private Sub WellsMarker_Visible_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        UseWellPointer = True
        RedrawScheme()

    End Sub

    Private Sub WellsMarker_Hidden_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        UseWellPointer = False
        RedrawScheme()

    End Sub

    Private Sub Geology_Visible_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        UseGeology = True
        RedrawScheme()

    End Sub

    Private Sub Geology_Hidden_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        UseGeology = False
        RedrawScheme()

    End Sub

    Private Sub WellsDataSet_Visible_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        UseWellData = True
        RedrawScheme()

    End Sub

    Private Sub WellsDataSet_Hidden_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        UseWellData = False
        RedrawScheme()

    End Sub

    Private Sub WellSetWidth_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim S_Width As Decimal = ActualWidth
            Dim ReturnValue As String = InputBox("Type the width value.", "Width", WellDataWidth)
            If ReturnValue <> "" Then
                ' Decimal.TryParse sets S_Width to 0 when the text is not a number. Non-numeric
                ' input therefore falls to the else branch and resets the width to 50, the same as
                ' 0 or a negative entry. Cancel returns an empty string and changes nothing.
                ' Example: typing 80 sets 80 px plotters, and typing abc gives 50.
                Decimal.TryParse(ReturnValue, S_Width)
                If S_Width > 0 Then
                    WellDataWidth = S_Width
                    RedrawScheme()
                Else
                    WellDataWidth = 50
                    RedrawScheme()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub


    Private Sub SetHorizontalMargin_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try
            Dim Margin As Decimal = 0
            ' Cancel or non-numeric input changes nothing; 0 puts both margins back to the XAML
            ' values.
            If Not Decimal.TryParse(InputBox("Type the value of horizontal margin.", "Margin", 0), Margin) Then Exit Sub

            ' Negative values are ignored. The same amount is added to both sides of both the
            ' distance plot and the canvas. For 10, the plot gets -3 on the left and right, and
            ' the canvas gets 10 on the left and 18 on the right.
            If Margin >= 0 Then


                DistancePlot.Margin = New Thickness(-7 + Margin, 0, -7 + Margin, 0)
                SectionCanvas.Margin = New Thickness(0 + Margin, 7, 8 + Margin, 7)


            End If


        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    Private Sub DistanceAxisInterval_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim inter As Decimal = DistanceAxis.IntervalLength
            ' Cancel or non-numeric input changes nothing.
            If Not Decimal.TryParse(InputBox("Type distance axis inverval.", "Axis Interval", DistanceAxis.IntervalLength), inter) Then Exit Sub

            ' Zero passes the check, and an unchanged value skips the refresh. RefreshPlot(True)
            ' redraws the distance plot with the new interval.
            If inter >= 0 And inter <> DistanceAxis.IntervalLength Then

                DistanceAxis.IntervalLength = inter
                DistancePlot.RefreshPlot(True)

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    Private Sub AltitudeAxisInterval_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim inter As Decimal = AltitudeAxis.IntervalLength
            ' This follows the same parse rules as the distance axis.
            If Not Decimal.TryParse(InputBox("Type altitude axis inverval.", "Axis Interval", AltitudeAxis.IntervalLength), inter) Then Exit Sub

            If inter >= 0 And inter <> AltitudeAxis.IntervalLength Then

                AltitudeAxis.IntervalLength = inter
                AltitudePlot.RefreshPlot(True)

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    Private Sub HeatMaps_Opacity_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim Opct As Decimal = Opacity_HeatMaps * 100
            ' The value is entered as a percentage. For example, 40 is stored as 0.4. Cancel or a
            ' failed parse changes nothing.
            If Not Decimal.TryParse(InputBox("Set opacity of heat maps objects as value between 0 - 100." _
                                                            , "Opacity", Opct), Opct) Then Exit Sub

            ' Values outside 0 to 100 are ignored without a message.
            If Opct >= 0 And Opct <= 100 Then

                Opacity_HeatMaps = Opct / 100
                RedrawScheme()

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    Private Sub Geology_Opacity_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim Opct As Decimal = Opacity_Geology * 100
            ' Same percentage rule as for heat maps. The new opacity reaches the hatch polygons on
            ' the redraw below.
            If Not Decimal.TryParse(InputBox("Set opacity of geological scheme objects as value between 0 - 100." _
                                                            , "Opacity", Opct), Opct) Then Exit Sub

            If Opct >= 0 And Opct <= 100 Then

                Opacity_Geology = Opct / 100
                RedrawScheme()

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    Private Sub WellData_Opacity_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim Opct As Decimal = Opacity_Well * 100
            ' Same percentage rule again: 25 stores 0.25 in Opacity_Well, then the scheme is
            ' redrawn.
            If Not Decimal.TryParse(InputBox("Set opacity of wells objects as value between 0 - 100." _
                                                            , "Opacity", Opct), Opct) Then Exit Sub

            If Opct >= 0 And Opct <= 100 Then

                Opacity_Well = Opct / 100
                RedrawScheme()

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Each background picker opens a dialog and copies its result to the control's Background only
    ''' on apply. Cancel leaves the background as it was.
    ''' </summary>
    Private Sub Background_SolidColor_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Dim win As New WinColor
        win.ShowDialog()
        If win.IsApply = True Then

            Background = New SolidColorBrush(win.myColorCanvas.SelectedColor)

        End If

    End Sub

    Private Sub Backgound_LinearGradient_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Dim win As New WinLinearBackground
        win.ShowDialog()
        If win.IsApply = True Then

            ' Assigns the same brush object that the dialog's preview element uses as its
            ' background.
            Background = win.myGradient.Background

        End If

    End Sub

    Private Sub Background_RadialGradient_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Dim win As New WinRadialBackgroundDialog
        win.ShowDialog()
        If win.IsApply = True Then

            Background = win.myGradient.Background

        End If

    End Sub

    Private Sub BorderColor_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Dim win As New WinColor
        win.ShowDialog()

        If win.IsApply = True Then

            ' Uses the same colour dialog as the solid background, but sets the border brush.
            BorderBrush = New SolidColorBrush(win.myColorCanvas.SelectedColor)

        End If

    End Sub

    Private Sub SchemeMargin_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim Win As New WinMargin

            Win.txt_Bottom.Text = Margin.Bottom
            Win.txt_Left.Text = Margin.Left
            Win.txt_Right.Text = Margin.Right
            Win.txt_Top.Text = Margin.Top


            Win.ShowDialog()


            If Win.IsApply = True Then


                ' The dialog was filled with the current margin. On apply, the four texts are
                ' converted with CDec in the order left, top, right, bottom. A non-numeric entry
                ' throws before the new Thickness is assigned, so the message box shows and the
                ' margin stays as it was.
                Margin = New Thickness(CDec(Win.txt_Left.Text), CDec(Win.txt_Top.Text), CDec(Win.txt_Right.Text), CDec(Win.txt_Bottom.Text))


            End If


        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try


    End Sub

    Private Sub BorderWidth_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim S_Width As Decimal = BorderThickness.Left
            ' One value sets a uniform border on all four sides. A failed parse changes nothing.
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", BorderThickness.Left), S_Width) Then Exit Sub

            ' Negative values and values equal to the current left border are ignored.
            If S_Width >= 0 And S_Width <> BorderThickness.Left Then

                BorderThickness = New Thickness(S_Width)

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    Private Sub SetSize_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Try

            Dim win As New WinSize

            ' The dialog starts with the current rendered size.
            win.txt_Height.Text = ActualHeight
            win.txt_Width.Text = ActualWidth

            win.ShowDialog()


            If win.IsApply = True Then

                ' Each text is compared with 0 through VB's late conversion. A positive value
                ' becomes a fixed size, while 0 or less sets NaN, which in WPF leaves the size to
                ' layout. Height is set before the width text is checked, so a bad width entry
                ' throws after the height has already changed.
                If win.txt_Height.Text > 0 Then

                    Height = win.txt_Height.Text

                Else

                    Height = Double.NaN

                End If

                If win.txt_Width.Text > 0 Then

                    Width = win.txt_Width.Text

                Else

                    Width = Double.NaN

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    ''' <summary>
    ''' The combo indexes follow the WPF enum order: Left, Center, Right, Stretch and Top, Center,
    ''' Bottom, Stretch are 0 to 3. This lets the selected index be assigned straight back as the
    ''' alignment value on apply.
    ''' </summary>
    Private Sub SetAlign_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        Dim win As New WinAlignment

        If HorizontalAlignment = Windows.HorizontalAlignment.Left Then

            win.cb_Horizontal.SelectedIndex = 0

        ElseIf HorizontalAlignment = Windows.HorizontalAlignment.Center Then

            win.cb_Horizontal.SelectedIndex = 1

        ElseIf HorizontalAlignment = Windows.HorizontalAlignment.Right Then

            win.cb_Horizontal.SelectedIndex = 2

        ElseIf HorizontalAlignment = Windows.HorizontalAlignment.Stretch Then

            win.cb_Horizontal.SelectedIndex = 3

        End If


        If VerticalAlignment = Windows.VerticalAlignment.Top Then

            win.cb_Vertical.SelectedIndex = 0

        ElseIf VerticalAlignment = Windows.VerticalAlignment.Center Then

            win.cb_Vertical.SelectedIndex = 1

        ElseIf VerticalAlignment = Windows.VerticalAlignment.Bottom Then

            win.cb_Vertical.SelectedIndex = 2

        ElseIf VerticalAlignment = Windows.VerticalAlignment.Stretch Then

            win.cb_Vertical.SelectedIndex = 3

        End If

        win.ShowDialog()


        If win.IsApply = True Then

            HorizontalAlignment = win.cb_Horizontal.SelectedIndex
            VerticalAlignment = win.cb_Vertical.SelectedIndex

        End If

    End Sub

#End Region


End Class
