' Draws a circular diagram of angle/magnitude records on the Diagram_Area canvas of a WPF control,
' with angle measured clockwise from the top and magnitude 0 to 90 running from the centre to the
' rim. PlotTectonogram is the drawing routine: it clears the canvas, draws the background circle,
' rings and axes, then places one dot per record, one wedge per record, or a 36×9 grid of cells,
' depending on Plot_DiagramType. In the segment modes it first adds every cell under a name built
' from its angle and magnitude bins and counts the records per bin. It then finds cells again
' through GetSegment to refill them, using GetColor to blend Plot_ColorPalete between the smallest
' and largest count. The public Plot_ fields and DataList are read afresh on each call, so callers
' set them and then redraw; the Loaded handler draws once, and the menu and properties handlers
' change fields before redrawing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Shapes

''' <summary>
''' Holds no drawn state of its own beyond Diagram_Area's children; every redraw rebuilds the
''' picture from the public fields below.
''' </summary>
Public Class c_Plot_Tectonogram

    'List osobnich dat
    Public DataList As New List(Of myDataClass.TectonicData)

    'ID zaznamu-dist
    Public ItemID As String

    'Promena abychom vedeli ze uz jsou data nactena...
    Public Nacitane As Boolean = False

    'Vizualni vlastnosti
    Public Plot_MainCircle_ForeColor As Color = Colors.DarkGray
    ''' <summary>
    ''' Thickness values are passed straight to StrokeThickness of the outer circle.
    ''' </summary>
    Public Plot_MainCircle_Thickness As Integer = 2
    Public Plot_MainCircle_BackColor As Color = Colors.White
    Public Plot_SecondCircle_ForeColor As Color = Colors.LightGray
    ''' <summary>
    ''' A value of 0 or less skips the nine inner rings entirely; the same test on
    ''' Plot_MainKriz_Thickness skips the two axis lines.
    ''' </summary>
    Public Plot_SecondCircle_Thickness As Integer = 1
    Public Plot_MainKriz_ForeColor As Color = Colors.LightGray
    Public Plot_MainKriz_Thickness As Integer = 1
    ''' <summary>
    ''' When True, Top_Image, Top_Line, Bottom_Image, Bottom_Line and Bottom_End_Line are hidden on
    ''' the next redraw, otherwise they are shown; the shown code reads it nowhere else.
    ''' </summary>
    Public Plot_IsIndividual As Boolean = False
    ''' <summary>
    ''' Compared case-sensitively: "Point" and "Bar" pick their own branches, and any other string
    ''' takes the cell-grid branch, where only "BarDensitySegments" colours cells by count and
    ''' everything else fills occupied cells with Plot_PointBackColor.
    ''' </summary>
    Public Plot_DiagramType As String = "Bar"
    ''' <summary>
    ''' Controls only the four text labels txt_1 to txt_4.
    ''' </summary>
    Public Plot_IsTextVisible As Boolean = True
    ''' <summary>
    ''' Diameter of each dot in Point mode; half of it is subtracted from the computed position so
    ''' the dot's centre, not its corner, lands on the data point.
    ''' </summary>
    Public Plot_PointSize As Integer = 5
    Public Plot_PointForeColor As Color = Colors.SteelBlue
    Public Plot_PointBackColor As Color = Colors.LightSteelBlue
    ''' <summary>
    ''' Colour strings in any form ColorConverter.ConvertFromString accepts; GetColor spreads them
    ''' evenly from the lowest to the highest cell count.
    ''' </summary>
    Public Plot_ColorPalete As New List(Of String)


    'Vosim diagram
    Public Sub PlotTectonogram()
        ' Any exception stops the drawing where it is, leaving the shapes added so far on the
        ' canvas, and is reported in a message box instead of propagating.
        Try
            'jestlize neni zvolena barva...
            If Me.Plot_ColorPalete.Count <= 1 Then
                ' GetColor divides by the palette size minus one, so at least two colours are
                ' needed; an existing single colour stays first, e.g. [Green] becomes [Green,
                ' Blue, Red].
                Plot_ColorPalete.Add(Colors.Blue.ToString)
                Plot_ColorPalete.Add(Colors.Red.ToString)
            End If


            'Nastavim prekresleni deleho diagramu... Musime to prekreslit!
            Diagram_Area.Children.Clear()
            ' Hidden rather than Collapsed keeps the labels' layout space, so the diagram area
            ' does not move when labels are switched off.
            If Plot_IsTextVisible = True Then
                txt_1.Visibility = Windows.Visibility.Visible
                txt_2.Visibility = Windows.Visibility.Visible
                txt_3.Visibility = Windows.Visibility.Visible
                txt_4.Visibility = Windows.Visibility.Visible
            Else
                txt_1.Visibility = Windows.Visibility.Hidden
                txt_2.Visibility = Windows.Visibility.Hidden
                txt_3.Visibility = Windows.Visibility.Hidden
                txt_4.Visibility = Windows.Visibility.Hidden
            End If

            'Oblast prekreslovani diagramu
            Dim iWidth As Decimal = Me.Diagram_Area.ActualWidth / 2


            'Mame ho zobrazit?
            'Top_Image Bottom_Image
            If Plot_IsIndividual Then
                ' Only visibility changes here; the shapes and their positions are untouched.
                Top_Image.Visibility = Windows.Visibility.Hidden
                Top_Line.Visibility = Windows.Visibility.Hidden
                Bottom_Image.Visibility = Windows.Visibility.Hidden
                Bottom_Line.Visibility = Windows.Visibility.Hidden
                Bottom_End_Line.Visibility = Windows.Visibility.Hidden
            Else
                Top_Image.Visibility = Windows.Visibility.Visible
                Top_Line.Visibility = Windows.Visibility.Visible
                Bottom_Image.Visibility = Windows.Visibility.Visible
                Bottom_Line.Visibility = Windows.Visibility.Visible
                Bottom_End_Line.Visibility = Windows.Visibility.Visible
            End If


            'Vsechna data...
            If Plot_DiagramType = "Point" Then
                'prepisu bod


                Dim myEll As New Ellipse
                ' The circle sits at the canvas origin with the canvas width as diameter, so its
                ' centre is (iWidth, iWidth), the point every later shape is measured from; before
                ' layout ActualWidth is 0 and everything collapses to size zero.
                myEll.Width = iWidth * 2
                myEll.Height = iWidth * 2
                myEll.Fill = New SolidColorBrush(Plot_MainCircle_BackColor)
                myEll.Stroke = New SolidColorBrush(Plot_MainCircle_ForeColor)
                myEll.StrokeThickness = Plot_MainCircle_Thickness
                Diagram_Area.Children.Add(myEll)

                'Vnitrni kruznice
                If (Plot_SecondCircle_Thickness > 0) Then
                    ' Nine rings with radii iWidth/9, 2·iWidth/9 and so on, one per 10 units of
                    ' magnitude because magnitude 90 reaches iWidth; with iWidth 90 the diameters
                    ' are 20, 40 … 180, the last coinciding with the outer circle.
                    For ci As Integer = 1 To 9
                        Dim myEll2 As New Ellipse
                        myEll2.Width = ((iWidth * 2) / 9) * ci
                        myEll2.Height = ((iWidth * 2) / 9) * ci
                        myEll2.Stroke = New SolidColorBrush(Plot_SecondCircle_ForeColor)
                        myEll2.StrokeThickness = Plot_SecondCircle_Thickness
                        Diagram_Area.Children.Add(myEll2)
                        ' Offsets each ring by half the difference in diameter so it shares the
                        ' outer circle's centre; with iWidth 90 the ci = 3 ring (diameter 60) goes
                        ' to (180 − 60) / 2 = 60.
                        Canvas.SetLeft(myEll2, (myEll.Width - myEll2.Width) / 2)
                        Canvas.SetTop(myEll2, (myEll.Width - myEll2.Width) / 2)
                    Next
                End If


                'osy
                If (Plot_MainKriz_Thickness > 0) Then
                    ' A vertical and a horizontal line through (iWidth, iWidth) spanning the full
                    ' diameter.
                    Dim myLng, myLng2 As Line
                    myLng = New Line
                    myLng.Stroke = New SolidColorBrush(Plot_MainKriz_ForeColor)
                    myLng.StrokeThickness = Plot_MainKriz_Thickness
                    myLng.X1 = iWidth
                    myLng.Y1 = 0
                    myLng.X2 = iWidth
                    myLng.Y2 = iWidth * 2
                    Diagram_Area.Children.Add(myLng)
                    myLng2 = New Line
                    myLng2.Stroke = New SolidColorBrush(Plot_MainKriz_ForeColor)
                    myLng2.StrokeThickness = Plot_MainKriz_Thickness
                    myLng2.X1 = 0
                    myLng2.Y1 = iWidth
                    myLng2.X2 = iWidth * 2
                    myLng2.Y2 = iWidth
                    Diagram_Area.Children.Add(myLng2)
                End If


                'Pridam body...
                For i As Integer = 0 To DataList.Count - 1
                    ' A fresh ellipse per record; its Canvas position is set only in one of the
                    ' angle branches below.
                    Dim myPoint As Ellipse = New Ellipse
                    myPoint.StrokeThickness = 1
                    myPoint.Stroke = New SolidColorBrush(Plot_PointForeColor)
                    myPoint.Fill = New SolidColorBrush(Plot_PointBackColor)
                    myPoint.Width = Plot_PointSize
                    myPoint.Height = Plot_PointSize
                    Diagram_Area.Children.Add(myPoint)

                    'osy
                    If (Plot_MainKriz_Thickness > 0) Then
                        ' Adds another pair of axis lines with the same coordinates on every pass;
                        ' because they follow this record's dot in Children, they are drawn over
                        ' it.
                        Dim myLng, myLng2 As Line
                        myLng = New Line
                        myLng.Stroke = New SolidColorBrush(Plot_MainKriz_ForeColor)
                        myLng.StrokeThickness = Plot_MainKriz_Thickness
                        myLng.X1 = iWidth
                        myLng.Y1 = 0
                        myLng.X2 = iWidth
                        myLng.Y2 = iWidth * 2
                        Diagram_Area.Children.Add(myLng)
                        myLng2 = New Line
                        myLng2.Stroke = New SolidColorBrush(Plot_MainKriz_ForeColor)
                        myLng2.StrokeThickness = Plot_MainKriz_Thickness
                        myLng2.X1 = 0
                        myLng2.Y1 = iWidth
                        myLng2.X2 = iWidth * 2
                        myLng2.Y2 = iWidth
                        Diagram_Area.Children.Add(myLng2)
                    End If


                    ' Angles outside 0 to 360 match no branch, so that dot gets no Canvas position
                    ' and is drawn at the canvas's top-left corner.
                    If DataList(i).Angle >= 0 And DataList(i).Angle <= 90 Then
                        Dim iY_Nova As Decimal
                        Dim iX_Nova As Decimal
                        ' Every branch reduces to Left = iWidth + r·sin(angle), Top = iWidth −
                        ' r·cos(angle) with r = Magnitude/90·iWidth; e.g. iWidth 100, PointSize 5,
                        ' angle 90, magnitude 45 gives Left 147.5, Top 97.5, half way out to the
                        ' right.
                        iY_Nova = iWidth - (Plot_PointSize / 2) + (DataList(i).Magnitude / 90) * (iWidth) * (Math.Cos(((90 - DataList(i).Angle) * Math.PI) / 180))
                        iX_Nova = iWidth - (Plot_PointSize / 2) - ((DataList(i).Magnitude / 90) * (iWidth) * (Math.Sin(((90 - DataList(i).Angle) * Math.PI) / 180)))
                        Canvas.SetLeft(myPoint, iY_Nova)
                        Canvas.SetTop(myPoint, iX_Nova)
                    ElseIf DataList(i).Angle >= 90 And DataList(i).Angle <= 180 Then
                        Dim iY_Nova As Decimal
                        Dim iX_Nova As Decimal
                        ' cos(angle − 90) equals sin(angle) and sin(angle − 90) equals
                        ' −cos(angle), so this is the same mapping written for the lower-right
                        ' quarter.
                        iY_Nova = iWidth - (Plot_PointSize / 2) + (DataList(i).Magnitude / 90) * (iWidth) * (Math.Cos(((DataList(i).Angle - 90) * Math.PI) / 180))
                        iX_Nova = iWidth - (Plot_PointSize / 2) + (DataList(i).Magnitude / 90) * (iWidth) * (Math.Sin(((DataList(i).Angle - 90) * Math.PI) / 180))
                        Canvas.SetLeft(myPoint, iY_Nova)
                        Canvas.SetTop(myPoint, iX_Nova)
                    ElseIf DataList(i).Angle >= 180 And DataList(i).Angle <= 270 Then
                        Dim iY_Nova As Decimal
                        Dim iX_Nova As Decimal
                        ' cos(angle + 90) is −sin(angle) and sin(angle + 90) is cos(angle), so the
                        ' negated terms again give the common mapping for the lower-left quarter.
                        iY_Nova = iWidth - (Plot_PointSize / 2) - ((DataList(i).Magnitude / 90) * (iWidth) * (Math.Cos(((DataList(i).Angle + 90) * Math.PI) / 180)))
                        iX_Nova = iWidth - (Plot_PointSize / 2) - ((DataList(i).Magnitude / 90) * (iWidth) * (Math.Sin(((DataList(i).Angle + 90) * Math.PI) / 180)))
                        Canvas.SetLeft(myPoint, iY_Nova)
                        Canvas.SetTop(myPoint, iX_Nova)
                    ElseIf DataList(i).Angle >= 270 And DataList(i).Angle <= 360 Then
                        Dim iY_Nova As Decimal
                        Dim iX_Nova As Decimal
                        ' An angle of exactly 360 lands here and is drawn at the same spot as 0.
                        iY_Nova = iWidth - (Plot_PointSize / 2) + (DataList(i).Magnitude / 90) * (iWidth) * (Math.Cos(((90 - DataList(i).Angle) * Math.PI) / 180))
                        iX_Nova = iWidth - (Plot_PointSize / 2) - ((DataList(i).Magnitude / 90) * (iWidth) * (Math.Sin(((90 - DataList(i).Angle) * Math.PI) / 180)))
                        Canvas.SetLeft(myPoint, iY_Nova)
                        Canvas.SetTop(myPoint, iX_Nova)
                    End If
                Next


            ElseIf Plot_DiagramType = "Bar" Then
                'prepisu bar


                Dim myEll As New Ellipse
                ' Same background circle, rings and axes as in Point mode, drawn before the wedges
                ' so the wedges sit on top.
                myEll.Width = iWidth * 2
                myEll.Height = iWidth * 2
                myEll.Fill = New SolidColorBrush(Plot_MainCircle_BackColor)
                myEll.Stroke = New SolidColorBrush(Plot_MainCircle_ForeColor)
                myEll.StrokeThickness = Plot_MainCircle_Thickness
                Diagram_Area.Children.Add(myEll)

                'Vnitrni kruznice
                If (Plot_SecondCircle_Thickness > 0) Then
                    For ci As Integer = 1 To 9
                        Dim myEll2 As New Ellipse
                        myEll2.Width = ((iWidth * 2) / 9) * ci
                        myEll2.Height = ((iWidth * 2) / 9) * ci
                        myEll2.Stroke = New SolidColorBrush(Plot_SecondCircle_ForeColor)
                        myEll2.StrokeThickness = Plot_SecondCircle_Thickness
                        Diagram_Area.Children.Add(myEll2)
                        Canvas.SetLeft(myEll2, (myEll.Width - myEll2.Width) / 2)
                        Canvas.SetTop(myEll2, (myEll.Width - myEll2.Width) / 2)
                    Next
                End If

                'osy
                If (Plot_MainKriz_Thickness > 0) Then
                    Dim myLng, myLng2 As Line
                    myLng = New Line
                    myLng.Stroke = New SolidColorBrush(Plot_MainKriz_ForeColor)
                    myLng.StrokeThickness = Plot_MainKriz_Thickness
                    myLng.X1 = iWidth
                    myLng.Y1 = 0
                    myLng.X2 = iWidth
                    myLng.Y2 = iWidth * 2
                    Diagram_Area.Children.Add(myLng)
                    myLng2 = New Line
                    myLng2.Stroke = New SolidColorBrush(Plot_MainKriz_ForeColor)
                    myLng2.StrokeThickness = Plot_MainKriz_Thickness
                    myLng2.X1 = 0
                    myLng2.Y1 = iWidth
                    myLng2.X2 = iWidth * 2
                    myLng2.Y2 = iWidth
                    Diagram_Area.Children.Add(myLng2)
                End If


                'Pridam body...
                For i As Integer = 0 To DataList.Count - 1
                    ' Angle and magnitude are held as whole numbers from here on; the wedge length
                    ' uses the magnitude directly and is not binned.
                    Dim iAngle As Integer = DataList(i).Angle
                    Dim iMagnitude As Integer = DataList(i).Magnitude

                    ' Anything at or above 360 is pulled to 359 so it falls in the 350–360 bin;
                    ' negative angles stay as they are, match no quarter below and draw nothing.
                    If iAngle >= 360 Then iAngle = 359

                    'Pridam segment...
                    Dim V1, V2, V3, V4 As New Point
                    ' Each angle is raised to the upper edge of its 10° bin, and the wedge spans
                    ' iAngle-10 to iAngle. The first matching ElseIf wins, so an exact multiple of
                    ' ten such as 20 stays 20 and draws 10–20, and 0 becomes 10. Between 180 and
                    ' 270 the angle is lowered to the lower edge instead, because that quarter
                    ' draws iAngle to iAngle+10, so 190 becomes 180 and draws 180–190.
                    If iAngle >= 0 And iAngle <= 90 Then
                        If iAngle >= 0 And iAngle <= 10 Then
                            iAngle = 10
                        ElseIf iAngle >= 10 And iAngle <= 20 Then
                            iAngle = 20
                        ElseIf iAngle >= 20 And iAngle <= 30 Then
                            iAngle = 30
                        ElseIf iAngle >= 30 And iAngle <= 40 Then
                            iAngle = 40
                        ElseIf iAngle >= 40 And iAngle <= 50 Then
                            iAngle = 50
                        ElseIf iAngle >= 50 And iAngle <= 60 Then
                            iAngle = 60
                        ElseIf iAngle >= 60 And iAngle <= 70 Then
                            iAngle = 70
                        ElseIf iAngle >= 70 And iAngle <= 80 Then
                            iAngle = 80
                        ElseIf iAngle >= 80 And iAngle <= 90 Then
                            iAngle = 90
                        End If

                        'x2
                        V1.X = 0
                        ' Wedge points are relative to the diagram centre, with Y growing
                        ' downwards, so points above the centre get negative Y.
                        V1.Y = 0

                        'x1
                        V3.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180)))
                        ' cos(100 − iAngle) equals sin(iAngle − 10), so V3 lies at azimuth iAngle
                        ' − 10 and V4 at iAngle; e.g. iWidth 90, magnitude 45, iAngle 30 gives V3
                        ' ≈ (15.4, −42.3) and V4 ≈ (22.5, −39.0).
                        V3.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle + 10) * Math.PI) / 180)))

                        'x3
                        V4.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle) * Math.PI) / 180)))
                        V4.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle) * Math.PI) / 180)))

                        ' A closed figure centre → V3 → V4 forms the triangular wedge for this
                        ' record.
                        Dim PathGeometry As New PathGeometry()
                        PathGeometry.FillRule = FillRule.Nonzero
                        Dim PathFigure As New PathFigure() With {.StartPoint = New Point(V1.X, V1.Y), .IsClosed = True}
                        PathGeometry.Figures.Add(PathFigure)
                        Dim LineSegment As New LineSegment() With {.Point = New Point(V3.X, V3.Y)}
                        PathFigure.Segments.Add(LineSegment)
                        Dim LineSegment2 As New LineSegment() With {.Point = New Point(V4.X, V4.Y)}
                        PathFigure.Segments.Add(LineSegment2)
                        ' With Stretch.Fill the geometry is drawn from the path's own top-left
                        ' corner, so the wedge's place on the canvas comes only from the Canvas
                        ' offsets set below.
                        Dim ResultPath As New Path() With {.Stretch = Stretch.Fill, .StrokeLineJoin = PenLineJoin.Round, .Stroke = New SolidColorBrush(Plot_PointForeColor), .StrokeThickness = 1, .Fill = New SolidColorBrush(Plot_PointBackColor), .Data = PathGeometry, .ToolTip = "Angle (" & iAngle - 10 & "° To " & iAngle & "°)" & vbNewLine & "Magnitude (" & iMagnitude & "° To " & iMagnitude + 10 & "°)"}
                        Diagram_Area.Children.Add(ResultPath)

                        ' iYKon2 is declared without a value and is 0, so the left edge sits at
                        ' the centre, which is the leftmost wedge point in this quarter; the top
                        ' comes from V3, the highest point, e.g. 90 − 42.3 = 47.7.
                        Dim iYKon2 As Decimal
                        Dim iY_Nova As Decimal = ((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle + 10) * Math.PI) / 180)))
                        Canvas.SetLeft(ResultPath, iWidth + iYKon2)
                        Canvas.SetTop(ResultPath, iWidth - iY_Nova)
                    ElseIf iAngle >= 90 And iAngle <= 180 Then
                        ' Angles in this quarter are raised to the upper edge of their bin as in
                        ' the first quarter, e.g. 134 becomes 140.
                        If iAngle >= 90 And iAngle <= 100 Then
                            iAngle = 100
                        ElseIf iAngle >= 100 And iAngle <= 110 Then
                            iAngle = 110
                        ElseIf iAngle >= 110 And iAngle <= 120 Then
                            iAngle = 120
                        ElseIf iAngle >= 120 And iAngle <= 130 Then
                            iAngle = 130
                        ElseIf iAngle >= 130 And iAngle <= 140 Then
                            iAngle = 140
                        ElseIf iAngle >= 140 And iAngle <= 150 Then
                            iAngle = 150
                        ElseIf iAngle >= 150 And iAngle <= 160 Then
                            iAngle = 160
                        ElseIf iAngle >= 160 And iAngle <= 170 Then
                            iAngle = 170
                        ElseIf iAngle >= 170 And iAngle <= 180 Then
                            iAngle = 180
                        End If

                        'x2
                        V1.X = 0
                        V1.Y = 0

                        'x1
                        V3.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((iAngle - 10 + 10 - 90) * Math.PI) / 180)))
                        ' The −10 and +10 cancel, so V3 lies at azimuth iAngle and V4 at iAngle −
                        ' 10; both are right of and below the centre.
                        V3.Y = ((iMagnitude / 90) * (iWidth) * (Math.Sin(((iAngle - 10 + 10 - 90) * Math.PI) / 180)))

                        'x3
                        V4.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((iAngle - 10 - 90) * Math.PI) / 180)))
                        V4.Y = ((iMagnitude / 90) * (iWidth) * (Math.Sin(((iAngle - 10 - 90) * Math.PI) / 180)))

                        Dim PathGeometry As New PathGeometry()
                        PathGeometry.FillRule = FillRule.Nonzero
                        Dim PathFigure As New PathFigure() With {.StartPoint = New Point(V1.X, V1.Y), .IsClosed = True}
                        PathGeometry.Figures.Add(PathFigure)
                        Dim LineSegment As New LineSegment() With {.Point = New Point(V3.X, V3.Y)}
                        PathFigure.Segments.Add(LineSegment)
                        Dim LineSegment2 As New LineSegment() With {.Point = New Point(V4.X, V4.Y)}
                        PathFigure.Segments.Add(LineSegment2)
                        ' The name follows the pattern "a" + lower bin edge + "m" + magnitude,
                        ' e.g. "a120m40" for iAngle 130 and magnitude 40.
                        Dim ResultPath As New Path() With {.Stretch = Stretch.Fill, .StrokeLineJoin = PenLineJoin.Round, .Stroke = New SolidColorBrush(Plot_PointForeColor), .StrokeThickness = 1, .Fill = New SolidColorBrush(Plot_PointBackColor), .Data = PathGeometry, .Name = "a" & iAngle - 10 & "m" & iMagnitude, .ToolTip = "Angle (" & iAngle - 10 & "° To " & iAngle & "°)" & vbNewLine & "Magnitude (" & iMagnitude & "° To " & iMagnitude + 10 & "°)"}
                        Diagram_Area.Children.Add(ResultPath)


                        ' Both offsets are declared without a value and are 0; the wedge lies
                        ' right of and below the centre, so its bounding box corner is the centre
                        ' itself.
                        Dim iYKon2 As Decimal
                        Dim iY_Nova As Decimal
                        Canvas.SetLeft(ResultPath, iWidth + iYKon2)
                        Canvas.SetTop(ResultPath, iWidth - iY_Nova)
                    ElseIf iAngle >= 180 And iAngle <= 270 Then
                        ' Here angles drop to the lower edge of their bin, e.g. 197 becomes 190,
                        ' and the wedge spans iAngle to iAngle + 10.
                        If iAngle >= 180 And iAngle <= 190 Then
                            iAngle = 180
                        ElseIf iAngle >= 190 And iAngle <= 200 Then
                            iAngle = 190
                        ElseIf iAngle >= 200 And iAngle <= 210 Then
                            iAngle = 200
                        ElseIf iAngle >= 210 And iAngle <= 220 Then
                            iAngle = 210
                        ElseIf iAngle >= 220 And iAngle <= 230 Then
                            iAngle = 220
                        ElseIf iAngle >= 230 And iAngle <= 240 Then
                            iAngle = 230
                        ElseIf iAngle >= 240 And iAngle <= 250 Then
                            iAngle = 240
                        ElseIf iAngle >= 250 And iAngle <= 260 Then
                            iAngle = 250
                        ElseIf iAngle >= 260 And iAngle <= 270 Then
                            iAngle = 260
                        End If

                        'x2
                        V1.X = 0
                        V1.Y = 0

                        'x1
                        V3.X = -((iMagnitude / 90) * (iWidth) * Math.Cos(((iAngle + 90) * Math.PI) / 180))
                        ' Through cos(a + 90) = −sin(a), V3 is at azimuth iAngle and V4 at iAngle
                        ' + 10, both left of and below the centre.
                        V3.Y = -((iMagnitude / 90) * (iWidth) * Math.Sin(((iAngle + 90) * Math.PI) / 180))

                        'x3
                        V4.X = -((iMagnitude / 90) * (iWidth) * Math.Cos(((iAngle + 10 + 90) * Math.PI) / 180))
                        V4.Y = -((iMagnitude / 90) * (iWidth) * Math.Sin(((iAngle + 10 + 90) * Math.PI) / 180))

                        Dim PathGeometry As New PathGeometry()
                        PathGeometry.FillRule = FillRule.Nonzero
                        Dim PathFigure As New PathFigure() With {.StartPoint = New Point(V1.X, V1.Y), .IsClosed = True}
                        PathGeometry.Figures.Add(PathFigure)
                        ' V2 is never assigned and stays at (0, 0), so this first segment has zero
                        ' length and the outline is still centre → V3 → V4.
                        Dim LineSegment As New LineSegment() With {.Point = New Point(V2.X, V2.Y)}
                        PathFigure.Segments.Add(LineSegment)
                        Dim LineSegment3 As New LineSegment() With {.Point = New Point(V3.X, V3.Y)}
                        PathFigure.Segments.Add(LineSegment3)
                        Dim LineSegment4 As New LineSegment() With {.Point = New Point(V4.X, V4.Y)}
                        PathFigure.Segments.Add(LineSegment4)
                        ' Unlike the other quarters, the name and tooltip use iAngle itself as the
                        ' lower edge, because the angle was lowered rather than raised.
                        Dim ResultPath As New Path() With {.Stretch = Stretch.Fill, .StrokeLineJoin = PenLineJoin.Round, .Stroke = New SolidColorBrush(Plot_PointForeColor), .StrokeThickness = 1, .Fill = New SolidColorBrush(Plot_PointBackColor), .Data = PathGeometry, .Name = "a" & iAngle & "m" & iMagnitude, .ToolTip = "Angle (" & iAngle & "° To " & iAngle + 10 & "°)" & vbNewLine & "Magnitude (" & iMagnitude & "° To " & iMagnitude + 10 & "°)"}
                        Diagram_Area.Children.Add(ResultPath)


                        ' V4 is the leftmost point in this quarter, so the left offset comes from
                        ' its X; iX_Nova is 0 because the wedge's top is the centre.
                        Dim iY_Nova As Decimal = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((iAngle + 10 + 90) * Math.PI) / 180)))
                        Dim iX_Nova As Decimal
                        Canvas.SetLeft(ResultPath, iWidth - iY_Nova)
                        Canvas.SetTop(ResultPath, iWidth - iX_Nova)
                    ElseIf iAngle >= 270 And iAngle <= 360 Then
                        ' Angles are raised to the upper edge again; the earlier clamp makes 359
                        ' become 360.
                        If iAngle >= 270 And iAngle <= 280 Then
                            iAngle = 280
                        ElseIf iAngle >= 280 And iAngle <= 290 Then
                            iAngle = 290
                        ElseIf iAngle >= 290 And iAngle <= 300 Then
                            iAngle = 300
                        ElseIf iAngle >= 300 And iAngle <= 310 Then
                            iAngle = 310
                        ElseIf iAngle >= 310 And iAngle <= 320 Then
                            iAngle = 320
                        ElseIf iAngle >= 320 And iAngle <= 330 Then
                            iAngle = 330
                        ElseIf iAngle >= 330 And iAngle <= 340 Then
                            iAngle = 340
                        ElseIf iAngle >= 340 And iAngle <= 350 Then
                            iAngle = 350
                        ElseIf iAngle >= 350 And iAngle <= 360 Then
                            iAngle = 360
                        End If

                        'x2
                        V1.X = 0
                        V1.Y = 0

                        'x1
                        V3.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180)))
                        ' Same formulas as the first quarter: V3 at azimuth iAngle − 10, V4 at
                        ' iAngle, both left of and above the centre.
                        V3.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle + 10) * Math.PI) / 180)))

                        'x3
                        V4.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle) * Math.PI) / 180)))
                        V4.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle) * Math.PI) / 180)))

                        Dim PathGeometry As New PathGeometry()
                        PathGeometry.FillRule = FillRule.Nonzero
                        Dim PathFigure As New PathFigure() With {.StartPoint = New Point(V1.X, V1.Y), .IsClosed = True}
                        PathGeometry.Figures.Add(PathFigure)
                        ' V2 keeps its default (0, 0), giving a zero-length segment before V3.
                        Dim LineSegment As New LineSegment() With {.Point = New Point(V2.X, V2.Y)}
                        PathFigure.Segments.Add(LineSegment)
                        Dim LineSegment2 As New LineSegment() With {.Point = New Point(V3.X, V3.Y)}
                        PathFigure.Segments.Add(LineSegment2)
                        Dim LineSegment3 As New LineSegment() With {.Point = New Point(V4.X, V4.Y)}
                        PathFigure.Segments.Add(LineSegment3)
                        Dim ResultPath As New Path() With {.Stretch = Stretch.Fill, .StrokeLineJoin = PenLineJoin.Round, .Stroke = New SolidColorBrush(Plot_PointForeColor), .StrokeThickness = 1, .Fill = New SolidColorBrush(Plot_PointBackColor), .Data = PathGeometry, .Name = "a" & iAngle - 10 & "m" & iMagnitude, .ToolTip = "Angle (" & iAngle - 10 & "° To " & iAngle & "°)" & vbNewLine & "Magnitude (" & iMagnitude & "° To " & iMagnitude + 10 & "°)"}
                        Diagram_Area.Children.Add(ResultPath)


                        ' V3 is furthest left and V4 highest in this quarter, so their coordinates
                        ' give the bounding box corner.
                        Dim iY_Nova As Decimal = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180)))
                        Dim iX_Nova As Decimal = ((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle) * Math.PI) / 180)))
                        Canvas.SetLeft(ResultPath, iWidth + iY_Nova)
                        Canvas.SetTop(ResultPath, iWidth - iX_Nova)
                    End If
                Next

            Else
                'Vsechny vysece

                For iAngle As Integer = 10 To 360 Step 10
                    For iMagnitude As Integer = 0 To 80 Step 10
                        ' v1 and v2 are the inner corners and v3 and v4 the outer ones; for
                        ' iMagnitude 0 both inner corners are the centre and the cell is a
                        ' triangle.
                        Dim v1, v2, v3, v4 As New Point
                        ' The quarter is chosen by the cell's upper angle edge, and the first
                        ' match wins, so 90, 180, 270 and 360 fall in the lower-numbered quarter.
                        If iAngle >= 0 And iAngle <= 90 Then
                            ' Same polar mapping as the wedges: x = r·sin(azimuth), y =
                            ' −r·cos(azimuth), applied to the inner radius at both angle edges and
                            ' to the outer radius at both.
                            v1.X = (iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle) * Math.PI) / 180))
                            v1.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle) * Math.PI) / 180)))

                            v2.X = (iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180))
                            v2.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle + 10) * Math.PI) / 180)))

                            v3.X = ((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180))
                            v3.Y = -(((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((90 - iAngle + 10) * Math.PI) / 180)))

                            v4.X = ((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((90 - iAngle) * Math.PI) / 180))
                            v4.Y = -(((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((90 - iAngle) * Math.PI) / 180)))

                            Dim PathGeometry As New PathGeometry()
                            PathGeometry.FillRule = FillRule.Nonzero
                            Dim PathFigure As New PathFigure() With {.StartPoint = New Point(v1.X, v1.Y), .IsClosed = True}
                            PathGeometry.Figures.Add(PathFigure)
                            Dim LineSegment As New LineSegment() With {.Point = New Point(v2.X, v2.Y)}
                            PathFigure.Segments.Add(LineSegment)
                            Dim LineSegment2 As New LineSegment() With {.Point = New Point(v3.X, v3.Y)}
                            PathFigure.Segments.Add(LineSegment2)
                            Dim LineSegment3 As New LineSegment() With {.Point = New Point(v4.X, v4.Y)}
                            PathFigure.Segments.Add(LineSegment3)
                            ' The name "a" + lower angle edge + "m" + lower magnitude edge, e.g.
                            ' "a120m40" for the cell covering 120–130 and 40–50, is the key
                            ' GetSegment uses later to find and recolour this cell.
                            Dim ResultPath As New Path() With {.Stretch = Stretch.Fill, .StrokeLineJoin = PenLineJoin.Round, .Stroke = New SolidColorBrush(Plot_SecondCircle_ForeColor), .StrokeThickness = 1, .Fill = New SolidColorBrush(Plot_MainCircle_BackColor), .Data = PathGeometry, .Name = "a" & iAngle - 10 & "m" & iMagnitude, .ToolTip = "Angle (" & iAngle - 10 & "° To " & iAngle & "°)" & vbNewLine & "Magnitude (" & iMagnitude & "° To " & iMagnitude + 10 & "°)"}
                            Diagram_Area.Children.Add(ResultPath)

                            ' Left and Top are the top-left corner of the cell's bounding box:
                            ' here the leftmost corner is inner at iAngle − 10 and the highest is
                            ' outer at iAngle − 10.
                            Dim iYKon As Decimal = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180)))
                            Dim iXKon As Decimal = (((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((90 - iAngle + 10) * Math.PI) / 180)))
                            Canvas.SetLeft(ResultPath, iWidth + iYKon)
                            Canvas.SetTop(ResultPath, iWidth - iXKon)
                        ElseIf iAngle >= 90 And iAngle <= 180 Then
                            ' In this quarter the angle is measured from the positive X axis as
                            ' iAngle − 90, so Y comes out positive, below the centre.
                            v1.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((iAngle - 10 - 90) * Math.PI) / 180)))
                            v1.Y = ((iMagnitude / 90) * (iWidth) * (Math.Sin(((iAngle - 10 - 90) * Math.PI) / 180)))

                            v2.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((iAngle - 10 + 10 - 90) * Math.PI) / 180)))
                            v2.Y = ((iMagnitude / 90) * (iWidth) * (Math.Sin(((iAngle - 10 + 10 - 90) * Math.PI) / 180)))

                            v3.X = (((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((iAngle - 10 + 10 - 90) * Math.PI) / 180)))
                            v3.Y = (((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((iAngle - 10 + 10 - 90) * Math.PI) / 180)))

                            v4.X = (((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((iAngle - 10 - 90) * Math.PI) / 180)))
                            v4.Y = (((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((iAngle - 10 - 90) * Math.PI) / 180)))

                            Dim PathGeometry As New PathGeometry()
                            PathGeometry.FillRule = FillRule.Nonzero
                            Dim PathFigure As New PathFigure() With {.StartPoint = New Point(v1.X, v1.Y), .IsClosed = True}
                            PathGeometry.Figures.Add(PathFigure)
                            Dim LineSegment As New LineSegment() With {.Point = New Point(v2.X, v2.Y)}
                            PathFigure.Segments.Add(LineSegment)
                            Dim LineSegment2 As New LineSegment() With {.Point = New Point(v3.X, v3.Y)}
                            PathFigure.Segments.Add(LineSegment2)
                            Dim LineSegment3 As New LineSegment() With {.Point = New Point(v4.X, v4.Y)}
                            PathFigure.Segments.Add(LineSegment3)
                            Dim ResultPath As New Path() With {.Stretch = Stretch.Fill, .StrokeLineJoin = PenLineJoin.Round, .Stroke = New SolidColorBrush(Plot_SecondCircle_ForeColor), .StrokeThickness = 1, .Fill = New SolidColorBrush(Plot_MainCircle_BackColor), .Data = PathGeometry, .Name = "a" & iAngle - 10 & "m" & iMagnitude, .ToolTip = "Angle (" & iAngle - 10 & "° To " & iAngle & "°)" & vbNewLine & "Magnitude (" & iMagnitude & "° To " & iMagnitude + 10 & "°)"}
                            Diagram_Area.Children.Add(ResultPath)

                            ' The leftmost corner is inner at iAngle and the highest is inner at
                            ' iAngle − 10, hence the inner radius in both offsets.
                            Dim iYKon As Decimal = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((iAngle - 90) * Math.PI) / 180)))
                            Dim iXKon As Decimal = ((iMagnitude / 90) * (iWidth) * (Math.Sin(((iAngle - 10 - 90) * Math.PI) / 180)))
                            Canvas.SetLeft(ResultPath, iWidth + iYKon)
                            Canvas.SetTop(ResultPath, iWidth + iXKon)
                        ElseIf iAngle >= 180 And iAngle <= 270 Then
                            ' The negated cos/sin of (angle + 90) again give x = r·sin(azimuth), y
                            ' = −r·cos(azimuth) for the lower-left quarter.
                            v1.X = -((iMagnitude / 90) * (iWidth) * (Math.Cos(((iAngle + 90) * Math.PI) / 180)))
                            v1.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((iAngle + 90) * Math.PI) / 180)))

                            v2.X = -((iMagnitude / 90) * (iWidth) * (Math.Cos(((iAngle - 10 + 90) * Math.PI) / 180)))
                            v2.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((iAngle - 10 + 90) * Math.PI) / 180)))

                            v3.X = -(((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((iAngle - 10 + 90) * Math.PI) / 180)))
                            v3.Y = -(((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((iAngle - 10 + 90) * Math.PI) / 180)))

                            v4.X = -(((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((iAngle + 90) * Math.PI) / 180)))
                            v4.Y = -(((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((iAngle + 90) * Math.PI) / 180)))

                            Dim PathGeometry As New PathGeometry()
                            PathGeometry.FillRule = FillRule.Nonzero
                            Dim PathFigure As New PathFigure() With {.StartPoint = New Point(v1.X, v1.Y), .IsClosed = True}
                            PathGeometry.Figures.Add(PathFigure)
                            Dim LineSegment As New LineSegment() With {.Point = New Point(v2.X, v2.Y)}
                            PathFigure.Segments.Add(LineSegment)
                            Dim LineSegment2 As New LineSegment() With {.Point = New Point(v3.X, v3.Y)}
                            PathFigure.Segments.Add(LineSegment2)
                            Dim LineSegment3 As New LineSegment() With {.Point = New Point(v4.X, v4.Y)}
                            PathFigure.Segments.Add(LineSegment3)
                            Dim ResultPath As New Path() With {.Stretch = Stretch.Fill, .StrokeLineJoin = PenLineJoin.Round, .Stroke = New SolidColorBrush(Plot_SecondCircle_ForeColor), .StrokeThickness = 1, .Fill = New SolidColorBrush(Plot_MainCircle_BackColor), .Data = PathGeometry, .Name = "a" & iAngle - 10 & "m" & iMagnitude, .ToolTip = "Angle (" & iAngle - 10 & "° To " & iAngle & "°)" & vbNewLine & "Magnitude (" & iMagnitude & "° To " & iMagnitude + 10 & "°)"}
                            Diagram_Area.Children.Add(ResultPath)

                            ' The leftmost corner is outer at iAngle and the highest is inner at
                            ' iAngle − 10; the minus signs undo the negative cosine and sine.
                            Dim iYKon As Decimal = (((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((iAngle + 90) * Math.PI) / 180)))
                            Dim iXKon As Decimal = ((iMagnitude / 90) * (iWidth) * (Math.Sin(((iAngle + 90) * Math.PI) / 180)))
                            Canvas.SetLeft(ResultPath, iWidth - iYKon)
                            Canvas.SetTop(ResultPath, iWidth - iXKon)
                        ElseIf iAngle >= 270 And iAngle <= 360 Then
                            ' Same formulas as the first quarter, for cells left of and above the
                            ' centre.
                            v1.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle) * Math.PI) / 180)))
                            v1.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle) * Math.PI) / 180)))

                            v2.X = ((iMagnitude / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180)))
                            v2.Y = -((iMagnitude / 90) * (iWidth) * (Math.Sin(((90 - iAngle + 10) * Math.PI) / 180)))

                            v3.X = ((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180))
                            v3.Y = -(((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((90 - iAngle + 10) * Math.PI) / 180)))

                            v4.X = ((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((90 - iAngle) * Math.PI) / 180))
                            v4.Y = -(((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((90 - iAngle) * Math.PI) / 180)))

                            Dim PathGeometry As New PathGeometry()
                            PathGeometry.FillRule = FillRule.Nonzero
                            Dim PathFigure As New PathFigure() With {.StartPoint = New Point(v1.X, v1.Y), .IsClosed = True}
                            PathGeometry.Figures.Add(PathFigure)
                            Dim LineSegment As New LineSegment() With {.Point = New Point(v2.X, v2.Y)}
                            PathFigure.Segments.Add(LineSegment)
                            Dim LineSegment2 As New LineSegment() With {.Point = New Point(v3.X, v3.Y)}
                            PathFigure.Segments.Add(LineSegment2)
                            Dim LineSegment3 As New LineSegment() With {.Point = New Point(v4.X, v4.Y)}
                            PathFigure.Segments.Add(LineSegment3)
                            Dim ResultPath As New Path() With {.Stretch = Stretch.Fill, .StrokeLineJoin = PenLineJoin.Round, .Stroke = New SolidColorBrush(Plot_SecondCircle_ForeColor), .StrokeThickness = 1, .Fill = New SolidColorBrush(Plot_MainCircle_BackColor), .Data = PathGeometry, .Name = "a" & iAngle - 10 & "m" & iMagnitude, .ToolTip = "Angle (" & iAngle - 10 & "° To " & iAngle & "°)" & vbNewLine & "Magnitude (" & iMagnitude & "° To " & iMagnitude + 10 & "°)"}
                            Diagram_Area.Children.Add(ResultPath)

                            ' The leftmost corner is outer at iAngle − 10 and the highest is outer
                            ' at iAngle, so the outer radius is used for both offsets.
                            Dim iYKon As Decimal = ((iMagnitude + 10) / 90) * (iWidth) * (Math.Cos(((90 - iAngle + 10) * Math.PI) / 180))
                            Dim iXKon As Decimal = ((iMagnitude + 10) / 90) * (iWidth) * (Math.Sin(((90 - iAngle) * Math.PI) / 180))
                            Canvas.SetLeft(ResultPath, iWidth + iYKon)
                            Canvas.SetTop(ResultPath, iWidth - iXKon)
                        End If
                    Next
                Next

                'Tady vykreslim od nejhusteji prosireneho, k nejmene

                'Pole ve kterem bude ulozeno co kam ma jit
                Dim iKam(35, 8) As Integer

                ' Counts records into iKam(angle bin, magnitude bin), bins 10 units wide, matching
                ' the cells drawn above.
                For j As Integer = 0 To DataList.Count - 1
                    'Angle
                    Dim iMag As Decimal = DataList(j).Angle
                    ' Clamping to 355 and 89 keeps 360 and above in angle bin 35 and 90 and above
                    ' in magnitude bin 8, inside the array's 0–35 and 0–8 bounds.
                    If iMag >= 360 Then iMag = 355

                    'Magnitude
                    Dim iMag2 As Decimal = DataList(j).Magnitude
                    If iMag2 >= 90 Then iMag2 = 89


                    ' Repeated subtraction yields floor(value / 10) for non-negative input, e.g.
                    ' 123.4 gives 12; a negative value skips the loop and is counted in bin 0.
                    Dim IND As Decimal = 0
                    While iMag >= 10
                        IND = IND + 1
                        iMag = iMag - 10

                    End While
                    Dim IND2 As Decimal = 0
                    While iMag2 >= 10
                        IND2 = IND2 + 1
                        iMag2 = iMag2 - 10

                    End While

                    'Prepinat budu Value..
                    Dim tmpI As Integer = CInt(IND)
                    Dim tmpI2 As Integer = CInt(IND2)
                    ' e.g. angle 123.4 and magnitude 47 add one to iKam(12, 4).
                    iKam(tmpI, tmpI2) = iKam(tmpI, tmpI2) + 1
                Next
                'Tak nyni budu mit pocty pro kazde pole. Budu od nejhustsich bodu mnenit quady..


                'Velikost
                If Plot_DiagramType = "BarDensitySegments" Then
                    'Tak tady jednoduse napocitam koeficient z min a max z pole, to bude mojich 100%.
                    Dim Maximum As Decimal = 0
                    ' Minimum and Maximum are taken only over cells with at least one record; with
                    ' no records both stay 0 and no cell is recoloured below.
                    Dim Minimum As Decimal = 0

                    'Nejdrive si musim sehnat min a max...
                    For ci0 As Integer = 0 To 35
                        For ci1 As Integer = 0 To 8
                            ' Minimum starts at 0, so the first positive count seeds it through
                            ' the ElseIf, and later smaller positive counts lower it.
                            If (iKam(ci0, ci1) < Minimum) And (iKam(ci0, ci1) > 0) Then
                                Minimum = iKam(ci0, ci1)
                            ElseIf (Minimum = 0) And (iKam(ci0, ci1) > 0) Then
                                Minimum = iKam(ci0, ci1)
                            End If

                            ' Maximum becomes the largest positive count.
                            If (iKam(ci0, ci1) > Maximum) And (iKam(ci0, ci1) > 0) Then
                                Maximum = iKam(ci0, ci1)
                            ElseIf (Maximum = 0) And (iKam(ci0, ci1) > 0) Then
                                Maximum = iKam(ci0, ci1)
                            End If
                        Next
                    Next

                    ' The loops run 1-based and subtract one, so (ci0 − 1) and (ci1 − 1) are the
                    ' same bins as in iKam.
                    For ci0 As Integer = 1 To 36
                        For ci1 As Integer = 1 To 9
                            If iKam(ci0 - 1, ci1 - 1) > 0 Then
                                ' Bin (12, 4) rebuilds the name "a120m40", the cell drawn with
                                ' iAngle 130 and iMagnitude 40.
                                Dim myQuad As Path = GetSegment("a" & (ci0 - 1) * 10 & "m" & (ci1 - 1) * 10)
                                If Not IsNothing(myQuad) Then
                                    ' Colour is interpolated from the count between Minimum and
                                    ' Maximum, e.g. with counts 1 to 5 a cell holding 3 gets the
                                    ' palette midpoint.
                                    myQuad.Fill = New SolidColorBrush(GetColor(Minimum, Maximum, iKam(ci0 - 1, ci1 - 1)))
                                End If
                            End If
                        Next
                    Next
                Else
                    ' Occurrence mode: every cell holding at least one record gets
                    ' Plot_PointBackColor, whatever its count.
                    For ci0 As Integer = 1 To 36
                        For ci1 As Integer = 1 To 9
                            If iKam(ci0 - 1, ci1 - 1) > 0 Then
                                Dim myQuad As Path = GetSegment("a" & (ci0 - 1) * 10 & "m" & (ci1 - 1) * 10)
                                If Not IsNothing(myQuad) Then
                                    myQuad.Fill = New SolidColorBrush(Plot_PointBackColor)
                                End If
                            End If
                        Next
                    Next
                End If
            End If

        Catch ex As Exception
            ' The message text comes from the exception; the method then ends without redrawing.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Linear search of Diagram_Area's children; returns the first Path whose Name matches, or
    ''' Nothing when none does.
    ''' </summary>
    Public Function GetSegment(Name As String) As Path
        Try
            For Each item As UIElement In Me.Diagram_Area.Children
                Dim myPath As Path = TryCast(item, Path)
                If Not IsNothing(myPath) Then
                    If myPath.Name = Name Then
                        Return myPath
                    End If
                End If
            Next
        Catch ex As Exception
            ' A failure during enumeration is turned into Nothing, which PlotTectonogram treats as
            ' a missing cell and skips.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Spreads the palette colours evenly from Min to Max and linearly blends A, R, G and B between
    ''' the two colours around Value.
    ''' </summary>
    Public Function GetColor(Min As Decimal, Max As Decimal, Value As Decimal) As Color

        Try
            'Tak tady pujde o to zjistit si pozice...
            Dim myColors As New List(Of Color)
            Dim myPositions As New List(Of Decimal)
            For i As Integer = 0 To Me.Plot_ColorPalete.Count - 1
                ' Each palette string is parsed into a Color, e.g. "#FF0000FF" for blue.
                Dim iColor As Color = ColorConverter.ConvertFromString(Plot_ColorPalete(i))

                myColors.Add(iColor)
            Next

            Dim StEnd As Decimal = Max
            Dim StStart As Decimal = Min
            ' When called from PlotTectonogram the palette holds at least two colours, so StR is
            ' at least 1.
            Dim StR As Integer = myColors.Count - 1
            For i As Integer = 0 To myColors.Count - 1
                ' Positions go from Min to Max in equal steps, e.g. three colours with Min 1 and
                ' Max 5 sit at 1, 3 and 5.
                myPositions.Add(StStart + (StEnd - StStart) * i / StR)
            Next

            Dim myVal As Decimal = Value

            ' The first interval containing Value wins, so a value on a shared boundary takes the
            ' lower interval; a value outside Min..Max matches none and the function returns the
            ' default Color value.
            For i As Integer = 0 To myPositions.Count - 2
                If myPositions(i) <= myVal And myVal <= myPositions(i + 1) Then
                    'Nasel jsem interval
                    Dim i_max As Decimal = 0
                    ' i_max is always 0, so i_min − i_max is Value's distance into the interval
                    ' and i_end − i_max its length.
                    Dim i_min As Decimal = myVal - myPositions(i)
                    Dim i_end As Decimal = myPositions(i + 1) - myPositions(i)
                    ' When Min equals Max the interval has zero length and the first colour is
                    ' returned, avoiding a division by zero.
                    If i_end = i_max Then Return myColors(i)

                    ' e.g. Blue to Red with Min 1, Max 5, Value 3: fraction 0.5 gives R 127.5 and
                    ' B 127.5, which CInt rounds to 128, so the result is #FF800080.
                    Dim Alfa As Integer = CInt(CDec(myColors(i).A) + ((CDec((CInt(myColors(i + 1).A) - myColors(i).A))) * ((i_min - i_max) / (i_end - i_max))))
                    Dim Red As Integer = CInt(CDec(myColors(i).R) + ((CDec((CInt(myColors(i + 1).R) - myColors(i).R))) * ((i_min - i_max) / (i_end - i_max))))
                    Dim Green As Integer = CInt(CDec(myColors(i).G) + ((CDec((CInt(myColors(i + 1).G) - myColors(i).G))) * ((i_min - i_max) / (i_end - i_max))))
                    Dim Blue As Integer = CInt(CDec(myColors(i).B) + ((CDec((CInt(myColors(i + 1).B) - myColors(i).B))) * ((i_min - i_max) / (i_end - i_max))))
                    Return Color.FromArgb(Alfa, Red, Green, Blue)
                End If
            Next
        Catch ex As Exception
            ' Errors, e.g. an unparsable palette string, are shown to the user and the default
            ' Color value is returned.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Function


    'Zavolani prekresleni vykresu
    Private Sub c_Plot_Tectonogram_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Loaded can fire again when the control re-enters the visual tree; Nacitane limits the
        ' automatic draw to the first time.
        If Nacitane = False Then
            Me.PlotTectonogram()
            Nacitane = True
        End If
    End Sub

    'Prekresit tectonogram
    Private Sub mn_RedrawTectonogram_Click(sender As Object, e As RoutedEventArgs)
        ' Redraws with the current settings, e.g. after the control's width changed, since all
        ' sizes derive from ActualWidth.
        Me.PlotTectonogram()
    End Sub

    'Tectonogram as points
    Private Sub mn_ModeAsPoints_Click(sender As Object, e As RoutedEventArgs)
        ' Each mode handler sets the exact string PlotTectonogram compares against and redraws
        ' immediately.
        Plot_DiagramType = "Point"
        Me.PlotTectonogram()
    End Sub

    'Tectonogram as bars
    Private Sub mn_ModeAsBars_Click(sender As Object, e As RoutedEventArgs)
        Plot_DiagramType = "Bar"
        Me.PlotTectonogram()
    End Sub

    'Tectonogram as density segments
    Private Sub mn_ModeAsDensitySegments_Click(sender As Object, e As RoutedEventArgs)
        Plot_DiagramType = "BarDensitySegments"
        Me.PlotTectonogram()
    End Sub

    'Tectonogram as occurence segments
    Private Sub mn_ModeAsOccurenceSemgments_Click(sender As Object, e As RoutedEventArgs)
        Plot_DiagramType = "BarOccurenceSegments"
        Me.PlotTectonogram()
    End Sub


    'Tectonogram vlastnosti
    Private Sub mn_Tectonogram_Properties_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Copies the current settings into the properties dialog; Plot_IsIndividual and
            ' Plot_DiagramType are not passed.
            Dim myShow As New win_OtherData_Tectonic_Properties
            myShow.Plot_MainCircle_ForeColor = Me.Plot_MainCircle_ForeColor
            myShow.Plot_MainCircle_Thickness = Me.Plot_MainCircle_Thickness
            myShow.Plot_MainCircle_BackColor = Me.Plot_MainCircle_BackColor
            myShow.Plot_SecondCircle_ForeColor = Me.Plot_SecondCircle_ForeColor
            myShow.Plot_SecondCircle_Thickness = Me.Plot_SecondCircle_Thickness
            myShow.Plot_MainKriz_ForeColor = Me.Plot_MainKriz_ForeColor
            myShow.Plot_MainKriz_Thickness = Me.Plot_MainKriz_Thickness
            myShow.Plot_PointSize = Me.Plot_PointSize
            myShow.Plot_PointForeColor = Me.Plot_PointForeColor
            myShow.Plot_PointBackColor = Me.Plot_PointBackColor
            myShow.Plot_IsTextVisible = Me.Plot_IsTextVisible

            ' The dialog's palette takes parsed Color values, converted from the stored strings.
            For i As Integer = 0 To Me.Plot_ColorPalete.Count - 1
                myShow.Plot_ColorPalete.Add(ColorConverter.ConvertFromString(Me.Plot_ColorPalete.Item(i)))
            Next

            ' ShowDialog blocks until the dialog closes, so the values read below are final.
            myShow.ShowDialog()

            ' Only when isApply is set are settings read back from the dialog's pickers and
            ' spinners; otherwise nothing changes and no redraw happens.
            If myShow.isApply = True Then
                'Aplikuji.. 
                Me.Plot_MainCircle_ForeColor = myShow.cp_MainCircleForeColor.SelectedColor
                Me.Plot_MainCircle_Thickness = myShow.up_CircleThickness.Value
                Me.Plot_MainCircle_BackColor = myShow.cp_MainCircleBackColor.SelectedColor
                Me.Plot_SecondCircle_ForeColor = myShow.cp_SecondCircleForeColor.SelectedColor
                Me.Plot_SecondCircle_Thickness = myShow.up_SecondCircleThickness.Value
                Me.Plot_MainKriz_ForeColor = myShow.cp_MainCross_ForeColor.SelectedColor
                Me.Plot_MainKriz_Thickness = myShow.up_MainCrossThickness.Value
                Me.Plot_PointSize = myShow.up_PointSize.Value
                Me.Plot_PointForeColor = myShow.cp_Point_ForeColor.SelectedColor
                Me.Plot_PointBackColor = myShow.cp_Point_BackColor.SelectedColor
                ' The palette is replaced rather than merged, each Color stored back as its string
                ' form.
                Me.Plot_ColorPalete.Clear()
                For i As Integer = 0 To myShow.Plot_ColorPalete.Count - 1
                    Me.Plot_ColorPalete.Add(myShow.Plot_ColorPalete(i).ToString)
                Next


                'Popisky
                If myShow.cb_LabelsVisibility.SelectedIndex = 0 Then
                    ' Label visibility is read from the combo box's first item, not from the
                    ' Plot_IsTextVisible value handed to the dialog.
                    Me.Plot_IsTextVisible = True
                Else
                    Me.Plot_IsTextVisible = False
                End If
                ' Redraws so the applied settings show at once.
                Me.PlotTectonogram()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
