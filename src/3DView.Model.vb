Imports System.Windows.Media.Media3D
Imports HelixToolkit.Wpf

Partial Public Class _3DView

#Region "3D Model"
    ''' <summary>
    ''' Recoloured hatch patterns, keyed by colours, style and file, so each pattern is built once
    ''' and shared by every well and section that uses it.
    ''' </summary>
    Private HatchImages As New Dictionary(Of String, ImageSource)

    ''' <summary>
    ''' Rebuilds my3D's model from the window's state: the wells with their labels, the sections,
    ''' the images, points, lines, polygons and grids, the 2D elements and the axis grid. Every Z is
    ''' multiplied by VerticalScalingFactor, and X and Y stay in the wells' own coordinates.
    ''' </summary>
    Public Sub RedrawModel()
        ' The cursor goes back to Arrow after the Try block ends, so it is restored both after a
        ' finished redraw and after a reported error.
        Me.Cursor = System.Windows.Input.Cursors.Wait
        Try
            ' Only Z values are multiplied by this factor; X and Y stay as stored. For example, a
            ' well head at Z 250 with a factor of 2 is drawn at 500.
            Dim vs As Double = VerticalScalingFactor
            ' Solid parts go here. They are joined at the end with the axis grid and then the
            ' transparent parts, in that order.
            Dim model As New Model3DGroup
            ' Images, sections, labels and open grids are see-through, so they are added after
            ' everything solid.
            Dim transparentParts As New Model3DGroup

            ' FirstLoad is cleared only after a redraw completes, so a redraw that fails keeps
            ' resetting the 2D element width on the next attempt.
            If FirstLoad = True Then
                ' A 2D element starts five well widths wide.
                Well2DWidth = WellWidth * 5
            End If

            '#### WELLS ####
            For Each w In Wells3DDefinition
                ' Neither the column nor the label is drawn for a hidden well. Its 2D elements are
                ' checked separately further down.
                If w.IsVisibile = False Then Continue For

                ' The head elevation is scaled once here. The plain column and the label both use
                ' it.
                Dim zTop As Double = w.Z * vs
                ' Only the exact text "Geology" selects hatched layers. Every other mode draws one
                ' plain column.
                If w.VisualMode = "Geology" Then
                    ' The well's own scheme, else the first scheme of the well, as the sections do.
                    Dim geoGroup As String = w.GeologyID
                    If geoGroup = "" Then
                        ' This is a linear scan that stops at the first scheme whose WellID
                        ' matches.
                        For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                            If My.Application.GeologicalSchemes_List(i).WellID = w.WellID Then
                                geoGroup = My.Application.GeologicalSchemes_List(i).ID
                                Exit For
                            End If
                        Next
                    End If

                    ' The loop covers every scheme item and filters by GroupID. If no scheme was
                    ' found, geoGroup stays "" and every layer is skipped, so a Geology well with
                    ' no scheme draws no column at all.
                    For Each layer In My.Application.GeologicalSchemes_Items
                        If geoGroup = "" OrElse layer.GroupID <> geoGroup Then Continue For

                        ' With layer thickness on, each layer takes the width and visibility set for
                        ' its GeoID.
                        Dim layerWidth As Double = w.WellWidth
                        ' Only the first thickness entry with the layer's GeoID is used. A layer
                        ' with no entry keeps the well's own width.
                        If UseLayerThickness = True Then
                            Dim thickness = Wells3DLayerThickness.Find(Function(t) t.GeoID = layer.GeoID)
                            If Not IsNothing(thickness) Then
                                ' A hidden layer leaves a gap in the column, and the layers below
                                ' it keep their places.
                                If thickness.IsVisible = False Then Continue For
                                layerWidth = thickness.LayerWidth
                            End If
                        End If

                        Dim mesh As New MeshGeometry3D
                        ' _From and _To are depths below the head. For example, with Z 300, _From
                        ' 10, _To 25 and a factor of 2, the layer runs from 580 down to 550.
                        AddColumn(mesh, w.X, w.Y, layerWidth / 2, (w.Z - layer._From) * vs, (w.Z - layer._To) * vs, 16)
                        ' HatchBrush caches each recoloured pattern, so wells that repeat a layer
                        ' style reuse one image.
                        model.Children.Add(New GeometryModel3D(mesh, New DiffuseMaterial(HatchBrush(layer.ForegroundColor, layer.BackgroundColor, layer.HatchStyle, layer.HatchFile, layer.HatchRotation))))
                    Next
                Else
                    ' WellsColor is the shared default. Only "Custom Color" swaps in the well's
                    ' own colour.
                    Dim wellColor As Color = WellsColor
                    If w.VisualMode = "Custom Color" Then wellColor = w.CustomColor

                    Dim mesh As New MeshGeometry3D
                    ' The bottom is the head minus Depth. For example, Z 300 and Depth 120 at a
                    ' factor of 1 give a column from 300 down to 180.
                    AddColumn(mesh, w.X, w.Y, w.WellWidth / 2, zTop, (w.Z - w.Depth) * vs, 16)
                    model.Children.Add(New GeometryModel3D(mesh, New DiffuseMaterial(New SolidColorBrush(wellColor))))
                End If

                ' The label text is turned into a bitmap and drawn on a flat quad. The quad does
                ' not turn to face the camera.
                If w.IsLabel = True Then
                    ' The label stands upright above the well head. One pixel of its text is one
                    ' model unit.
                    Dim label As New Border
                    label.Background = New SolidColorBrush(WellsLabel_BackColor)
                    label.Padding = New Thickness(2)
                    Dim labelText As New TextBlock
                    labelText.Text = w.WellName
                    labelText.FontSize = WellsLabel_FontSize
                    labelText.Foreground = New SolidColorBrush(WellsLabel_FontColor)
                    label.Child = labelText
                    ' RenderBrush lays the label out, so it must run before ActualWidth and
                    ' ActualHeight are read below, which stay zero until then.
                    Dim labelBrush As Brush = RenderBrush(label)

                    ' The quad is centred on the well's X. Its size in model units equals the
                    ' label's size in pixels.
                    Dim half As Double = label.ActualWidth / 2
                    ' The label's lower edge sits half a well width above the head.
                    Dim zLabel As Double = zTop + w.WellWidth / 2
                    Dim mesh As New MeshGeometry3D
                    AddQuad(mesh, New Point3D(w.X - half, w.Y, zLabel + label.ActualHeight), New Point3D(w.X + half, w.Y, zLabel + label.ActualHeight),
                            New Point3D(w.X + half, w.Y, zLabel), New Point3D(w.X - half, w.Y, zLabel))
                    ' Because the quad has two sides, the label can be seen from either side of
                    ' the plane.
                    transparentParts.Children.Add(TwoSided(mesh, labelBrush))
                End If
            Next

            '#### SECTIONS ####
            For Each sd In Sections3DDefinition
                ' A section is drawn only if it is visible and shows at least one of its two
                ' contents, geology or heat map.
                If sd.IsVisible = False Or (sd.IsGeology = False And sd.IsHeatMap = False) Then Continue For

                ' Both end wells must exist in Wells3DDefinition. If either is missing, the
                ' section is skipped.
                Dim wFrom = Wells3DDefinition.Find(Function(x) x.WellID = sd.Section.FromWellID)
                Dim wTo = Wells3DDefinition.Find(Function(x) x.WellID = sd.Section.ToWellID)
                If IsNothing(wFrom) Or IsNothing(wTo) Then Continue For

                ' The same frame as the section editor: from the higher well head down to the
                ' bottom of the deeper well, with points stored as fractions of it.
                Dim secTop As Double = Math.Max(wFrom.Z, wTo.Z)
                ' The bottom comes from the well with the larger Depth. For example, a From well
                ' at Z 300 with Depth 120 and a To well at Z 290 with Depth 80 give a top of 300
                ' and a bottom of 180.
                Dim secBottom As Double
                If wFrom.Depth > wTo.Depth Then
                    secBottom = wFrom.Z - wFrom.Depth
                Else
                    secBottom = wTo.Z - wTo.Depth
                End If
                ' The length is the horizontal distance between the wells. Only the height is
                ' scaled, so the picture's units match the quad's units.
                Dim secLength As Double = Math.Sqrt((wTo.X - wFrom.X) ^ 2 + (wTo.Y - wFrom.Y) ^ 2)
                Dim secHeight As Double = (secTop - secBottom) * vs
                ' Two wells at the same X, Y, or a section with no height, would give a zero-sized
                ' picture, so such sections are skipped.
                If secLength <= 0 Or secHeight <= 0 Then Continue For

                ' The DrawingBrush stretches the drawing's bounds over the quad. Without the
                ' transparent frame, the bounds would shrink to the drawn layers and shift them on
                ' the quad.
                Dim picture As New DrawingGroup
                ' An empty frame fixes the picture's size to the whole section.
                picture.Children.Add(New GeometryDrawing(Brushes.Transparent, Nothing, New RectangleGeometry(New Rect(0, 0, secLength, secHeight))))

                ' An empty string means no heat map. Invalid Base64 throws, and the Catch then
                ' aborts the whole redraw.
                If sd.IsHeatMap = True And sd.Section.HeatMapImage <> "" Then
                    ' HeatMapImage holds Base64 BMP bytes, as the section editor writes them.
                    Dim heatMap As BitmapFrame = BitmapFrame.Create(New IO.MemoryStream(Convert.FromBase64String(sd.Section.HeatMapImage)), BitmapCreateOptions.None, BitmapCacheOption.OnLoad)
                    picture.Children.Add(New ImageDrawing(heatMap, New Rect(0, 0, secLength, secHeight)))
                End If

                If sd.IsGeology = True Then
                    Dim layers As New DrawingGroup
                    layers.Opacity = sd.GeologyOpacity
                    For Each seg In sd.Section.SectionSegments
                        ' A segment needs at least two top points and two bottom points. Otherwise
                        ' it is not drawn.
                        If seg.TopPoints.Count > 1 And seg.BottomPoints.Count > 1 Then
                            Dim outline As New PathFigure
                            outline.IsClosed = True
                            ' Points are stored as fractions of the section, with Y growing
                            ' downward from the top. For example, (0.5, 0.25) in a 400 by 100
                            ' section becomes (200, 25).
                            outline.StartPoint = New Point(seg.TopPoints(0).X * secLength, seg.TopPoints(0).Y * secHeight)
                            For j = 1 To seg.TopPoints.Count - 1
                                outline.Segments.Add(New LineSegment(New Point(seg.TopPoints(j).X * secLength, seg.TopPoints(j).Y * secHeight), True))
                            Next
                            ' Bottom points are added after the top points in stored order, and
                            ' IsClosed joins the last one back to the first top point. For the
                            ' outline to stay simple, the bottom points must run in the opposite
                            ' direction to the top points.
                            For j = 0 To seg.BottomPoints.Count - 1
                                outline.Segments.Add(New LineSegment(New Point(seg.BottomPoints(j).X * secLength, seg.BottomPoints(j).Y * secHeight), True))
                            Next
                            Dim outlineGeometry As New PathGeometry
                            outlineGeometry.Figures.Add(outline)
                            ' The pen is Nothing, so each layer is filled with its hatch and has
                            ' no outline.
                            layers.Children.Add(New GeometryDrawing(HatchBrush(seg.HatchForeground, seg.HatchBackground, seg.HatchImage, seg.HatchFile, seg.HatchRotation), Nothing, outlineGeometry))
                        End If
                    Next
                    ' The layers are added after the heat map, so they cover it. GeologyOpacity
                    ' applies to the layers only.
                    picture.Children.Add(layers)
                End If

                ' The brush Opacity multiplies with GeologyOpacity, so a layer set to 0.5 in a
                ' section set to 0.5 shows at 0.25.
                Dim sectionBrush As New DrawingBrush(picture)
                sectionBrush.Opacity = sd.Opacity
                Dim mesh As New MeshGeometry3D
                ' The texture's left edge is on the From well and its top on secTop, which matches
                ' how the fractional points were laid out.
                AddQuad(mesh, New Point3D(wFrom.X, wFrom.Y, secTop * vs), New Point3D(wTo.X, wTo.Y, secTop * vs),
                        New Point3D(wTo.X, wTo.Y, secBottom * vs), New Point3D(wFrom.X, wFrom.Y, secBottom * vs))
                transparentParts.Children.Add(TwoSided(mesh, sectionBrush))
            Next

            '#### IMAGES ####
            For Each im In Images3DDefinition
                ' A missing file is skipped without a message, so a moved image simply disappears
                ' from the view.
                Dim imageFile As String = IO.Path.Combine(im.Dir, im.FileName)
                If im.IsVisible = False Or IO.File.Exists(imageFile) = False Then Continue For

                Dim picture As New BitmapImage
                picture.BeginInit()
                ' OnLoad reads the whole file at EndInit, so the file is not held open afterwards.
                picture.CacheOption = BitmapCacheOption.OnLoad
                picture.UriSource = New Uri(imageFile)
                picture.EndInit()

                ' The image lies flat at its Z, its top left corner at TopLeft.
                Dim z As Double = im.Z * vs
                Dim mesh As New MeshGeometry3D
                ' The corners run TopLeft, then top right, BottomRight, then bottom left. The
                ' image's top edge therefore lies along TopLeft.Y.
                AddQuad(mesh, New Point3D(im.TopLeft.X, im.TopLeft.Y, z), New Point3D(im.BottomRight.X, im.TopLeft.Y, z),
                        New Point3D(im.BottomRight.X, im.BottomRight.Y, z), New Point3D(im.TopLeft.X, im.BottomRight.Y, z))
                Dim imageBrush As New ImageBrush(picture)
                ' The image's Opacity is applied through the brush, which is why the image goes
                ' among the transparent parts.
                imageBrush.Opacity = im.Opacity
                transparentParts.Children.Add(TwoSided(mesh, imageBrush))
            Next

            '#### POINTS ####
            For Each pl In Points3DDefinition
                ' An empty layer is skipped. Min and Max below would throw on an empty list.
                If pl.IsVisible = False Or pl.Points.Count = 0 Then Continue For

                ' The palette runs from the layer's lowest to its highest point.
                Dim zMin As Double = pl.Points.Min(Function(p) p.Z)
                Dim zMax As Double = pl.Points.Max(Function(p) p.Z)
                Dim mesh As New MeshGeometry3D
                For Each p In pl.Points
                    Dim first As Integer = mesh.Positions.Count
                    ' A 4-sided column gives each point a small box, PointSize wide and centred on
                    ' its scaled Z.
                    AddColumn(mesh, p.X, p.Y, pl.PointSize / 2, p.Z * vs + pl.PointSize / 2, p.Z * vs - pl.PointSize / 2, 4)
                    ' This overwrites every texture coordinate the box just received, caps
                    ' included, with one palette position, so each box has a single colour. For
                    ' example, with Z from 10 to 30, a point at 15 takes palette position 0.25.
                    For i = first To mesh.Positions.Count - 1
                        mesh.TextureCoordinates(i) = New Point(PaletteValue(p.Z, zMin, zMax), 0)
                    Next
                Next
                ' The brush ignores the second texture coordinate. Setting it to 0 is enough.
                model.Children.Add(TwoSided(mesh, PaletteBrush(pl.ColorPalete, 0)))
            Next

            '#### LINES ####
            For Each ll In Lines3DDefinition
                ' Points from all lines are flattened to find one Z range for the whole layer. An
                ' empty layer is skipped before Min is called.
                Dim allPoints = ll.Lines.SelectMany(Function(l) l.m_3DPt).ToList
                If ll.IsVisible = False Or allPoints.Count = 0 Then Continue For

                Dim zMin As Double = allPoints.Min(Function(p) p.Z)
                Dim zMax As Double = allPoints.Max(Function(p) p.Z)
                Dim mesh As New MeshGeometry3D
                For Each line In ll.Lines
                    ' Tubes join consecutive points, so a line with only one point draws nothing.
                    For i = 1 To line.m_3DPt.Count - 1
                        Dim p1 As Point3D = line.m_3DPt(i - 1)
                        Dim p2 As Point3D = line.m_3DPt(i)
                        ' Each end of a tube gets its own palette position, so the colour blends
                        ' along a segment that changes height.
                        AddTube(mesh, New Point3D(p1.X, p1.Y, p1.Z * vs), New Point3D(p2.X, p2.Y, p2.Z * vs), ll.LineWidth, PaletteValue(p1.Z, zMin, zMax), PaletteValue(p2.Z, zMin, zMax))
                    Next
                Next
                model.Children.Add(TwoSided(mesh, PaletteBrush(ll.ColorPalete, 0)))
            Next

            '#### POLYGONS ####
            For Each pg In Polygons3DDefinition
                If pg.IsVisible = False Then Continue For

                Dim mesh As New MeshGeometry3D
                For Each poly In pg.Points
                    ' Each polygon stands as a prism from its Base up by its Height.
                    Dim n As Integer = poly.m_3DPt.Count
                    Dim zBase As Double = poly.Base * vs
                    Dim zRoof As Double = (poly.Base + poly.Height) * vs
                    For i = 0 To n - 1
                        Dim a As Point3D = poly.m_3DPt(i)
                        ' Mod wraps the last wall back to the first point. For example, with n 4
                        ' and i 3, c is point 0.
                        Dim c As Point3D = poly.m_3DPt((i + 1) Mod n)
                        AddQuad(mesh, New Point3D(a.X, a.Y, zRoof), New Point3D(c.X, c.Y, zRoof), New Point3D(c.X, c.Y, zBase), New Point3D(a.X, a.Y, zBase))
                    Next
                    ' The roof and floor are fanned from point 0, which matches the outline when
                    ' the polygon is convex. With n 4 there are two triangles per cap. If n is
                    ' less than 3, no caps are drawn.
                    For i = 1 To n - 2
                        AddTriangle(mesh, New Point3D(poly.m_3DPt(0).X, poly.m_3DPt(0).Y, zRoof), New Point3D(poly.m_3DPt(i).X, poly.m_3DPt(i).Y, zRoof), New Point3D(poly.m_3DPt(i + 1).X, poly.m_3DPt(i + 1).Y, zRoof))
                        ' The floor lists its corners in reverse order, so it faces the opposite
                        ' way from the roof.
                        AddTriangle(mesh, New Point3D(poly.m_3DPt(0).X, poly.m_3DPt(0).Y, zBase), New Point3D(poly.m_3DPt(i + 1).X, poly.m_3DPt(i + 1).Y, zBase), New Point3D(poly.m_3DPt(i).X, poly.m_3DPt(i).Y, zBase))
                    Next
                Next
                ' Color is a colour string. An unreadable value throws, and the Catch aborts the
                ' whole redraw.
                model.Children.Add(TwoSided(mesh, New SolidColorBrush(ColorConverter.ConvertFromString(pg.Color))))
            Next

            '#### GRIDS ####
            For Each gr In Grids3DDefinition
                ' Without a value array there is no grid to draw.
                If gr.IsVisible = False Or IsNothing(gr.myGrid) Then Continue For

                Dim gridImage As String = gr.Image
                Dim viewMode As String = gr.ViewMode
                ' Image mode with a missing file falls back to one colour instead of failing.
                If viewMode = "Image" And IO.File.Exists(gridImage) = False Then viewMode = "Onecolor"

                Dim mesh As New MeshGeometry3D
                ' Cells lie between nodes, so the loops stop one short of Row and Col. A grid with
                ' a single row or column draws nothing.
                For r = 0 To gr.Row - 2
                    For c = 0 To gr.Col - 2
                        ' A cell is drawn only when none of its four corners holds Nodata.
                        If gr.myGrid(r, c) = gr.Nodata Or gr.myGrid(r, c + 1) = gr.Nodata Or gr.myGrid(r + 1, c + 1) = gr.Nodata Or gr.myGrid(r + 1, c) = gr.Nodata Then Continue For

                        Dim first As Integer = mesh.Positions.Count
                        ' These lists give the corners in the same order as the AddQuad call, so
                        ' index k matches each corner's position.
                        Dim rows() As Integer = {r, r, r + 1, r + 1}
                        Dim cols() As Integer = {c, c + 1, c + 1, c}
                        AddQuad(mesh, GridNode(gr, r, c, vs), GridNode(gr, r, c + 1, vs), GridNode(gr, r + 1, c + 1, vs), GridNode(gr, r + 1, c, vs))
                        For k = 0 To 3
                            If viewMode = "Heatmap" Then
                                ' The heat map uses the grid's overall Min and Max, so each layer
                                ' has its own colour scale.
                                mesh.TextureCoordinates(first + k) = New Point(PaletteValue(gr.myGrid(rows(k), cols(k)), gr.Min, gr.Max), 0)
                            ElseIf viewMode = "Image" Then
                                ' The image covers the whole grid from 0 to 1. For example, with 5
                                ' columns, column 2 is at 0.5.
                                mesh.TextureCoordinates(first + k) = New Point(cols(k) / (gr.Col - 1), rows(k) / (gr.Row - 1))
                            Else
                                ' One texture unit per cell, which the wireframe tiles.
                                mesh.TextureCoordinates(first + k) = New Point(cols(k), rows(k))
                            End If
                        Next
                    Next
                Next

                If viewMode = "Heatmap" Then
                    Dim fringes As Integer = 0
                    ' The fringe count is used only when UseFringes is set. Zero gives a smooth
                    ' gradient.
                    If gr.UseFringes = True Then fringes = gr.FringesCount
                    model.Children.Add(TwoSided(mesh, PaletteBrush(gr.ColorPalete, fringes)))
                ElseIf viewMode = "Image" Then
                    Dim picture As New BitmapImage
                    picture.BeginInit()
                    picture.CacheOption = BitmapCacheOption.OnLoad
                    picture.UriSource = New Uri(gridImage)
                    picture.EndInit()
                    Dim imageBrush As New ImageBrush(picture)
                    imageBrush.ViewportUnits = BrushMappingMode.Absolute
                    ' An absolute 0 to 1 viewport keeps the image fixed to the whole grid. With
                    ' relative mapping, it would stretch to the drawn cells and shift whenever
                    ' edge cells hold Nodata.
                    imageBrush.Viewport = New Rect(0, 0, 1, 1)
                    imageBrush.Opacity = gr.ImageOpacity
                    transparentParts.Children.Add(TwoSided(mesh, imageBrush))
                ElseIf viewMode = "Wireframe" Then
                    ' The fill is Nothing, so cell interiors are transparent. The pen is 0.05 of a
                    ' texture unit, and one texture unit is one cell.
                    Dim cellOutline As New GeometryDrawing(Nothing, New Pen(New SolidColorBrush(PaletteColor(gr.ColorPalete, 0)), 0.05), New RectangleGeometry(New Rect(0, 0, 1, 1)))
                    Dim wireBrush As New DrawingBrush(cellOutline)
                    wireBrush.TileMode = TileMode.Tile
                    wireBrush.ViewportUnits = BrushMappingMode.Absolute
                    wireBrush.Viewport = New Rect(0, 0, 1, 1)
                    transparentParts.Children.Add(TwoSided(mesh, wireBrush))
                Else
                    ' "Onecolor" and any other mode draw solid in the palette's first colour.
                    model.Children.Add(TwoSided(mesh, New SolidColorBrush(PaletteColor(gr.ColorPalete, 0))))
                End If
            Next

            '#### 2D ELEMENTS ####
            For Each ws In Wells2DDefinition
                ' An element without a data type has nothing to plot.
                If ws.IsVisible = False Or ws.DataType = "" Then Continue For
                ' Only the element's own visibility is checked here, not its well's.
                Dim w = Wells3DDefinition.Find(Function(x) x.WellID = ws.WellID)
                If IsNothing(w) Then Continue For

                ' The well's Depth sets the plot's depth range, so the plot spans the same depth
                ' as the panel.
                Dim element As FrameworkElement = Make2DElement(ws, w.Depth)
                If IsNothing(element) Then Continue For

                ' The plot is drawn 200 pixels wide in the panel's proportions, then laid on the
                ' panel beside the well, from its head down to its depth.
                Dim zTop As Double = w.Z * vs
                ' Unlike the wells, the panel's height is always the full Depth, scaled.
                Dim panelHeight As Double = w.Depth * vs
                element.Width = 200
                ' The plot keeps the panel's aspect ratio and is clamped between 1 and 4000
                ' pixels. For example, a scaled depth of 400 at width 50 gives 1600.
                element.Height = Math.Min(4000, Math.Max(1, 200 * panelHeight / Well2DWidth))
                ' The size is fixed before RedrawScheme so the plot draws at its final size. The
                ' explicit Width and Height keep that size when RenderBrush measures again with
                ' unlimited space.
                element.Measure(New Size(element.Width, element.Height))
                element.Arrange(New Rect(0, 0, element.Width, element.Height))
                Dim plot As Object = element
                ' The call is resolved at run time through Object. Each class Make2DElement
                ' returns needs a RedrawScheme method, or the call throws and the redraw is
                ' aborted.
                plot.RedrawScheme()

                ' The panel starts at the well's edge on the +X side.
                Dim x0 As Double = w.X + w.WellWidth / 2
                Dim mesh As New MeshGeometry3D
                AddQuad(mesh, New Point3D(x0, w.Y, zTop), New Point3D(x0 + Well2DWidth, w.Y, zTop),
                        New Point3D(x0 + Well2DWidth, w.Y, zTop - panelHeight), New Point3D(x0, w.Y, zTop - panelHeight))
                Dim panel As New GeometryModel3D(mesh, New DiffuseMaterial(RenderBrush(element)))
                ' A duplex element shows its plot from both sides, a single one from the front only.
                If IsDuplex = True Then panel.BackMaterial = panel.Material

                ' The scaling factors stretch the panel from the well head, and Rotation turns it
                ' about the well's axis.
                Dim panelTransform As New Transform3DGroup
                ' The scale's centre is the well head, so a factor of 2 doubles the panel's width
                ' and its distance from the well. A negative factor mirrors it across the well.
                panelTransform.Children.Add(New ScaleTransform3D(ScalingFactor_Width, ScalingFactor_Width, ScalingFactor_Heigth, w.X, w.Y, zTop))
                ' The group applies the scale before this rotation. Rotation is in degrees about
                ' the vertical axis through the head.
                panelTransform.Children.Add(New RotateTransform3D(New AxisAngleRotation3D(New Vector3D(0, 0, 1), Rotation), New Point3D(w.X, w.Y, zTop)))
                panel.Transform = panelTransform
                model.Children.Add(panel)
            Next

            '#### AXIS GRID ####
            If BoliRozsahy = False Then
                ' The grid's extent is taken from the model, rounded out to whole grid steps.
                Dim bounds As Rect3D = Rect3D.Union(model.Bounds, transparentParts.Bounds)
                If bounds.IsEmpty = False Then
                    ' The largest side picks a power-of-ten step about one tenth of it. For
                    ' example, 2350 gives log10(235), which floors to 2, so the step is 100.
                    Dim largest As Double = Math.Max(bounds.SizeX, Math.Max(bounds.SizeY, bounds.SizeZ))
                    ' This fills in the step field only while it is unset. The value then stays
                    ' for later redraws and for AddGridPlane.
                    If GridSecondLines_Step <= 0 And largest > 0 Then GridSecondLines_Step = 10 ^ Math.Floor(Math.Log10(largest / 10))
                    Dim gStep As Double = GridSecondLines_Step
                    ' A single point gives zero size and leaves the step 0, so 1 is used here for
                    ' rounding only.
                    If gStep <= 0 Then gStep = 1

                    ' Each limit is rounded outward to whole steps. For example, with a step of
                    ' 100, an X range of 123 to 987 becomes 100 to 1000.
                    G_Xmin = Math.Floor(bounds.X / gStep) * gStep
                    G_Xmax = Math.Ceiling((bounds.X + bounds.SizeX) / gStep) * gStep
                    G_Ymin = Math.Floor(bounds.Y / gStep) * gStep
                    G_Ymax = Math.Ceiling((bounds.Y + bounds.SizeY) / gStep) * gStep
                    G_Zmin = Math.Floor(bounds.Z / gStep) * gStep
                    G_Zmax = Math.Ceiling((bounds.Z + bounds.SizeZ) / gStep) * gStep
                    BoliRozsahy = True
                End If
            End If

            Dim axisGrid As New Model3DGroup
            ' The axis grid is rebuilt on every redraw from the stored limits, even when the
            ' extent is not recomputed.
            If IsGridVisible = True Then
                Dim mainLines As New MeshGeometry3D
                Dim secondLines As New MeshGeometry3D
                Dim dx As New Vector3D(G_Xmax - G_Xmin, 0, 0)
                Dim dy As New Vector3D(0, G_Ymax - G_Ymin, 0)
                Dim dz As New Vector3D(0, 0, G_Zmax - G_Zmin)
                ' The six planes below are the faces of the box from the stored minimum corner to
                ' the maximum corner.
                Dim origin As New Point3D(G_Xmin, G_Ymin, G_Zmin)

                ' Each plane draws its own frame, so edges shared by two faces are drawn twice.
                If IsGridBottom = True Then AddGridPlane(mainLines, secondLines, origin, dx, dy)
                If IsGridTop = True Then AddGridPlane(mainLines, secondLines, origin + dz, dx, dy)
                If IsGridLeft = True Then AddGridPlane(mainLines, secondLines, origin, dy, dz)
                If IsGridRigth = True Then AddGridPlane(mainLines, secondLines, origin + dx, dy, dz)
                If IsGridFront = True Then AddGridPlane(mainLines, secondLines, origin, dx, dz)
                If IsGridBack = True Then AddGridPlane(mainLines, secondLines, origin + dy, dx, dz)

                ' The inner lines are added before the frame lines, so frame lines come later
                ' where they overlap.
                axisGrid.Children.Add(TwoSided(secondLines, New SolidColorBrush(GridSecondLines_Color)))
                axisGrid.Children.Add(TwoSided(mainLines, New SolidColorBrush(GridMainLines_Color)))
            End If

            Dim scene As New Model3DGroup
            scene.Children.Add(model)
            scene.Children.Add(axisGrid)
            ' Transparent parts are added last so the solid parts are already in place behind
            ' them.
            scene.Children.Add(transparentParts)
            Dim sceneVisual As New ModelVisual3D
            sceneVisual.Content = scene

            ' Clear also removes the lights, so the DefaultLights go back in first.
            my3D.Children.Clear()
            ' Clear runs only after the whole scene is built, so an error during building leaves
            ' the previous view on screen.
            my3D.Children.Add(New DefaultLights)
            my3D.Children.Add(sceneVisual)

            If FirstLoad = True Then
                ' Zooming to fit happens only on the first draw, so later redraws keep the user's
                ' camera.
                my3D.ZoomExtents()
                FirstLoad = False
            End If

        Catch ex As Exception
            ' Any error in one layer stops the whole redraw, not just that layer.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Me.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Builds the plot column that a 2D element shows, the same kinds of plot the 2D section puts
    ''' beside its wells. Returns Nothing when the well has no such data.
    ''' </summary>
    Private Function Make2DElement(WellSet As myDataClass.Well2DSet, Depth As Decimal) As FrameworkElement
        ' DataType must match one of these strings exactly. Any other value returns Nothing.
        Select Case WellSet.DataType
            Case "Technical Scheme"
                ' Only the technical scheme is looked up here. A missing one returns Nothing, and
                ' the caller skips the element.
                Dim scheme = My.Application.TechnicalScheme_List.Find(Function(t) t.ID = WellSet.DataItemID)
                If IsNothing(scheme) Then Return Nothing
                Dim plot As New c_Plotter_TechnicalScheme
                plot.IsInLogPlot = False
                plot.IsVisibleAltitudeAxis = False
                plot.IsVisibleDepthAxis = False
                ' PlotMaxDepth is the well's Depth, so the plot's scale matches the panel's
                ' height.
                plot.PlotMaxDepth = Depth
                plot.well = scheme
                plot.WellID = WellSet.WellID
                Return plot

            Case "Geological Scheme"
                Dim plot As New c_Plotter_GeologicalScheme
                plot.IsInLogPlot = False
                plot.IsVisibleAltitudeAxis = False
                plot.IsVisibleDepthAxis = False
                plot.PlotMaxDepth = Depth
                plot.ItemID = WellSet.DataItemID
                plot.WellID = WellSet.WellID
                Return plot

            Case "Numerical Data"
                Dim plot As New c_Plotter_NumericPlot
                plot.IsInLogPlot = False
                plot.IsVisibleDepthAxis = False
                plot.PlotMaxDepth = Depth
                Return plot

            Case "Other Data"
                ' The first kind of data the set holds decides the plot: tectonic, images, labels,
                ' then time series.
                If My.Application.TectonicData_Item.Exists(Function(t) t.ItemID = WellSet.DataItemID) Then
                    Dim plot As New c_Plotter_TectonicScheme
                    plot.IsInLogPlot = False
                    plot.IsVisibleDepthAxis = False
                    ' Sample text is hidden in the small panel.
                    plot.TectonicSampleDiagram.Plot_IsTextVisible = False
                    plot.PlotMaxDepth = Depth
                    plot.WellID = WellSet.WellID
                    plot.ItemID = WellSet.DataItemID
                    Return plot
                ElseIf My.Application.ImageData_Item.Exists(Function(t) t.ItemID = WellSet.DataItemID) Then
                    Dim plot As New c_Plotter_Images
                    plot.IsInLogPlot = False
                    plot.IsVisibleDepthAxis = False
                    plot.PlotMaxDepth = Depth
                    plot.WellID = WellSet.WellID
                    plot.ItemID = WellSet.DataItemID
                    Return plot
                ElseIf My.Application.LabelData_Item.Exists(Function(t) t.ItemID = WellSet.DataItemID) Then
                    Dim plot As New c_Plotter_Text
                    plot.IsInLogPlot = False
                    plot.IsVisibleDepthAxis = False
                    plot.PlotMaxDepth = Depth
                    plot.WellID = WellSet.WellID
                    plot.ItemID = WellSet.DataItemID
                    Return plot
                ElseIf My.Application.TimeSeriesData_Item.Exists(Function(t) t.ItemID = WellSet.DataItemID) Then
                    Dim plot As New c_Plotter_TimeSeries
                    plot.IsInLogPlot = False
                    plot.IsVisibleDepthAxis = False
                    plot.PlotMaxDepth = Depth
                    plot.WellID = WellSet.WellID
                    ' The time series plot takes a list of items. This adds the single item the
                    ' element refers to.
                    plot.ItemsID.Add(WellSet.DataItemID)
                    Return plot
                End If
        End Select

        ' This is reached for an unknown DataType, or for "Other Data" when the item is in none of
        ' the four lists.
        Return Nothing
    End Function

    ''' <summary>
    ''' Lays out an element that is not in any window and returns a picture of it as a brush.
    ''' </summary>
    Private Function RenderBrush(Element As FrameworkElement) As ImageBrush
        ' Infinite space lets the element take its natural size, and an explicit Width and Height
        ' are kept.
        Element.Measure(New Size(Double.PositiveInfinity, Double.PositiveInfinity))
        Element.Arrange(New Rect(Element.DesiredSize))
        Element.UpdateLayout()

        ' The size is rounded up, with a minimum of 1, because the bitmap needs positive whole
        ' pixels. For example, 37.2 becomes 38. At 96 dpi, one pixel is one layout unit.
        Dim picture As New RenderTargetBitmap(Math.Max(1, CInt(Math.Ceiling(Element.ActualWidth))), Math.Max(1, CInt(Math.Ceiling(Element.ActualHeight))), 96, 96, PixelFormats.Pbgra32)
        picture.Render(Element)
        ' The brush holds a snapshot, so later changes to the element do not show until the next
        ' redraw.
        Return New ImageBrush(picture)
    End Function

    ''' <summary>
    ''' Returns the tiled hatch of a geology layer. Patterns from the Hatch\Hsch folder are
    ''' recoloured as the hatch control does; a custom file is tiled as it is. One hatch pixel
    ''' covers a tenth of HatchScalingFactor in model units.
    ''' </summary>
    Private Function HatchBrush(Foreground As String, Background As String, HatchStyle As String, HatchFile As String, HatchRotation As Decimal) As Brush
        ' Rotation is not part of the key, so layers that differ only in rotation share one image
        ' and rotate it per brush.
        Dim key As String = Foreground & "|" & Background & "|" & HatchStyle & "|" & HatchFile
        If HatchImages.ContainsKey(key) = False Then
            Try
                ' An existing custom file takes priority over HatchStyle and the colours. It is
                ' not recoloured.
                If IO.File.Exists(HatchFile) Then
                    HatchImages(key) = New ImageSourceConverter().ConvertFromString(HatchFile)
                Else
                    Dim cForeColor As Color = ColorConverter.ConvertFromString(Foreground)
                    Dim cBackColor As Color = ColorConverter.ConvertFromString(Background)
                    Dim c_ForeColor As System.Drawing.Color = System.Drawing.Color.FromArgb(cForeColor.A, cForeColor.R, cForeColor.G, cForeColor.B)
                    Dim c_BackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(cBackColor.A, cBackColor.R, cBackColor.G, cBackColor.B)

                    ' HatchStyle is a file name inside the application's Hatch\Hsch folder.
                    Dim bmp As New System.Drawing.Bitmap(My.Application.Info.DirectoryPath & "\Hatch\Hsch\" & HatchStyle)
                    ' Pixels are set one at a time. The cache keeps this cost to once per key.
                    For x = 0 To bmp.Width - 1
                        For y = 0 To bmp.Height - 1
                            ' Pixels with red 0 take the foreground colour, all others the
                            ' background colour.
                            If bmp.GetPixel(x, y).R = 0 Then
                                bmp.SetPixel(x, y, c_ForeColor)
                            Else
                                bmp.SetPixel(x, y, c_BackColor)
                            End If
                        Next
                    Next
                    ' A failed read caches Nothing, so the same key is not tried again until the
                    ' window's cache is gone.
                    HatchImages(key) = ToBitmapSource(bmp)
                End If
            Catch ex As Exception
                ' A pattern that cannot be read leaves the layer in its background colour.
                HatchImages(key) = Nothing
            End Try
        End If

        Dim hatch As ImageSource = HatchImages(key)
        ' The fallback uses Background, so an unreadable pattern still shows the layer's base
        ' colour.
        If IsNothing(hatch) Then Return New SolidColorBrush(ColorConverter.ConvertFromString(Background))

        ' Abs makes a negative factor act like a positive one. For example, a factor of 5 gives
        ' 0.5, so a 16-unit pattern tiles every 8 model units.
        Dim scale As Double = Math.Abs(HatchScalingFactor) / 10
        Dim brush As New ImageBrush(hatch)
        brush.TileMode = TileMode.Tile
        brush.ViewportUnits = BrushMappingMode.Absolute
        ' An absolute viewport keeps the tile size constant in model units, whatever the face's
        ' size. This relies on AddColumn's texture coordinates also being in model units.
        brush.Viewport = New Rect(0, 0, hatch.Width * scale, hatch.Height * scale)
        ' The rotation is in degrees about the brush's origin and turns the whole tiling.
        brush.Transform = New RotateTransform(HatchRotation)
        Return brush
    End Function

    ''' <summary>
    ''' A horizontal gradient over the palette's colours, evenly spaced from 0 to 1, read by the
    ''' first texture coordinate. With fringes the colours change in that many steps.
    ''' </summary>
    Private Function PaletteBrush(Palette As List(Of String), Fringes As Integer) As Brush
        Dim brush As New LinearGradientBrush
        brush.MappingMode = BrushMappingMode.Absolute
        brush.StartPoint = New Point(0, 0)
        ' Absolute mapping from 0 to 1 on the first texture coordinate matches the 0 to 1 range
        ' PaletteValue returns.
        brush.EndPoint = New Point(1, 0)
        If Fringes > 0 Then
            For k = 0 To Fringes - 1
                ' Fringe k takes the colour at k/(Fringes-1), so the first and last bands hold the
                ' palette's end colours. With one fringe, only the first colour is used.
                Dim fringeColor As Color = PaletteColor(Palette, If(Fringes > 1, k / (Fringes - 1), 0))
                ' Two stops at each border make hard edges. For example, 4 fringes give bands 0 to
                ' 0.25, 0.25 to 0.5 and so on.
                brush.GradientStops.Add(New GradientStop(fringeColor, k / Fringes))
                brush.GradientStops.Add(New GradientStop(fringeColor, (k + 1) / Fringes))
            Next
        Else
            For i = 0 To Palette.Count - 1
                ' The stops are evenly spaced. For example, 3 colours sit at 0, 0.5 and 1.
                brush.GradientStops.Add(New GradientStop(ColorConverter.ConvertFromString(Palette(i)), If(Palette.Count > 1, i / (Palette.Count - 1), 0)))
            Next
        End If
        Return brush
    End Function

    ''' <summary>
    ''' The palette's colour at Value (0 to 1), blended between the two nearest colours.
    ''' </summary>
    Private Function PaletteColor(Palette As List(Of String), Value As Double) As Color
        ' A single colour has nothing to blend with.
        If Palette.Count = 1 Then Return ColorConverter.ConvertFromString(Palette(0))

        Dim pos As Double = Value * (Palette.Count - 1)
        ' The clamp makes Value 1 land on the last pair with f equal to 1. For example, 3 colours
        ' at 1 give pos 2, i 1, and so the last colour.
        Dim i As Integer = Math.Min(CInt(Math.Floor(pos)), Palette.Count - 2)
        Dim c1 As Color = ColorConverter.ConvertFromString(Palette(i))
        Dim c2 As Color = ColorConverter.ConvertFromString(Palette(i + 1))
        ' For example, 3 colours at 0.75 give pos 1.5, i 1 and f 0.5, halfway between colours 1
        ' and 2.
        Dim f As Double = pos - i
        ' CInt makes the difference an Integer, so a falling channel is not subtracted as Bytes.
        ' Each result is converted back to a byte.
        Return Color.FromArgb(c1.A + (CInt(c2.A) - c1.A) * f, c1.R + (CInt(c2.R) - c1.R) * f, c1.G + (CInt(c2.G) - c1.G) * f, c1.B + (CInt(c2.B) - c1.B) * f)
    End Function

    ''' <summary>
    ''' Where Value lies between Min and Max, from 0 to 1. Equal limits give 0.
    ''' </summary>
    Private Function PaletteValue(Value As Double, Min As Double, Max As Double) As Double
        ' Equal limits, and reversed ones, give position 0 so there is no division by zero.
        If Max <= Min Then Return 0
        ' Values outside the range are clamped. For example, 35 with a range of 10 to 30 gives 1.
        Return Math.Min(1, Math.Max(0, (Value - Min) / (Max - Min)))
    End Function

    Private Function GridNode(Grid As myDataClass.GIS_3DGrid, Row As Integer, Col As Integer, VerticalScale As Double) As Point3D
        ' X and Y come from the projected cell centres stored at import. Only the cell value is
        ' scaled vertically.
        Return New Point3D(Grid.myGridX(Row, Col), Grid.myGridY(Row, Col), Grid.myGrid(Row, Col) * VerticalScale)
    End Function

    ''' <summary>
    ''' The frame of one axis grid plane in main lines and its inner lines, one grid step apart,
    ''' in second lines.
    ''' </summary>
    Private Sub AddGridPlane(MainLines As MeshGeometry3D, SecondLines As MeshGeometry3D, Origin As Point3D, U As Vector3D, V As Vector3D)
        ' These four tubes form the plane's frame: the two edges along U and the two along V.
        AddTube(MainLines, Origin, Origin + U, GridMainLines_Width, 0, 0)
        AddTube(MainLines, Origin + V, Origin + U + V, GridMainLines_Width, 0, 0)
        AddTube(MainLines, Origin, Origin + V, GridMainLines_Width, 0, 0)
        AddTube(MainLines, Origin + U, Origin + U + V, GridMainLines_Width, 0, 0)

        ' Without a step only the frame is drawn. This reads the field itself, not the fallback
        ' step used for rounding.
        If GridSecondLines_Step <= 0 Then Exit Sub
        Dim s As Double = GridSecondLines_Step
        ' The condition is strictly less than, so no inner line lands on the far edge. For
        ' example, a length of 1000 with a step of 100 gives nine lines.
        While s < U.Length
            ' The origin lies on a whole step, so inner lines fall on whole multiples of the step.
            Dim shift As Vector3D = U * (s / U.Length)
            AddTube(SecondLines, Origin + shift, Origin + shift + V, GridSecondLines_Width, 0, 0)
            s += GridSecondLines_Step
        End While
        s = GridSecondLines_Step
        While s < V.Length
            Dim shift As Vector3D = V * (s / V.Length)
            AddTube(SecondLines, Origin + shift, Origin + shift + U, GridSecondLines_Width, 0, 0)
            s += GridSecondLines_Step
        End While
    End Sub

    ''' <summary>
    ''' A column round the vertical axis at X, Y from zTop down to zBottom, with its top and bottom
    ''' closed. Its texture runs around the column by arc length and down by depth, in model units.
    ''' </summary>
    Private Sub AddColumn(Mesh As MeshGeometry3D, X As Double, Y As Double, Radius As Double, zTop As Double, zBottom As Double, Sides As Integer)
        ' With 4 sides, the corners sit at 0°, 90°, 180° and 270°, which gives a square turned 45°
        ' to the axes.
        For i = 0 To Sides - 1
            Dim a1 As Double = 2 * Math.PI * i / Sides
            Dim a2 As Double = 2 * Math.PI * (i + 1) / Sides
            Dim p1 As New Point3D(X + Radius * Math.Cos(a1), Y + Radius * Math.Sin(a1), zTop)
            Dim p2 As New Point3D(X + Radius * Math.Cos(a2), Y + Radius * Math.Sin(a2), zTop)

            Dim first As Integer = Mesh.Positions.Count
            AddQuad(Mesh, p1, p2, New Point3D(p2.X, p2.Y, zBottom), New Point3D(p1.X, p1.Y, zBottom))
            ' AddQuad's 0 to 1 coordinates are replaced. U is arc length and V is depth, both in
            ' model units, so an absolute hatch tiles at the same scale on every face. For
            ' example, with radius 5 and 16 sides, each face spans about 1.96 units.
            Mesh.TextureCoordinates(first) = New Point(Radius * a1, 0)
            Mesh.TextureCoordinates(first + 1) = New Point(Radius * a2, 0)
            Mesh.TextureCoordinates(first + 2) = New Point(Radius * a2, zTop - zBottom)
            Mesh.TextureCoordinates(first + 3) = New Point(Radius * a1, zTop - zBottom)

            ' The caps are fans from the centre. The bottom lists its corners in reverse so it
            ' faces down. AddTriangle's (0,0) coordinates give each cap one texel.
            AddTriangle(Mesh, New Point3D(X, Y, zTop), p1, p2)
            AddTriangle(Mesh, New Point3D(X, Y, zBottom), New Point3D(p2.X, p2.Y, zBottom), New Point3D(p1.X, p1.Y, zBottom))
        Next
    End Sub

    ''' <summary>
    ''' A square bar of the given width from P1 to P2. Its texture coordinate runs from U1 at P1 to
    ''' U2 at P2, for palette colouring.
    ''' </summary>
    Private Sub AddTube(Mesh As MeshGeometry3D, P1 As Point3D, P2 As Point3D, Width As Double, U1 As Double, U2 As Double)
        Dim direction As Vector3D = P2 - P1
        ' Repeated consecutive points give a zero-length segment, which is skipped before
        ' Normalize.
        If direction.Length = 0 Then Exit Sub
        direction.Normalize()

        Dim side As Vector3D = Vector3D.CrossProduct(direction, New Vector3D(0, 0, 1))
        ' A vertical segment has no cross product with Z, so X is used instead. The threshold
        ' applies to unit vectors.
        If side.Length < 0.001 Then side = Vector3D.CrossProduct(direction, New Vector3D(1, 0, 0))
        side.Normalize()
        side = side * (Width / 2)
        ' Direction is a unit vector perpendicular to side, so up is also half the width long and
        ' the cross-section is a square of side Width.
        Dim up As Vector3D = Vector3D.CrossProduct(direction, side)

        Dim corners() As Vector3D = {side + up, side - up, -side - up, -side + up}
        For i = 0 To 3
            ' Mod wraps the fourth face back to the first corner.
            Dim n As Integer = (i + 1) Mod 4
            Dim first As Integer = Mesh.Positions.Count
            AddQuad(Mesh, P1 + corners(i), P1 + corners(n), P2 + corners(n), P2 + corners(i))
            ' Corners at P1 get U1 and those at P2 get U2. Only the first coordinate matters to
            ' the palette brush.
            Mesh.TextureCoordinates(first) = New Point(U1, 0)
            Mesh.TextureCoordinates(first + 1) = New Point(U1, 0)
            Mesh.TextureCoordinates(first + 2) = New Point(U2, 0)
            Mesh.TextureCoordinates(first + 3) = New Point(U2, 0)
        Next
    End Sub

    ''' <summary>
    ''' Adds the quad P0 (top left), P1 (top right), P2 (bottom right), P3 (bottom left), facing
    ''' whoever sees the corners in that order, with the texture's corners on them.
    ''' </summary>
    Private Sub AddQuad(Mesh As MeshGeometry3D, P0 As Point3D, P1 As Point3D, P2 As Point3D, P3 As Point3D)
        ' Indices are counted from the mesh's current end, so quads can be added to a mesh that
        ' already holds geometry.
        Dim first As Integer = Mesh.Positions.Count
        Mesh.Positions.Add(P0)
        Mesh.Positions.Add(P1)
        Mesh.Positions.Add(P2)
        Mesh.Positions.Add(P3)
        ' These defaults keep one coordinate per position. Callers that overwrite by index rely on
        ' that.
        Mesh.TextureCoordinates.Add(New Point(0, 0))
        Mesh.TextureCoordinates.Add(New Point(1, 0))
        Mesh.TextureCoordinates.Add(New Point(1, 1))
        Mesh.TextureCoordinates.Add(New Point(0, 1))
        ' The two triangles 0-3-2 and 0-2-1 share one winding, which sets the quad's front face.
        For Each index In {0, 3, 2, 0, 2, 1}
            Mesh.TriangleIndices.Add(first + index)
        Next
    End Sub

    Private Sub AddTriangle(Mesh As MeshGeometry3D, P0 As Point3D, P1 As Point3D, P2 As Point3D)
        ' One (0,0) coordinate per corner keeps TextureCoordinates the same length as Positions.
        ' The index-based overwrites in AddColumn and RedrawModel depend on this.
        Dim first As Integer = Mesh.Positions.Count
        Mesh.Positions.Add(P0)
        Mesh.Positions.Add(P1)
        Mesh.Positions.Add(P2)
        For i = 0 To 2
            Mesh.TextureCoordinates.Add(New Point(0, 0))
            Mesh.TriangleIndices.Add(first + i)
        Next
    End Sub

    ''' <summary>
    ''' A model drawn with the same brush on both faces.
    ''' </summary>
    Private Function TwoSided(Mesh As MeshGeometry3D, Brush As Brush) As GeometryModel3D
        Dim part As New GeometryModel3D(Mesh, New DiffuseMaterial(Brush))
        ' Using the same material on the back shows the face from both sides, so the winding of
        ' caps and quads does not hide them.
        part.BackMaterial = part.Material
        Return part
    End Function
#End Region

End Class
