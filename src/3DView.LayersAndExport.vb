' Ribbon handlers for the 3D view window: they import shapefiles and grids as 3D layers, open list
' dialogs over the layer collections, change the 2D well display settings, export the rendered
' view as an image and set the coordinate label colour. Imports read the file through MapWinGIS,
' ask which numeric field supplies elevation, build a layer object and append it to one of the
' shared collections (Points3DDefinition, Polygons3DDefinition, Lines3DDefinition,
' Grids3DDefinition). Every handler that changes a collection or a display field calls RedrawModel
' afterwards so the view matches the new state. Errors are caught and shown in a message box
' rather than passed on.
Imports System.IO
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Media.Media3D
Imports Microsoft.Windows.Controls.Ribbon
Imports myDataClass

Partial Public Class _3DView
    Inherits RibbonWindow

#Region "Ribbon Button Events 3D_MaPToXaML"
    ''' <summary>
    ''' Opens one shapefile and builds a layer according to its geometry type: point, polygon or
    ''' polyline. Any other type creates no layer and only closes the file. Elevation always comes
    ''' from a DOUBLE field that the user picks in a dialog, so a file with no DOUBLE fields offers
    ''' an empty choice list.
    ''' </summary>
    Private Sub rb_3D_AddSchape_Click(sender As Object, e As RoutedEventArgs)
        ' Declared outside the Try so that the Catch block can still close the shapefile when
        ' opening or reading fails.
        Dim myShape As New MapWinGIS.Shapefile
        Try
            Dim myDlg As New System.Windows.Forms.OpenFileDialog()
            Dim myExt As String

            myDlg.Filter = "Shapefile (*.shp)|*.shp"
            myDlg.CheckFileExists = True
            myDlg.ShowDialog()

            ' The dialog result is not checked. An empty SafeFileName is what marks that no file
            ' was chosen, and the handler returns before touching the shapefile.
            If (myDlg.SafeFileName = "") Then
                Exit Sub
            End If

            myExt = IO.Path.GetExtension(myDlg.FileName)
            myShape = New MapWinGIS.Shapefile
            myShape.Open(Filename:=myDlg.FileName)
            Dim myLayerName As String = IO.Path.GetFileNameWithoutExtension(myShape.Filename)

            If (myShape.ShapefileType = MapWinGIS.ShpfileType.SHP_POINT) Then

                Dim p3dgispos As New GIS_3DPoint(myLayerName)
                Dim myWritePoint As New _3DPoint_DefineZ
                Dim myCol As New List(Of String)
                ' Only DOUBLE_FIELD columns are offered as Z sources. Integer or string fields
                ' never appear in the dialog.
                For myNF = 0 To myShape.NumFields - 1
                    If (myShape.Field(myNF).Type = MapWinGIS.FieldType.DOUBLE_FIELD) Then
                        myCol.Add(myShape.Field(myNF).Name)
                    End If
                Next
                myWritePoint.cb_Column.ItemsSource = myCol
                myWritePoint.ShowDialog()

                Dim myColIndex As Integer = -1

                If (myWritePoint.isApply = True) Then
                    For myNF = 0 To myShape.NumFields - 1
                        ' The dialog returns a field name, so it is mapped back to a field index.
                        ' The first field with that name wins, and -1 remains if none matches.
                        If (myShape.Field(myNF).Name = myWritePoint.cb_Column.SelectedItem.ToString) Then
                            myColIndex = myNF
                            Exit For
                        End If
                    Next

                    If (myColIndex > -1) Then

                        ' One Point3D per record: X and Y come from the shape's Center, and Z is
                        ' that record's value in the chosen field.
                        For mySH = 0 To myShape.NumShapes - 1

                            Dim newpos As List(Of Point3D) = p3dgispos.Points
                            newpos.Add(New Point3D(myShape.Shape(mySH).Center.x, myShape.Shape(mySH).Center.y, myShape.CellValue(myColIndex, mySH)))

                        Next
                        ' The point layer gets a single palette entry, SteelBlue, as its starting
                        ' colour.
                        p3dgispos.ColorPalete.Add(Colors.SteelBlue.ToString)
                        Points3DDefinition.Add(p3dgispos)
                        RedrawModel()

                    End If
                End If
            ElseIf (myShape.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYGON) Then


                Dim p3dgispol As New GIS_3DPolygons(myLayerName)
                Dim myWritePolygon As New _3DPolygon_DefineValues
                Dim myColBase As New List(Of String)
                Dim myColHeight As New List(Of String)

                ' The same DOUBLE field names fill both lists, so base and height may be the same
                ' column.
                For myNF = 0 To myShape.NumFields - 1
                    If (myShape.Field(myNF).Type = MapWinGIS.FieldType.DOUBLE_FIELD) Then
                        myColBase.Add(myShape.Field(myNF).Name)
                        myColHeight.Add(myShape.Field(myNF).Name)
                    End If
                Next
                myWritePolygon.cb_Base.ItemsSource = myColBase
                myWritePolygon.cb_Height.ItemsSource = myColHeight
                myWritePolygon.ShowDialog()

                Dim myColBaseIndex As Integer = -1
                Dim myColHeightIndex As Integer = -1

                If (myWritePolygon.isApply = True) Then
                    For myNF = 0 To myShape.NumFields - 1
                        If (myShape.Field(myNF).Name = myWritePolygon.cb_Base.SelectedItem.ToString) Then
                            myColBaseIndex = myNF
                            Exit For
                        End If
                    Next

                    For myNF = 0 To myShape.NumFields - 1
                        If (myShape.Field(myNF).Name = myWritePolygon.cb_Height.SelectedItem.ToString) Then
                            myColHeightIndex = myNF
                            Exit For
                        End If
                    Next

                    ' Only the base field is required. A missing height field still produces
                    ' polygons, with height 0.
                    If (myColBaseIndex > -1) Then

                        For mySH = 0 To myShape.NumShapes - 1

                            ' Shapes with fewer than four vertices are skipped, and only the first
                            ' four vertices are used. For example, a closed square ring stored as
                            ' five points yields its four corners, and every corner sits at the
                            ' record's Base value.
                            If (myShape.Shape(mySH).numPoints >= 4) Then
                                Dim _3Dpnts As New List(Of Point3D)

                                For mp = 0 To 3
                                    _3Dpnts.Add(New Point3D(myShape.Shape(mySH).Point(mp).x, myShape.Shape(mySH).Point(mp).y, myShape.CellValue(myColBaseIndex, mySH)))
                                Next

                                Dim Polyg3D As New My3DPolygon(_3Dpnts)
                                Polyg3D.Base = myShape.CellValue(myColBaseIndex, mySH)

                                ' Height falls back to 0 when no height field was matched, so the
                                ' polygon is then built flat at its base elevation.
                                If (myColHeightIndex > -1) Then
                                    Polyg3D.Height = myShape.CellValue(myColHeightIndex, mySH)
                                Else
                                    Polyg3D.Height = 0
                                End If

                                p3dgispol.Points.Add(Polyg3D)
                            End If
                        Next

                        ' Polygon layers carry one Color string, not a palette list like the point
                        ' and line layers.
                        p3dgispol.Color = Colors.SteelBlue.ToString
                        Polygons3DDefinition.Add(p3dgispol)
                        RedrawModel()

                    End If
                End If


            ElseIf (myShape.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYLINE) Then

                Dim p3dgisline As New GIS_3DLines(myLayerName)

                Dim myWritePoint As New _3DPoint_DefineZ
                Dim myCol As New List(Of String)
                For myNF = 0 To myShape.NumFields - 1
                    If (myShape.Field(myNF).Type = MapWinGIS.FieldType.DOUBLE_FIELD) Then
                        myCol.Add(myShape.Field(myNF).Name)
                    End If
                Next
                myWritePoint.cb_Column.ItemsSource = myCol
                myWritePoint.ShowDialog()

                Dim myColIndex As Integer = -1

                If (myWritePoint.isApply = True) Then
                    For myNF = 0 To myShape.NumFields - 1
                        If (myShape.Field(myNF).Name = myWritePoint.cb_Column.SelectedItem.ToString) Then
                            myColIndex = myNF
                            Exit For
                        End If
                    Next

                    If (myColIndex > -1) Then

                        ' Each record becomes one My3DPoints line through all of its vertices, and
                        ' each vertex uses the same record-level Z value. Multipart shapes are
                        ' therefore joined into a single vertex list.
                        For mySH = 0 To myShape.NumShapes - 1

                            Dim mylines As New List(Of Point3D)

                            For mpnts = 0 To myShape.Shape(mySH).numPoints - 1
                                mylines.Add(New Point3D(myShape.Shape(mySH).Point(mpnts).x, myShape.Shape(mySH).Point(mpnts).y, myShape.CellValue(myColIndex, mySH)))
                            Next


                            Dim myline As New My3DPoints(mylines)

                            p3dgisline.Lines.Add(myline)

                        Next
                        p3dgisline.ColorPalete.Add(Colors.SteelBlue.ToString)
                        Lines3DDefinition.Add(p3dgisline)
                        RedrawModel()

                    End If
                End If

            End If

            ' Reached after any of the geometry branches, including unsupported types, so the
            ' shapefile is released whenever no exception occurs.
            myShape.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            myShape.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The list dialog is bound straight to Points3DDefinition, so edits made in it act on the
    ''' shared collection. The model is redrawn however the dialog was closed.
    ''' </summary>
    Private Sub rb_3D_Shapes_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim _3dp As New _3DPoint_List
            _3dp.myList.ItemsSource = Points3DDefinition
            _3dp.ShowDialog()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Imports a raster grid as a 3D layer. It copies cell values and projected cell coordinates
    ''' into arrays so that the MapWinGIS grid can be closed before drawing.
    ''' </summary>
    Private Sub rb_3D_AddGrid_Click(sender As Object, e As RoutedEventArgs)
        Dim gridt As New MapWinGIS.Grid
        Try
            Dim mydlg As New System.Windows.Forms.OpenFileDialog
            mydlg.Title = "Import Grid"
            ' The grid object's own CdlgFilter supplies the list of raster formats that MapWinGIS
            ' can open.
            mydlg.Filter = gridt.CdlgFilter
            mydlg.CheckFileExists = True
            mydlg.ShowDialog()

            If (mydlg.SafeFileName = "") Then
                Exit Sub
            End If

            Dim myExt As String = IO.Path.GetExtension(mydlg.FileName).ToLower
            gridt.Open(mydlg.FileName)

            Dim thisGrid3DLayer As New GIS_3DGrid(IO.Path.GetFileNameWithoutExtension(mydlg.FileName))
            ' New grids start in "Onecolor" mode with a two-colour palette, SteelBlue and then
            ' Red. Min and Max record the value range of the grid.
            thisGrid3DLayer.ViewMode = "Onecolor"
            thisGrid3DLayer.ColorPalete.Add(Colors.SteelBlue.ToString)
            thisGrid3DLayer.ColorPalete.Add(Colors.Red.ToString)
            thisGrid3DLayer.Min = gridt.Minimum
            thisGrid3DLayer.Max = gridt.Maximum
            thisGrid3DLayer.dX = gridt.Header.dX
            thisGrid3DLayer.dY = gridt.Header.dY
            thisGrid3DLayer.cX = gridt.Header.XllCenter
            thisGrid3DLayer.cY = gridt.Header.YllCenter


            ' The arrays are indexed (row, col), while the MapWinGIS calls below take (col, row).
            ' For example, a grid of 3 rows by 4 columns gives 3×4 arrays filled by 12 Value and
            ' 12 CellToProj calls.
            Dim myGrid(0 To gridt.Header.NumberRows - 1, 0 To gridt.Header.NumberCols - 1) As Decimal
            Dim myGridX(0 To gridt.Header.NumberRows - 1, 0 To gridt.Header.NumberCols - 1) As Decimal
            Dim myGridY(0 To gridt.Header.NumberRows - 1, 0 To gridt.Header.NumberCols - 1) As Decimal


            Dim myPoint As New System.Windows.Point
            For row = 0 To gridt.Header.NumberRows - 1
                For col = 0 To gridt.Header.NumberCols - 1
                    myGrid(row, col) = gridt.Value(col, row)
                    ' CellToProj supplies the projected coordinates of the cell. These are stored
                    ' per cell in myGridX and myGridY, so the drawing code does not have to
                    ' recompute them from dX, dY and the lower-left centre.
                    gridt.CellToProj(col, row, myPoint.X, myPoint.Y)
                    myGridX(row, col) = myPoint.X
                    myGridY(row, col) = myPoint.Y
                Next
            Next
            thisGrid3DLayer.Row = gridt.Header.NumberRows
            thisGrid3DLayer.Col = gridt.Header.NumberCols
            ' The NodataValue is kept so that cells holding it can be told apart from real values
            ' in the myGrid array.
            thisGrid3DLayer.Nodata = gridt.Header.NodataValue
            thisGrid3DLayer.myGrid = myGrid
            thisGrid3DLayer.myGridX = myGridX
            thisGrid3DLayer.myGridY = myGridY
            Grids3DDefinition.Add(thisGrid3DLayer)
            ' The grid is closed only after all values are copied. On failure the Catch block
            ' closes it instead.
            gridt.Close()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            gridt.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the other list dialogs: it edits Grids3DDefinition in place and then
    ''' redraws.
    ''' </summary>
    Private Sub rb_3D_Grids_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim _3dg As New _3DGrid_List
            _3dg.myList.ItemsSource = Grids3DDefinition
            _3dg.ShowDialog()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub rb_3D_Lines_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim _3dl As New _3DLine_List
            _3dl.myList.ItemsSource = Lines3DDefinition
            _3dl.ShowDialog()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub rb_3D_Polygons_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim _3dpg As New _3DPolygon_List
            _3dpg.myList.ItemsSource = Polygons3DDefinition
            _3dpg.ShowDialog()

            RedrawModel()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The rotation dialog starts at the current Rotation. The new value is taken and the model
    ''' redrawn only when the dialog reports IsApply.
    ''' </summary>
    Private Sub rb_2DElement_Rotation_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myRotation As New _2D_ElementRotation
            myRotation.up_Rotation.Value = Rotation

            myRotation.ShowDialog()

            If (myRotation.IsApply = True) Then
                Rotation = myRotation.up_Rotation.Value
                Me.RedrawModel()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the 2D wells list over Wells2DDefinition and redraws afterwards.
    ''' </summary>
    Private Sub rb_2DConent_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim _2dw As New _2D_Wells_List
            _2dw.myList.ItemsSource = Wells2DDefinition
            _2dw.ShowDialog()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a new element width from an InputBox. Cancelling returns "", which leaves the width
    ''' unchanged. TryParse sets val to 0 on text it cannot parse, so "abc" and "-2" both fail the
    ''' val &gt; 0 test and are ignored, while "1.5" is accepted in the current culture.
    ''' </summary>
    Private Sub rb_2DElement_Width_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim val As Decimal = Well2DWidth

            Dim valString As String = InputBox("Type the element width value.", "Width", CStr(Well2DWidth))

            If (valString <> "") Then
                Decimal.TryParse(valString, val)

                If (val > 0) Then
                    Well2DWidth = val
                    RedrawModel()
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the wells to non-duplex drawing and redraws at once, with no confirmation.
    ''' </summary>
    Private Sub rb_2DWell_Duplex_False_Click(sender As Object, e As RoutedEventArgs)
        IsDuplex = False
        Me.RedrawModel()
    End Sub
    Private Sub rb_2DWell_Duplex_True_Click(sender As Object, e As RoutedEventArgs)
        IsDuplex = True
        Me.RedrawModel()
    End Sub
    ''' <summary>
    ''' Same input flow as the width handler, but any nonzero value is accepted, negative ones
    ''' included. Text that cannot be parsed becomes 0 and is ignored, so the scaling factor can
    ''' never be set to zero here.
    ''' </summary>
    Private Sub rb_2DWell_Scalling_Width_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim val As Decimal = ScalingFactor_Width

            Dim valString As String = InputBox("Type the scalling width value.", "Scalling Width", CStr(ScalingFactor_Width))

            If (valString <> "") Then
                Decimal.TryParse(valString, val)

                If (val <> 0) Then
                    ScalingFactor_Width = val
                    RedrawModel()
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Height counterpart of the width scaling handler, with the same nonzero rule.
    ''' </summary>
    Private Sub rb_2DWell_Scalling_Heigth_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim val As Decimal = ScalingFactor_Heigth

            Dim valString As String = InputBox("Type the scalling heigth value.", "Scalling Heigth", CStr(ScalingFactor_Heigth))

            If (valString <> "") Then
                Decimal.TryParse(valString, val)

                If (val <> 0) Then
                    ScalingFactor_Heigth = val
                    RedrawModel()
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the scrl panel as an image file, choosing the encoder from the extension the user
    ''' typed. The wait cursor is set first and restored after the Try, so it is reset whether
    ''' saving succeeds or fails.
    ''' </summary>
    Private Sub SaveImage_Click()
        Me.Cursor = Cursors.Wait

        Try

            Dim mySaveFile As New System.Windows.Forms.SaveFileDialog
            mySaveFile.Filter = ""
            mySaveFile.DefaultExt = ".png"
            mySaveFile.CheckPathExists = True
            mySaveFile.FileName = "WellPloter3D_View"
            mySaveFile.Title = "WellPloter 3D View"
            mySaveFile.OverwritePrompt = True

            mySaveFile.Filter = "BMP Image (.bmp)|*.bmp|JPG Image (.jpg)|*.jpg|JPEG Image (.jpeg)|*.jpeg|PNG Image (.png)|*.png|GIF Image (.gif)|*.gif|TIF Image (.tif)|*.tif|TIFF Image (.tiff)|*.tiff|WDP Image (.wdp)|*.wdp"

            If mySaveFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                Dim fInfo As New System.IO.FileInfo(mySaveFile.FileName)
                Dim ext As String = fInfo.Extension.ToLower(CultureInfo.InvariantCulture)
                Dim Encoder As BitmapEncoder = Nothing

                ' The match is made on the lower-cased extension, so ".PNG" picks the PNG encoder.
                ' Unknown or missing extensions fall back to BMP while keeping the typed file
                ' name.
                Select Case ext
                    Case ".bmp"
                        Encoder = New BmpBitmapEncoder()
                    Case ".jpg", ".jpeg"
                        Encoder = New JpegBitmapEncoder()
                    Case ".png"
                        Encoder = New PngBitmapEncoder()
                    Case ".gif"
                        Encoder = New GifBitmapEncoder()
                    Case ".tif", ".tiff"
                        Encoder = New TiffBitmapEncoder()
                    Case ".wdp"
                        Encoder = New WmpBitmapEncoder()
                    Case Else
                        Encoder = New BmpBitmapEncoder()
                End Select

                Dim vis As Grid = scrl
                If vis IsNot Nothing Then
                    ' Device DPI is derived from the window's composition transform. For example,
                    ' at 150% display scaling M11 is 1.5, giving 144 DPI, so a panel 800 units
                    ' wide renders to a 1200-pixel bitmap. Without a presentation source the code
                    ' assumes 96 DPI, which is a 1:1 size.
                    Dim ps As PresentationSource = PresentationSource.FromVisual(Me)
                    Dim realDpix As Decimal = 96
                    Dim realDpiY As Decimal = 96
                    If Not IsNothing(ps) Then
                        realDpix = 96.0 * ps.CompositionTarget.TransformToDevice.M11
                        realDpiY = 96.0 * ps.CompositionTarget.TransformToDevice.M22
                    End If

                    ' Arranging the panel at its own actual size places it at the origin before
                    ' rendering, so RenderTargetBitmap captures the panel rather than an offset
                    ' region.
                    scrl.Arrange(New Rect(New System.Windows.Size(scrl.ActualWidth, scrl.ActualHeight)))
                    Dim rtb As New RenderTargetBitmap(CInt(scrl.ActualWidth * Convert.ToDouble(realDpix) / 96.0), CInt(scrl.ActualHeight * Convert.ToDouble(realDpiY) / 96.0), Convert.ToDouble(realDpix), Convert.ToDouble(realDpiY), PixelFormats.Pbgra32)
                    rtb.Render(vis)

                    Encoder.Frames.Add(BitmapFrame.Create(rtb))

                    ' The Using block disposes the file stream even if Save throws. An existing
                    ' file was already confirmed for overwrite by the dialog.
                    Using imageStream As Stream = File.Create(mySaveFile.FileName)
                        Encoder.Save(imageStream)
                        imageStream.Close()
                    End Using


                End If

                ' Toggling the window state forces a fresh layout of the window after the manual
                ' Arrange call. The window always ends in Normal state, even if it was maximized
                ' before saving.
                Me.WindowState = System.Windows.WindowState.Maximized
                Me.WindowState = System.Windows.WindowState.Normal
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Applies the colour from the WinColor picker as a new solid brush for the coordinate system
    ''' labels of my3D, but only when the picker reports IsApply. No redraw is needed because the
    ''' brush is set directly on the control.
    ''' </summary>
    Private Sub rb_CoordinatesLabelsColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim mycolor As New WinColor
            mycolor.ShowDialog()

            If (mycolor.IsApply = True) Then
                Me.my3D.CoordinateSystemLabelForeground = New SolidColorBrush(mycolor.myColorCanvas.SelectedColor)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#End Region

End Class
