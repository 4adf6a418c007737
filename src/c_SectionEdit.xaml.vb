' Draws and edits a geological cross-section between two wells in a WPF user control. Two side
' canvases show each well's geology column, and a central canvas shows the section's layer
' polygons plus an optional heat-map image. Refresh rebuilds every visual from Scheme and the
' application-wide lists on each call, scaling stored fractions by the canvases' current size.
' Editing works on one selected layer at a time. AddNewLayer or SelectLayer move its points into
' the TopList and BottomList working lists and set EditFunction to "Add"; the canvas mouse
' handlers then add, drag, delete or type in point markers, and ApplyChanges sorts the lists back
' into the layer and returns to the plain view.
Imports OxyPlot
Imports OxyPlot.Series
Imports OxyPlot.Axes
Imports OxyPlot.Wpf

Imports WPFExtensions
Imports myDataClass

Imports System.IO

Imports System.Management

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging
Imports System.Windows.Shapes
Imports System.Windows.Input
Imports System.Windows.Interop ' cez toto sa prevadzaju bitmapy na BitmapSource

''' <summary>
''' Positions on SectionCanvas are stored as fractions of its width and height (0 to 1) and turned
''' into pixels only when drawn, so a resize only needs a redraw. The horizontal extent maps to the
''' distance between the wells, and the vertical extent maps from WellTop down to WellBottom.
''' </summary>
Public Class c_SectionEdit
    ''' <summary>
    ''' Must be set before the control loads. Refresh reads its well IDs, geology group IDs,
    ''' segments and heat-map image, and the edit, geology and heat-map methods write back into it.
    ''' </summary>
    Public Scheme As GeoSection  'do tohto sa to prenesie zo stromu
    ''' <summary>
    ''' Starts as an empty segment so Refresh in edit mode always has an object for the GetHashCode
    ''' comparison that leaves it out of the faded drawing. AddNewLayer and SelectLayer replace it,
    ''' DeleteLayer resets it, and ApplyChanges sets it to Nothing after writing the points.
    ''' </summary>
    Public SelectedLayer As New SchemeSegment

    ''' <summary>
    ''' Checked by the Loaded handler so the tooltips and first Refresh run only on the first load,
    ''' even if WPF raises Loaded again.
    ''' </summary>
    Public FirstRun As Boolean = True ' cez toto sa zisti ci sa refreshla Sekcia

    ''' <summary>
    ''' "TopSlice" and "BottomSlice" decide which working list a new point joins and which marker
    ''' image it gets. With any other value, adding a point shows a message instead.
    ''' </summary>
    Public EditMode As String = "None"

    '----------------------------------------------------------
    'funkcia editacni mod
    'EditFunction   ("None"          - bez
    '               ("Add"           - pridavanie bodu (kam klikne)
    '               ("Move"          - pohyb bodu
    '               ("Delete"        - maze bod
    '               ("Position"      - zadanie pozicie bodu
    ' Global Variables for Editing 
    Public EditFunction As String = "None"

    ''' <summary>
    ''' Altitude limits of the section, taken from the two wells in Refresh. A value of 0 is read as
    ''' "not yet computed", so both are recalculated on the next Refresh.
    ''' </summary>
    Dim WellTop As Decimal
    Dim WellBottom As Decimal
    ''' <summary>
    ''' Resolved from My.Application.WellsList by the scheme's well IDs the first time Refresh runs,
    ''' then reused on later calls.
    ''' </summary>
    Dim WellFrom As Well_Item
    Dim WellTo As Well_Item
    '--------------------------------------------------------

    Private Sub c_SectionEdit_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Guards against repeated Loaded events, which would otherwise reset the tooltips and
        ' redraw again.
        If FirstRun Then
            WellFromCanvas.ToolTip = Scheme.FromWellName
            WellToCanvas.ToolTip = Scheme.ToWellName

            Refresh()

            FirstRun = False
        End If
    End Sub

    Private Sub SectionCanvas_SizeChanged(sender As Object, e As SizeChangedEventArgs)
        ' Every polygon, marker and column block is positioned by multiplying by the canvas's
        ' ActualWidth or ActualHeight, so a new size needs a full rebuild.
        Refresh()
    End Sub


    '--------------------------------------------------------
    '############## PERFORM CHANGES IN VIEWS ######################
    Public Sub Refresh()
        ' Clears and rebuilds all three canvases and reloads the heat map on every call. Any
        ' exception stops the rest of the rebuild and is shown in a message box, so one bad
        ' segment can leave later segments undrawn.
        Try
            ' The wells are looked up only while one of them is still unresolved. If no well
            ' matches an ID, the field stays Nothing, the reads of its Z below throw, and the
            ' Catch reports it.
            If IsNothing(WellFrom) Or IsNothing(WellTo) Then
                For i = 0 To My.Application.WellsList.Count - 1
                    If Scheme.FromWellID = My.Application.WellsList(i).ID Then
                        WellFrom = My.Application.WellsList(i)
                        Exit For
                    End If
                Next
                For i = 0 To My.Application.WellsList.Count - 1
                    If Scheme.ToWellID = My.Application.WellsList(i).ID Then
                        WellTo = My.Application.WellsList(i)
                        Exit For
                    End If
                Next
            End If

            ' The top is the higher well head and the bottom the lower well foot. For example,
            ' with From at Z 300 and Depth 100 (foot 200), and To at Z 280 and Depth 150 (foot
            ' 130), WellTop is 300 and WellBottom is 130, giving a range of 170.
            If WellTop = 0 Or WellBottom = 0 Then
                If WellFrom.Z > WellTo.Z Then
                    WellTop = WellFrom.Z
                Else
                    WellTop = WellTo.Z
                End If

                ' The bottom comes from the lower of the two bottom altitudes.
                If WellFrom.Z - WellFrom.Depth < WellTo.Z - WellTo.Depth Then
                    WellBottom = WellFrom.Z - WellFrom.Depth
                Else
                    WellBottom = WellTo.Z - WellTo.Depth
                End If
                ' Setting both the plain and absolute limits pins the altitude axis to exactly the
                ' wells' span, only when the limits were just computed.
                AltitudeAxis.Minimum = WellBottom
                AltitudeAxis.AbsoluteMinimum = WellBottom
                AltitudeAxis.Maximum = WellTop
                AltitudeAxis.AbsoluteMaximum = WellTop
            End If

            ' Horizontal straight-line distance between the well heads, ignoring altitude. For
            ' example, dX 300 and dY 400 give 500, which becomes the full width of the distance
            ' axis.
            Dim Distance As Decimal = Math.Sqrt(((WellTo.X - WellFrom.X) * (WellTo.X - WellFrom.X)) + ((WellTo.Y - WellFrom.Y) * (WellTo.Y - WellFrom.Y)))
            If Distance < 0 Then
                Distance = Distance * (-1)
            End If
            DistanceAxis.AbsoluteMaximum = Distance
            DistanceAxis.Maximum = Distance

            'najdi si zoznam bodov v danich well - ktoru sa tu zobrazi
            Dim GeologySchemeList_From As New List(Of GeologicalScheme_Item)
            Dim GeologySchemeList_To As New List(Of GeologicalScheme_Item)

            ' Collects the geology intervals of the group chosen for the From well. The To well's
            ' group is collected the same way just below.
            Dim geoGroup As String = Scheme.FromWellGeologyGroup
            For i = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                If My.Application.GeologicalSchemes_Items(i).GroupID = geoGroup Then
                    GeologySchemeList_From.Add(My.Application.GeologicalSchemes_Items(i))
                End If
            Next

            geoGroup = Scheme.ToWellGeologyGroup
            For i = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                If My.Application.GeologicalSchemes_Items(i).GroupID = geoGroup Then
                    GeologySchemeList_To.Add(My.Application.GeologicalSchemes_Items(i))
                End If
            Next

            ' Rebuilds the From well column: one hatch block per interval, sized and placed in the
            ' shared WellTop to WellBottom altitude scale so both columns line up with the
            ' section.
            WellFromCanvas.Children.Clear()
            For i = 0 To GeologySchemeList_From.Count - 1
                Dim newGeo As New c_SourceData_GeologyHatch
                ' A new item is built and only the styling fields are copied onto it, so the hatch
                ' control never holds the shared scheme item.
                newGeo.Geology = New GeologicalScheme_Item("LL", "LL", 0, 0)
                newGeo.Geology.BackgroundColor = GeologySchemeList_From(i).BackgroundColor
                newGeo.Geology.ForegroundColor = GeologySchemeList_From(i).ForegroundColor
                newGeo.Geology.HatchFile = GeologySchemeList_From(i).HatchFile
                newGeo.Geology.HatchRotation = GeologySchemeList_From(i).HatchRotation
                newGeo.Geology.HatchStyle = GeologySchemeList_From(i).HatchStyle


                newGeo.Width = WellFromCanvas.ActualWidth
                ' Block height is the interval thickness as a share of the section's altitude
                ' range. With the 170 range above, an interval from 10 to 44 on a 500 px canvas
                ' gives 34 / 170 × 500 = 100 px.
                newGeo.Height = ((GeologySchemeList_From(i)._To - GeologySchemeList_From(i)._From) / (WellTop - WellBottom)) * WellFromCanvas.ActualHeight

                WellFromCanvas.Children.Add(newGeo)
                ' The offset first drops the column by how far this well's head sits below
                ' WellTop, then by the interval's start depth. With Z 300 and From 10, that is 0 +
                ' 10 / 170 × 500 ≈ 29.4 px.
                Canvas.SetTop(newGeo, ((WellTop - WellFrom.Z) / (WellTop - WellBottom)) * WellFromCanvas.ActualHeight + GeologySchemeList_From(i)._From / (WellTop - WellBottom) * WellFromCanvas.ActualHeight)
            Next

            WellToCanvas.Children.Clear()
            For i = 0 To GeologySchemeList_To.Count - 1
                Dim newGeo As New c_SourceData_GeologyHatch
                newGeo.Geology = New GeologicalScheme_Item("LL", "LL", 0, 0)
                newGeo.Geology.BackgroundColor = GeologySchemeList_To(i).BackgroundColor
                newGeo.Geology.ForegroundColor = GeologySchemeList_To(i).ForegroundColor
                newGeo.Geology.HatchFile = GeologySchemeList_To(i).HatchFile
                newGeo.Geology.HatchRotation = GeologySchemeList_To(i).HatchRotation
                newGeo.Geology.HatchStyle = GeologySchemeList_To(i).HatchStyle

                newGeo.Width = WellToCanvas.ActualWidth
                newGeo.Height = ((GeologySchemeList_To(i)._To - GeologySchemeList_To(i)._From) / (WellTop - WellBottom)) * WellToCanvas.ActualHeight

                WellToCanvas.Children.Add(newGeo)
                ' Same placement for the To well, measured from its own head. With Z 280, the
                ' column starts 20 / 170 of the canvas height below the top, about 58.8 px on 500
                ' px.
                Canvas.SetTop(newGeo, ((WellTop - WellTo.Z) / (WellTop - WellBottom)) * WellFromCanvas.ActualHeight + GeologySchemeList_To(i)._From / (WellTop - WellBottom) * WellToCanvas.ActualHeight)
            Next

            'vypln canvas sekcie skupinami
            SectionCanvas.Children.Clear()
            ' Numbers only the polygons actually drawn, starting at 1, so the tooltip numbers stay
            ' consecutive even when some segments are skipped.
            Dim counter As Integer = 1
            ' In the plain view every complete segment is drawn at full opacity with no markers.
            ' Any other EditFunction value switches to the editing view below.
            If EditFunction = "None" Then
                SectionCanvas.Background = New SolidColorBrush(Colors.Transparent)
                For i = 0 To Scheme.SectionSegments.Count - 1
                    ' A segment needs at least two top and two bottom points to form an area;
                    ' segments with fewer are skipped and do not advance the counter.
                    If Scheme.SectionSegments(i).TopPoints.Count > 1 And Scheme.SectionSegments(i).BottomPoints.Count > 1 Then
                        Dim NewSegPoligon As New Polygon
                        NewSegPoligon.Stroke = New SolidColorBrush(Colors.Black)
                        NewSegPoligon.StrokeThickness = 1

                        ' A hatch file that exists on disk is used directly. Otherwise a pattern
                        ' is generated from the template image named by HatchImage, recoloured
                        ' with the segment's colours.
                        If File.Exists(Scheme.SectionSegments(i).HatchFile) Then
                            Dim imageBrush As New ImageBrush
                            imageBrush.ImageSource = New ImageSourceConverter().ConvertFromString(Scheme.SectionSegments(i).HatchFile)
                            ' The tile is the image's own size in absolute units, with no
                            ' stretching, so the pattern repeats at its native scale however large
                            ' the polygon is.
                            imageBrush.Viewport = New Rect(0, 0, imageBrush.ImageSource.Width, imageBrush.ImageSource.Height)
                            imageBrush.Stretch = Stretch.None
                            imageBrush.TileMode = TileMode.Tile
                            imageBrush.ViewportUnits = BrushMappingMode.Absolute
                            imageBrush.ViewboxUnits = BrushMappingMode.Absolute
                            imageBrush.AlignmentX = AlignmentX.Left
                            imageBrush.AlignmentY = AlignmentY.Top

                            ' Turns the tiled pattern by the segment's HatchRotation in degrees.
                            Dim rotateTransform1 As New RotateTransform(Scheme.SectionSegments(i).HatchRotation, 0.5, 0.5)
                            imageBrush.Transform = rotateTransform1

                            NewSegPoligon.Fill = imageBrush
                        Else
                            Dim newBackColor As System.Drawing.Color

                            ' If the stored text does not convert to a Color, the default Color
                            ' value is used instead.
                            Dim tmpForeColor As Object = ColorConverter.ConvertFromString(Scheme.SectionSegments(i).HatchForeground)
                            Dim foreColor As Color = If(TypeOf tmpForeColor Is Color, DirectCast(tmpForeColor, Color), Nothing)

                            Dim tmpBackColor As Object = ColorConverter.ConvertFromString(Scheme.SectionSegments(i).HatchBackground)
                            Dim backColor As Color = If(TypeOf tmpBackColor Is Color, DirectCast(tmpBackColor, Color), Nothing)

                            ' The template is loaded from the Hatch\Hsch folder under the
                            ' application directory. If the file is missing, the constructor
                            ' throws and the Catch ends the whole Refresh.
                            Dim FillImageNew As New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "\Hatch\Hsch\" + Scheme.SectionSegments(i).HatchImage)

                            Dim TmpColor As System.Drawing.Color
                            Dim pixelColor As New System.Drawing.Color
                            pixelColor = System.Drawing.Color.FromArgb(foreColor.A, foreColor.R, foreColor.G, foreColor.B)
                            newBackColor = New System.Drawing.Color
                            newBackColor = System.Drawing.Color.FromArgb(backColor.A, backColor.R, backColor.G, backColor.B)
                            ' Each template pixel is reduced to two colours by its red channel
                            ' only. For example, a pixel with red 0 (black or pure green) becomes
                            ' the foreground colour, and any pixel with red above 0 becomes the
                            ' background.
                            For x = 0 To FillImageNew.Width - 1
                                For y = 0 To FillImageNew.Height - 1
                                    TmpColor = FillImageNew.GetPixel(x, y)
                                    If TmpColor.R = 0 Then
                                        FillImageNew.SetPixel(x, y, pixelColor)
                                    Else
                                        FillImageNew.SetPixel(x, y, newBackColor)
                                    End If
                                Next
                            Next

                            ' The GDI bitmap is disposed only after it has been converted to a WPF
                            ' BitmapSource for the brush.
                            Dim TmpSource As BitmapSource = ToBitmapSource(FillImageNew)
                            FillImageNew.Dispose()
                            Dim imageBrush As New ImageBrush
                            imageBrush.ImageSource = TmpSource
                            imageBrush.Viewport = New Rect(0, 0, imageBrush.ImageSource.Width, imageBrush.ImageSource.Height)
                            imageBrush.Stretch = Stretch.None
                            imageBrush.TileMode = TileMode.Tile
                            imageBrush.ViewportUnits = BrushMappingMode.Absolute
                            imageBrush.ViewboxUnits = BrushMappingMode.Absolute
                            imageBrush.AlignmentX = AlignmentX.Left
                            imageBrush.AlignmentY = AlignmentY.Top

                            Dim rotateTransform As New RotateTransform(Scheme.SectionSegments(i).HatchRotation, 0.5, 0.5)
                            imageBrush.Transform = rotateTransform

                            NewSegPoligon.Fill = imageBrush
                        End If

                        ' Top points are added first, then bottom points, and the polygon closes
                        ' back to the first top point. ApplyChanges stores the top points sorted
                        ' left to right and the bottom points right to left, so the outline runs
                        ' along the top and returns along the bottom.
                        For j = 0 To Scheme.SectionSegments(i).TopPoints.Count - 1
                            NewSegPoligon.Points.Add(New System.Windows.Point(Scheme.SectionSegments(i).TopPoints(j).X * SectionCanvas.ActualWidth, Scheme.SectionSegments(i).TopPoints(j).Y * SectionCanvas.ActualHeight))
                        Next
                        For j = 0 To Scheme.SectionSegments(i).BottomPoints.Count - 1
                            NewSegPoligon.Points.Add(New System.Windows.Point(Scheme.SectionSegments(i).BottomPoints(j).X * SectionCanvas.ActualWidth, Scheme.SectionSegments(i).BottomPoints(j).Y * SectionCanvas.ActualHeight))
                        Next

                        ' Produces text such as "(3) G1 - Sand" from the running counter, the
                        ' GeoID and the GeoName.
                        NewSegPoligon.ToolTip = "(" & counter & ") " & Scheme.SectionSegments(i).GeoID & " - " & Scheme.SectionSegments(i).GeoName
                        counter += 1
                        SectionCanvas.Children.Add(NewSegPoligon)
                    End If
                Next
            Else
                ' In edit mode the section canvas gets a fixed overlay background, and the other
                ' layers are faded so the markers of the layer being edited stand out.
                SectionCanvas.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#87FFFFFF"))
                For i = 0 To Scheme.SectionSegments.Count - 1
                    ' The selected layer is excluded by comparing hash codes, because its shape is
                    ' shown through the TopList and BottomList markers instead.
                    If Scheme.SectionSegments(i).TopPoints.Count > 1 And Scheme.SectionSegments(i).BottomPoints.Count > 1 And Scheme.SectionSegments(i).GetHashCode <> SelectedLayer.GetHashCode() Then
                        Dim NewSegPoligon As New Polygon
                        NewSegPoligon.Stroke = New SolidColorBrush(Colors.Black)
                        NewSegPoligon.StrokeThickness = 1

                        If File.Exists(Scheme.SectionSegments(i).HatchFile) Then
                            Dim imageBrush As New ImageBrush
                            imageBrush.ImageSource = New ImageSourceConverter().ConvertFromString(Scheme.SectionSegments(i).HatchFile)
                            imageBrush.Viewport = New Rect(0, 0, imageBrush.ImageSource.Width, imageBrush.ImageSource.Height)
                            imageBrush.Stretch = Stretch.None
                            imageBrush.TileMode = TileMode.Tile
                            imageBrush.ViewportUnits = BrushMappingMode.Absolute
                            imageBrush.ViewboxUnits = BrushMappingMode.Absolute
                            imageBrush.AlignmentX = AlignmentX.Left
                            imageBrush.AlignmentY = AlignmentY.Top

                            Dim rotateTransform1 As New RotateTransform(Scheme.SectionSegments(i).HatchRotation, 0.5, 0.5)
                            imageBrush.Transform = rotateTransform1

                            NewSegPoligon.Fill = imageBrush
                        Else
                            Dim newBackColor As System.Drawing.Color

                            Dim tmpForeColor As Object = ColorConverter.ConvertFromString(Scheme.SectionSegments(i).HatchForeground)
                            Dim foreColor As Color = If(TypeOf tmpForeColor Is Color, DirectCast(tmpForeColor, Color), Nothing)

                            Dim tmpBackColor As Object = ColorConverter.ConvertFromString(Scheme.SectionSegments(i).HatchBackground)
                            Dim backColor As Color = If(TypeOf tmpBackColor Is Color, DirectCast(tmpBackColor, Color), Nothing)

                            Dim FillImageNew As New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "\Hatch\Hsch\" + Scheme.SectionSegments(i).HatchImage)

                            Dim TmpColor As System.Drawing.Color
                            Dim pixelColor As New System.Drawing.Color
                            pixelColor = System.Drawing.Color.FromArgb(foreColor.A, foreColor.R, foreColor.G, foreColor.B)
                            newBackColor = New System.Drawing.Color
                            newBackColor = System.Drawing.Color.FromArgb(backColor.A, backColor.R, backColor.G, backColor.B)
                            For x = 0 To FillImageNew.Width - 1
                                For y = 0 To FillImageNew.Height - 1
                                    TmpColor = FillImageNew.GetPixel(x, y)
                                    If TmpColor.R = 0 Then
                                        FillImageNew.SetPixel(x, y, pixelColor)
                                    Else
                                        FillImageNew.SetPixel(x, y, newBackColor)
                                    End If
                                Next
                            Next

                            Dim TmpSource As BitmapSource = ToBitmapSource(FillImageNew)
                            FillImageNew.Dispose()
                            Dim imageBrush As New ImageBrush
                            imageBrush.ImageSource = TmpSource
                            imageBrush.Viewport = New Rect(0, 0, imageBrush.ImageSource.Width, imageBrush.ImageSource.Height)
                            imageBrush.Stretch = Stretch.None
                            imageBrush.TileMode = TileMode.Tile
                            imageBrush.ViewportUnits = BrushMappingMode.Absolute
                            imageBrush.ViewboxUnits = BrushMappingMode.Absolute
                            imageBrush.AlignmentX = AlignmentX.Left
                            imageBrush.AlignmentY = AlignmentY.Top

                            Dim rotateTransform As New RotateTransform(Scheme.SectionSegments(i).HatchRotation, 0.5, 0.5)
                            imageBrush.Transform = rotateTransform

                            NewSegPoligon.Fill = imageBrush
                        End If

                        For j = 0 To Scheme.SectionSegments(i).TopPoints.Count - 1
                            NewSegPoligon.Points.Add(New System.Windows.Point(Scheme.SectionSegments(i).TopPoints(j).X * SectionCanvas.ActualWidth, Scheme.SectionSegments(i).TopPoints(j).Y * SectionCanvas.ActualHeight))
                        Next
                        For j = 0 To Scheme.SectionSegments(i).BottomPoints.Count - 1
                            NewSegPoligon.Points.Add(New System.Windows.Point(Scheme.SectionSegments(i).BottomPoints(j).X * SectionCanvas.ActualWidth, Scheme.SectionSegments(i).BottomPoints(j).Y * SectionCanvas.ActualHeight))
                        Next

                        ' Other layers are kept at low opacity so the edited layer's points remain
                        ' readable against them.
                        NewSegPoligon.Opacity = 0.15
                        NewSegPoligon.ToolTip = "(" & counter & ") " & Scheme.SectionSegments(i).GeoID & " - " & Scheme.SectionSegments(i).GeoName
                        counter += 1
                        SectionCanvas.Children.Add(NewSegPoligon)
                    End If
                Next

                'add points
                For i = 0 To Scheme.SectionSegments.Count - 1
                    ' Draws a marker at each vertex of every other complete layer. These markers
                    ' can be clicked in "Position" mode to copy their coordinates into a new
                    ' point.
                    If Scheme.SectionSegments(i).TopPoints.Count > 1 And Scheme.SectionSegments(i).BottomPoints.Count > 1 And Scheme.SectionSegments(i).GetHashCode <> SelectedLayer.GetHashCode() Then
                        For j = 0 To Scheme.SectionSegments(i).TopPoints.Count - 1
                            Dim newPoint As New Image 'bod na vkladanie
                            newPoint.Cursor = Cursors.Hand
                            ' An empty Tag marks these vertices as reference points. The mouse
                            ' handlers ignore them for Move and Delete, which act only on "Current
                            ' Top" and "Current Bottom" markers.
                            newPoint.Tag = ""
                            newPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Set_Point.png"))
                            SectionCanvas.Children.Add(newPoint)
                            ' The marker image is shifted 4 px left and up so it sits over the
                            ' vertex rather than having its corner on it.
                            Canvas.SetLeft(newPoint, CType(Scheme.SectionSegments(i).TopPoints(j).X * SectionCanvas.ActualWidth - 4, Double))
                            Canvas.SetTop(newPoint, CType(Scheme.SectionSegments(i).TopPoints(j).Y * SectionCanvas.ActualHeight - 4, Double))
                        Next

                        For j = 0 To Scheme.SectionSegments(i).BottomPoints.Count - 1
                            Dim newPoint As New Image 'bod na vkladanie
                            newPoint.Cursor = Cursors.Hand
                            newPoint.Tag = ""
                            newPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Set_Point.png"))
                            SectionCanvas.Children.Add(newPoint)
                            Canvas.SetLeft(newPoint, CType(Scheme.SectionSegments(i).BottomPoints(j).X * SectionCanvas.ActualWidth - 4, Double))
                            Canvas.SetTop(newPoint, CType(Scheme.SectionSegments(i).BottomPoints(j).Y * SectionCanvas.ActualHeight - 4, Double))
                        Next

                    End If
                Next

                ' Draws the working points of the selected layer. Their Tags are what the mouse
                ' handlers use to find, move and re-read them.
                For i = 0 To TopList.Count - 1
                    Dim TmpPoint As New Windows.Controls.Image 'body na vkladanie
                    TmpPoint.Cursor = Cursors.Hand
                    TmpPoint.Tag = "Current Top"
                    TmpPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Top_Point.png"))

                    SectionCanvas.Children.Add(TmpPoint)
                    ' Current markers are shifted 5 px left and 4 px up. MouseUp adds the same 5
                    ' and 4 back when it turns a marker position back into a fraction, so a point
                    ' survives a round trip unchanged.
                    Canvas.SetLeft(TmpPoint, CType(TopList(i).X * SectionCanvas.ActualWidth - 5, Double))
                    Canvas.SetTop(TmpPoint, CType(TopList(i).Y * SectionCanvas.ActualHeight - 4, Double))
                Next

                For i = 0 To BottomList.Count - 1
                    Dim TmpPoint As New Windows.Controls.Image 'body na vkladanie
                    TmpPoint.Cursor = Cursors.Hand
                    TmpPoint.Tag = "Current Bottom"
                    TmpPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Bottom_Point.png"))

                    SectionCanvas.Children.Add(TmpPoint)
                    Canvas.SetLeft(TmpPoint, CType(BottomList(i).X * SectionCanvas.ActualWidth - 5, Double))
                    Canvas.SetTop(TmpPoint, CType(BottomList(i).Y * SectionCanvas.ActualHeight - 4, Double))
                Next

            End If

            ' The heat map is stored on the scheme as Base64 text of an image. It is decoded into
            ' a GDI bitmap, converted for WPF and shown in Img_HeatMap, and an empty string leaves
            ' the current image in place.
            If Scheme.HeatMapImage <> "" Then
                Dim bytes() As Byte = Convert.FromBase64String(Scheme.HeatMapImage)
                Dim ms As New IO.MemoryStream(bytes, 0, bytes.Length)
                ms.Write(bytes, 0, bytes.Length)
                Dim MemData As System.Drawing.Bitmap = System.Drawing.Image.FromStream(ms, True)

                Dim bitSrc As BitmapSource = ToBitmapSource(MemData)
                MemData.Dispose()
                ms.Dispose()
                Img_HeatMap.Source = bitSrc
            End If


        Catch ex As Exception
            ' Every failure inside Refresh ends up here, so a partially rebuilt view is possible
            ' after an error.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    '############## GEOLOGY SCHEME FUNCTIONS ######################
    Public Sub SetFromGeology()
        ' Lets the user pick which geology scheme group of the From well is drawn in its column.
        ' Only groups whose WellID equals the From well's ID are offered.
        Try
            Dim geoScheme As New Win_SetWellGeology

            Dim GeologySchemeGroupList As New List(Of GeologicalScheme_Group)
            For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                If My.Application.GeologicalSchemes_List(i).WellID = Scheme.FromWellID Then
                    GeologySchemeGroupList.Add(My.Application.GeologicalSchemes_List(i))
                End If
            Next

            ' If the well has no groups, no dialog is shown and nothing changes.
            If GeologySchemeGroupList.Count > 0 Then
                geoScheme.myList.ItemsSource = GeologySchemeGroupList
                geoScheme.myList.SelectedIndex = 0

                geoScheme.ShowDialog()

                ' The chosen group's ID is stored on the scheme, and Refresh rebuilds the column
                ' from it.
                If geoScheme.isApply Then
                    Dim wellGeo As GeologicalScheme_Group = geoScheme.myList.SelectedItem
                    Scheme.FromWellGeologyGroup = wellGeo.ID

                    Refresh()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub SetToGeology()
        ' Same as SetFromGeology but for the To well: it filters groups by the To well's ID and
        ' writes ToWellGeologyGroup.
        Try
            Dim geoScheme As New Win_SetWellGeology

            Dim GeologySchemeGroupList As New List(Of GeologicalScheme_Group)
            For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                If My.Application.GeologicalSchemes_List(i).WellID = Scheme.ToWellID Then
                    GeologySchemeGroupList.Add(My.Application.GeologicalSchemes_List(i))
                End If
            Next

            If GeologySchemeGroupList.Count > 0 Then
                geoScheme.myList.ItemsSource = GeologySchemeGroupList
                geoScheme.myList.SelectedIndex = 0

                geoScheme.ShowDialog()

                If geoScheme.isApply Then
                    Dim wellGeo As GeologicalScheme_Group = geoScheme.myList.SelectedItem
                    Scheme.ToWellGeologyGroup = wellGeo.ID

                    Refresh()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    '#####################################################
    '############## ADD NEW LAYER FUNCTIONS ################
    '#####################################################
    Public Sub AddNewLayer()
        ' Creates a new layer from the dialog's values, adds it to the scheme and immediately
        ' enters point entry for its top slice.
        Try

            Dim Dialog As New Win_AddNewLayer

            Dialog.txt_GeoID.Text = "ID"
            Dialog.txt_GeoName.Text = "Name"
            Dialog.txt_GeoDescription.Text = "Description"
            ' Defaults for the dialog's hatch preview: white background, black foreground, no
            ' hatch file and the B_1.png template, unrotated.
            Dialog.myHatch.Geology = New GeologicalScheme_Item("DD", "DD", 0, 0)
            Dialog.myHatch.Geology.BackgroundColor = Colors.White.ToString()
            Dialog.myHatch.Geology.ForegroundColor = Colors.Black.ToString
            Dialog.myHatch.Geology.HatchFile = Nothing
            Dialog.myHatch.Geology.HatchStyle = "B_1.png"
            Dialog.myHatch.Geology.HatchRotation = 0
            Dialog.myHatch.RedrawHatch()

            Dialog.ShowDialog()

            If Dialog.isApply Then
                ' The new segment has no points yet, so Refresh skips it as a polygon until
                ' ApplyChanges stores at least two top and two bottom points.
                Dim newLayer As New SchemeSegment
                newLayer.GeoID = Dialog.txt_GeoID.Text
                newLayer.GeoName = Dialog.txt_GeoName.Text
                newLayer.GeoDescription = Dialog.txt_GeoDescription.Text
                newLayer.HatchBackground = Dialog.myHatch.Geology.BackgroundColor
                newLayer.HatchForeground = Dialog.myHatch.Geology.ForegroundColor
                newLayer.HatchFile = Dialog.myHatch.Geology.HatchFile
                newLayer.HatchImage = Dialog.myHatch.Geology.HatchStyle
                newLayer.HatchRotation = Dialog.myHatch.Geology.HatchRotation

                Scheme.SectionSegments.Add(newLayer)
                ' The last element is the layer just added, so it becomes the one being edited.
                SelectedLayer = Scheme.SectionSegments(Scheme.SectionSegments.Count - 1)

                ' The working lists are emptied so points from an earlier edit are not carried
                ' into the new layer.
                TopList.Clear()
                BottomList.Clear()

                ' Starts in add mode on the top slice. The main window's radio buttons are set to
                ' match so the toolbar shows the same state.
                EditFunction = "Add"
                EditMode = "TopSlice"
                Dim mainForm As MainWindow = Application.Current.MainWindow
                mainForm.rb_SectionEditor_TopSlice.IsChecked = True
                mainForm.rb_SectionEditor_NewPoint.IsChecked = True

                Refresh()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub SelectLayer()
        ' Opens a chosen existing layer for editing by moving its points into the working lists.
        Try
            Dim Dialog As New Win_SelectLayer

            Dialog.myList.ItemsSource = Scheme.SectionSegments

            Dialog.ShowDialog()

            If Dialog.isApply Then
                If Dialog.myList.SelectedIndex >= 0 Then
                    ' The selected object is the segment itself, not a copy, so ApplyChanges later
                    ' writes the edited points straight back into the scheme.
                    SelectedLayer = Dialog.myList.SelectedItem

                    TopList.Clear()
                    ' Points are copied into the working lists in their stored order. The Add,
                    ' Move and Delete handlers then work only on these lists and the canvas
                    ' markers.
                    For i = 0 To SelectedLayer.TopPoints.Count - 1
                        TopList.Add(SelectedLayer.TopPoints(i))
                    Next

                    BottomList.Clear()
                    For i = 0 To SelectedLayer.BottomPoints.Count - 1
                        BottomList.Add(SelectedLayer.BottomPoints(i))
                    Next

                    ' The layer's own point lists are emptied while it is being edited. Until
                    ' ApplyChanges runs, the layer has fewer than two points and Refresh draws it
                    ' only through the working-list markers.
                    SelectedLayer.TopPoints.Clear()
                    SelectedLayer.BottomPoints.Clear()

                    EditFunction = "Add"
                    EditMode = "TopSlice"
                    Dim mainForm As MainWindow = Application.Current.MainWindow
                    mainForm.rb_SectionEditor_TopSlice.IsChecked = True
                    mainForm.rb_SectionEditor_NewPoint.IsChecked = True

                    Refresh()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub DeleteLayer()
        ' Removes the layer chosen in the dialog from the scheme and redraws.
        Try
            Dim Dialog As New Win_SelectLayer

            Dialog.myList.ItemsSource = Scheme.SectionSegments

            Dialog.ShowDialog()

            If Dialog.isApply Then
                ' The selection and working lists are reset first so no markers or later
                ' ApplyChanges call refer to a removed layer.
                SelectedLayer = New SchemeSegment
                TopList.Clear()
                BottomList.Clear()

                Scheme.SectionSegments.Remove(Dialog.myList.SelectedItem)
                Refresh()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SectionCanvas_Drop(sender As Object, e As DragEventArgs)

    End Sub

    '################################################################
    '############## EDITOR MOUSE EVENT FUNCTIONS  ######################
    '################################################################

    Dim PosiPoint As Image
    ''' <summary>
    ''' Last mouse position on SectionCanvas in pixels, reused by the handlers and cleared by
    ''' ApplyChanges.
    ''' </summary>
    Dim Position As System.Windows.Point

    ''' <summary>
    ''' Working points of the layer being edited, as fractions of the canvas size. They are filled
    ''' by SelectLayer and the mouse handlers and written back in ApplyChanges.
    ''' </summary>
    Dim TopList As New List(Of System.Windows.Point)
    Dim BottomList As New List(Of System.Windows.Point)

    Private Sub SectionCanvas_MouseDown(sender As Object, e As Input.MouseButtonEventArgs) Handles SectionCanvas.MouseDown
        ' In Move or Delete mode, records which marker was pressed, but only if it is a
        ' working-point marker. Reference vertices and other elements leave PosiPoint empty, so
        ' the later handlers do nothing.
        Try
            If EditFunction = "Move" Or EditFunction = "Delete" Then
                PosiPoint = TryCast(e.Source, Windows.Controls.Image)
                If Not IsNothing(PosiPoint) Then
                    ' Reference vertices carry an empty Tag, so they fail this test and cannot be
                    ' dragged or deleted.
                    If PosiPoint.Tag <> "Current Top" And PosiPoint.Tag <> "Current Bottom" Then
                        PosiPoint = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SectionCanvas_MouseMove(sender As Object, e As Input.MouseEventArgs) Handles SectionCanvas.MouseMove
        Try
            ' While a marker is held in Move mode, it follows the cursor with the same 5 and 4 px
            ' offsets used when drawing. Only the image moves here; the lists are rebuilt on
            ' release.
            If EditFunction = "Move" Then
                If Not IsNothing(PosiPoint) Then
                    Position = e.GetPosition(SectionCanvas)
                    Canvas.SetLeft(PosiPoint, CType(Position.X - 5, Double))
                    Canvas.SetTop(PosiPoint, CType(Position.Y - 4, Double))
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SectionCanvas_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles SectionCanvas.MouseUp
        ' Completes the action for the current EditFunction when the mouse button is released on
        ' the section canvas.
        Try
            If EditFunction = "Add" Then
                'add new point
                ' Add point
                Dim TmpPoint As New Windows.Controls.Image 'body na vkladanie
                TmpPoint.Cursor = Cursors.Hand
                ' The slice mode picks the marker image and Tag. Without a slice mode, the click
                ' is refused and nothing is added.
                If EditMode = "TopSlice" Then
                    TmpPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Top_Point.png"))
                    TmpPoint.Tag = "Current Top"
                ElseIf EditMode = "BottomSlice" Then
                    TmpPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Bottom_Point.png"))
                    TmpPoint.Tag = "Current Bottom"
                Else
                    MessageBox.Show("Define top or bottom slice.", "Error", MessageBoxButton.OK)
                    Exit Sub
                End If

                SectionCanvas.Children.Add(TmpPoint)
                Position = e.GetPosition(SectionCanvas)
                Canvas.SetLeft(TmpPoint, CType(Position.X - 5, Double))
                Canvas.SetTop(TmpPoint, CType(Position.Y - 4, Double))

                ' The click is stored as a fraction of the canvas size. For example, a click at
                ' (200, 100) on an 800 × 400 canvas becomes (0.25, 0.25).
                Dim pos As New System.Windows.Point(Position.X / SectionCanvas.ActualWidth, Position.Y / SectionCanvas.ActualHeight)

                If EditMode = "TopSlice" Then TopList.Add(pos)
                If EditMode = "BottomSlice" Then BottomList.Add(pos)
            ElseIf EditFunction = "Move" Then
                'move point
                If Not IsNothing(PosiPoint) Then ' Last Set Point 
                    ' Rather than updating one entry, both lists are rebuilt from every tagged
                    ' marker on the canvas. The order follows the canvas children, and
                    ' ApplyChanges sorts by X later anyway.
                    TopList.Clear()
                    BottomList.Clear()

                    For i = 0 To SectionCanvas.Children.Count - 1
                        Dim Tmp_Image As Windows.Controls.Image = TryCast(SectionCanvas.Children(i), Windows.Controls.Image)
                        If Not IsNothing(Tmp_Image) Then
                            If Tmp_Image.Tag = "Current Top" Then
                                ' The 5 and 4 px drawing offsets are added back before dividing. A
                                ' marker at Left 195 and Top 96 on 800 × 400 gives (0.25, 0.25).
                                TopList.Add(New System.Windows.Point((Canvas.GetLeft(SectionCanvas.Children(i)) + 5) / SectionCanvas.ActualWidth, (Canvas.GetTop(SectionCanvas.Children(i)) + 4) / SectionCanvas.ActualHeight))
                            ElseIf Tmp_Image.Tag = "Current Bottom" Then
                                BottomList.Add(New System.Windows.Point((Canvas.GetLeft(SectionCanvas.Children(i)) + 5) / SectionCanvas.ActualWidth, (Canvas.GetTop(SectionCanvas.Children(i)) + 4) / SectionCanvas.ActualHeight))
                            End If
                        End If
                    Next
                End If
                ' Releasing always ends the drag, whether or not a marker was held.
                PosiPoint = Nothing
            ElseIf EditFunction = "Delete" Then
                'delete point
                If Not IsNothing(PosiPoint) Then
                    ' The marker is removed from the canvas first, so the rebuild below no longer
                    ' finds it and the point drops out of its list.
                    SectionCanvas.Children.Remove(PosiPoint)

                    TopList.Clear()
                    BottomList.Clear()

                    For i = 0 To SectionCanvas.Children.Count - 1
                        Dim Tmp_Image As Windows.Controls.Image = TryCast(SectionCanvas.Children(i), Windows.Controls.Image)
                        If Not IsNothing(Tmp_Image) Then
                            If Tmp_Image.Tag = "Current Top" Then
                                TopList.Add(New System.Windows.Point((Canvas.GetLeft(SectionCanvas.Children(i)) + 5) / SectionCanvas.ActualWidth, (Canvas.GetTop(SectionCanvas.Children(i)) + 4) / SectionCanvas.ActualHeight))
                            ElseIf Tmp_Image.Tag = "Current Bottom" Then
                                BottomList.Add(New System.Windows.Point((Canvas.GetLeft(SectionCanvas.Children(i)) + 5) / SectionCanvas.ActualWidth, (Canvas.GetTop(SectionCanvas.Children(i)) + 4) / SectionCanvas.ActualHeight))
                            End If
                        End If
                    Next
                End If
                PosiPoint = Nothing
            ElseIf EditFunction = "Position" Then
                ' Position mode opens a dialog with the clicked marker's coordinates in section
                ' units (distance and altitude) so a point can be typed in exactly. Clicks that do
                ' not land on an image do nothing.
                PosiPoint = TryCast(e.Source, Windows.Controls.Image)
                Dim TmpPointWin As New Win_PointPosition
                ' The dialog is given the valid ranges: 0 to the well distance horizontally, and
                ' WellBottom to WellTop vertically.
                TmpPointWin.MinX = 0
                TmpPointWin.MaxX = DistanceAxis.AbsoluteMaximum
                TmpPointWin.MinY = WellBottom
                TmpPointWin.MaxY = WellTop

                If Not IsNothing(PosiPoint) Then
                    ' A reference vertex of another layer can only be used as the start for a new
                    ' point; it is never moved itself.
                    If PosiPoint.Tag <> "Current Top" And PosiPoint.Tag <> "Current Bottom" Then
                        Position.X = Canvas.GetLeft(PosiPoint) + 4
                        Position.Y = Canvas.GetTop(PosiPoint) + 4

                        ' Pixels are converted to section units. With a canvas 500 px high, Y 250,
                        ' WellTop 300 and WellBottom 130, the altitude is 300 − 0.5 × 170 = 215.
                        ' With a canvas 800 px wide, X 400 and distance 500, the distance is 250.
                        TmpPointWin.txt_X.Text = Position.X / SectionCanvas.ActualWidth * DistanceAxis.AbsoluteMaximum
                        TmpPointWin.txt_Y.Text = WellTop - Position.Y / SectionCanvas.ActualHeight * (WellTop - WellBottom)

                        ' Button1 is enabled only for reference vertices and disabled for working
                        ' points, so the dialog offers different actions in the two cases.
                        TmpPointWin.Button1.IsEnabled = True
                        TmpPointWin.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen

                        TmpPointWin.ShowDialog()


                        ' The new point goes into the current slice, built the same way as a
                        ' clicked point in Add mode.
                        If TmpPointWin.mode = "Add New" Then
                            Dim TmpPoint As New Windows.Controls.Image 'body na vkladanie
                            TmpPoint.Cursor = Cursors.Hand
                            If EditMode = "TopSlice" Then
                                TmpPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Top_Point.png"))
                                TmpPoint.Tag = "Current Top"
                            ElseIf EditMode = "BottomSlice" Then
                                TmpPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Bottom_Point.png"))
                                TmpPoint.Tag = "Current Bottom"
                            Else
                                MessageBox.Show("Define top or bottom slice.", "Error", MessageBoxButton.OK)
                                Exit Sub
                            End If

                            SectionCanvas.Children.Add(TmpPoint)
                            ' The typed text is used directly as a number in these expressions, so
                            ' non-numeric input throws and the Catch reports it. Altitude 215 maps
                            ' back to 500 − (215 − 130) / 170 × 500 = 250 px before the 4 px
                            ' offset.
                            Canvas.SetLeft(TmpPoint, CType(TmpPointWin.txt_X.Text / DistanceAxis.AbsoluteMaximum * SectionCanvas.ActualWidth - 5, Double))
                            Canvas.SetTop(TmpPoint, CType(SectionCanvas.ActualHeight - (TmpPointWin.txt_Y.Text - WellBottom) / (WellTop - WellBottom) * SectionCanvas.ActualHeight - 4, Double))

                            ' The stored fraction is read back from the placed marker, adding the
                            ' offsets again, so it matches what the Move and Delete rebuilds would
                            ' compute.
                            Dim pos As New System.Windows.Point((Canvas.GetLeft(TmpPoint) + 5) / SectionCanvas.ActualWidth, (Canvas.GetTop(TmpPoint) + 4) / SectionCanvas.ActualHeight)
                            If EditMode = "TopSlice" Then
                                TopList.Add(pos)
                            ElseIf EditMode = "BottomSlice" Then
                                BottomList.Add(pos)
                            End If
                        End If
                    Else
                        ' A working-point marker can be moved to typed coordinates or used to add
                        ' another point.
                        Position.X = Canvas.GetLeft(PosiPoint) + 5
                        Position.Y = Canvas.GetTop(PosiPoint) + 4

                        TmpPointWin.txt_X.Text = Position.X / SectionCanvas.ActualWidth * DistanceAxis.AbsoluteMaximum
                        TmpPointWin.txt_Y.Text = WellTop - Position.Y / SectionCanvas.ActualHeight * (WellTop - WellBottom)
                        TmpPointWin.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
                        TmpPointWin.Button1.IsEnabled = False

                        TmpPointWin.ShowDialog()
                        ' The marker is moved to the typed position, and then both lists are
                        ' rebuilt from all tagged markers, as after a drag.
                        If TmpPointWin.mode = "Move" Then
                            Canvas.SetLeft(PosiPoint, CType(TmpPointWin.txt_X.Text / DistanceAxis.AbsoluteMaximum * SectionCanvas.ActualWidth - 5, Double))
                            Canvas.SetTop(PosiPoint, CType(SectionCanvas.ActualHeight - (TmpPointWin.txt_Y.Text - WellBottom) / (WellTop - WellBottom) * SectionCanvas.ActualHeight - 4, Double))

                            TopList.Clear()
                            BottomList.Clear()

                            For i = 0 To SectionCanvas.Children.Count - 1
                                Dim Tmp_Image As Windows.Controls.Image = TryCast(SectionCanvas.Children(i), Windows.Controls.Image)
                                If Not IsNothing(Tmp_Image) Then
                                    If Tmp_Image.Tag = "Current Top" Then
                                        TopList.Add(New System.Windows.Point((Canvas.GetLeft(SectionCanvas.Children(i)) + 5) / SectionCanvas.ActualWidth, (Canvas.GetTop(SectionCanvas.Children(i)) + 4) / SectionCanvas.ActualHeight))
                                    ElseIf Tmp_Image.Tag = "Current Bottom" Then
                                        BottomList.Add(New System.Windows.Point((Canvas.GetLeft(SectionCanvas.Children(i)) + 5) / SectionCanvas.ActualWidth, (Canvas.GetTop(SectionCanvas.Children(i)) + 4) / SectionCanvas.ActualHeight))
                                    End If
                                End If
                            Next

                        ElseIf TmpPointWin.mode = "Add New" Then

                            ' Adds a further point at the typed coordinates in the current slice,
                            ' leaving the clicked marker where it is.
                            Dim TmpPoint As New Windows.Controls.Image 'body na vkladanie
                            TmpPoint.Cursor = Cursors.Hand
                            If EditMode = "TopSlice" Then
                                TmpPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Top_Point.png"))
                                TmpPoint.Tag = "Current Top"
                            ElseIf EditMode = "BottomSlice" Then
                                TmpPoint.Source = New BitmapImage(New Uri("pack://application:,,,/Images/Section/Bottom_Point.png"))
                                TmpPoint.Tag = "Current Bottom"
                            Else
                                MessageBox.Show("Define top or bottom slice.", "Error", MessageBoxButton.OK)
                                Exit Sub
                            End If

                            SectionCanvas.Children.Add(TmpPoint)
                            Canvas.SetLeft(TmpPoint, CType(TmpPointWin.txt_X.Text / DistanceAxis.AbsoluteMaximum * SectionCanvas.ActualWidth - 5, Double))
                            Canvas.SetTop(TmpPoint, CType(SectionCanvas.ActualHeight - (TmpPointWin.txt_Y.Text - WellBottom) / (WellTop - WellBottom) * SectionCanvas.ActualHeight - 4, Double))

                            Dim pos As New System.Windows.Point((Canvas.GetLeft(TmpPoint) + 5) / SectionCanvas.ActualWidth, (Canvas.GetTop(TmpPoint) + 4) / SectionCanvas.ActualHeight)
                            If EditMode = "TopSlice" Then
                                TopList.Add(pos)
                            ElseIf EditMode = "BottomSlice" Then
                                BottomList.Add(pos)
                            End If
                        End If
                    End If
                End If
                ' Clears the marker reference so a later release without a new press acts on
                ' nothing.
                PosiPoint = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    '################################################################
    '############## SAVE FUNCTIONS  ###################################
    '################################################################
    Public Sub ApplyChanges()
        ' Writes the working lists back into the selected layer, ends editing and redraws in the
        ' plain view.
        Try
            ' Set before the write-back so the final Refresh draws the plain, full-opacity view.
            EditFunction = "None"
            If Not IsNothing(SelectedLayer) Then
                If Not IsNothing(TopList) Or Not IsNothing(BottomList) Then
                    'sort and export points
                    Dim tmp_TopList As New List(Of System.Windows.Point)
                    ' Top points are sorted by ascending X and bottom points by descending X. For
                    ' example, top X values 0.6, 0.1, 0.9 become 0.1, 0.6, 0.9, and bottom values
                    ' 0.2, 0.8 become 0.8, 0.2, which gives one continuous polygon outline.
                    tmp_TopList = (From pnt In TopList Order By pnt.X Ascending Select pnt).ToList
                    Dim tmp_BottomList As New List(Of System.Windows.Point)
                    tmp_BottomList = (From pnt In BottomList Order By pnt.X Descending Select pnt).ToList

                    ' The layer's lists are replaced entirely, so points entered in any order end
                    ' up stored only in sorted order.
                    SelectedLayer.TopPoints.Clear()
                    SelectedLayer.BottomPoints.Clear()

                    For i = 0 To tmp_TopList.Count - 1
                        SelectedLayer.TopPoints.Add(tmp_TopList(i))
                    Next

                    For i = 0 To tmp_BottomList.Count - 1
                        SelectedLayer.BottomPoints.Add(tmp_BottomList(i))
                    Next

                    ' After the write-back no layer is selected and all editing state is cleared,
                    ' so the next edit must start from AddNewLayer or SelectLayer.
                    SelectedLayer = Nothing
                    TopList.Clear()
                    BottomList.Clear()
                    PosiPoint = Nothing
                    ' Assigning Nothing to a Double field sets it to 0.
                    Position.X = Nothing
                    Position.Y = Nothing

                    Refresh()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    '################################################################
    '############## HEATMAP FUNCTIONS  ################################
    '################################################################
    Public Sub CreateHeatMap()
        ' Opens the heat-map dialog with numeric point data from both wells and the section's
        ' geometry, and stores the rendered image on the scheme if the user applies it.
        Try
            Dim NewHeatMap As New Win_2DHeatMap
            'ziskaj zoznamy ktore sa budu pouzivat
            Dim CurrentPointsFrom As New List(Of PointData_Group)

            'PointFrom
            For i = 0 To My.Application.PointData_List.Count - 1
                ' Point data groups are matched to each well by WellID. The To well's groups are
                ' collected the same way below.
                If My.Application.PointData_List(i).WellID = Scheme.FromWellID Then
                    CurrentPointsFrom.Add(My.Application.PointData_List(i))
                End If
            Next

            Dim CurrentPointsTo As New List(Of PointData_Group)
            For i = 0 To My.Application.PointData_List.Count - 1
                If My.Application.PointData_List(i).WellID = Scheme.ToWellID Then
                    CurrentPointsTo.Add(My.Application.PointData_List(i))
                End If
            Next

            ' Both wells must have at least one point data group; otherwise a message is shown and
            ' no dialog opens.
            If CurrentPointsFrom.Count > 0 And CurrentPointsTo.Count > 0 Then
                NewHeatMap.StartWellData.ItemsSource = CurrentPointsFrom
                NewHeatMap.EndWellData.ItemsSource = CurrentPointsTo

                NewHeatMap.StartWellData.SelectedIndex = 0
                NewHeatMap.EndWellData.SelectedIndex = 0

                NewHeatMap.NacitajPaletu()

                ' The grid size comes from the axis spans: with limits 130 to 300 and a distance
                ' of 500, the dialog gets 170 rows and 500 columns.
                NewHeatMap.RowNr = AltitudeAxis.AbsoluteMaximum - AltitudeAxis.AbsoluteMinimum
                NewHeatMap.ColNr = DistanceAxis.AbsoluteMaximum
                NewHeatMap.txt_PalleteMin.Text = My.Application.HeatMapColorMin
                NewHeatMap.txt_PalleteMax.Text = My.Application.HeatMapColorMax

                ' The distance and altitude ranges are those of the section axes, so the image
                ' covers the same area as SectionCanvas.
                NewHeatMap.distanceMin = 0
                NewHeatMap.distanceMax = DistanceAxis.Maximum

                NewHeatMap.altitudeMin = AltitudeAxis.Minimum
                NewHeatMap.altitudeMax = AltitudeAxis.Maximum

                ' Each well's head and foot altitude are passed as Z and Z − Depth, the same
                ' values used for the section bounds.
                NewHeatMap.FirstTop = WellFrom.Z
                NewHeatMap.EndTop = WellTo.Z
                NewHeatMap.FirstBottom = WellFrom.Z - WellFrom.Depth
                NewHeatMap.EndBottom = WellTo.Z - WellTo.Depth
                NewHeatMap.Scheme = Me.Scheme

                NewHeatMap.ShowDialog()

                ' The dialog's bitmap is saved as BMP into memory and stored on the scheme as
                ' Base64. Refresh decodes it into Img_HeatMap.
                If NewHeatMap.IsApply Then
                    Dim MemStream As New MemoryStream()
                    NewHeatMap.BT.Save(MemStream, System.Drawing.Imaging.ImageFormat.Bmp)
                    Dim MemStreamArray As Byte() = MemStream.ToArray()
                    Dim b64 As String = Convert.ToBase64String(MemStreamArray)

                    Scheme.HeatMapImage = b64

                    Refresh()

                    ' The palette limits typed in the dialog become the application-wide defaults
                    ' for the next heat map. Text that does not parse sets the value to 0.
                    Decimal.TryParse(NewHeatMap.txt_PalleteMin.Text, My.Application.HeatMapColorMin)
                    Decimal.TryParse(NewHeatMap.txt_PalleteMax.Text, My.Application.HeatMapColorMax)
                End If
            Else
                ' Reached when either well lacks point data; no image is created or changed.
                MessageBox.Show("Missing numerical poin data set for selected well.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub ClearHeatMap()
        ' Clears both the stored Base64 image and the displayed one, so later Refresh calls do not
        ' bring the heat map back.
        Scheme.HeatMapImage = ""
        Img_HeatMap.Source = Nothing
    End Sub
End Class
