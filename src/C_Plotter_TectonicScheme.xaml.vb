' Shows the structural measurements of one item in a well as tectonogram diagrams on a canvas,
' beside OxyPlot depth and altitude axes. RedrawScheme is the central path: it reads the well
' altitude and matching measurements from application-wide lists, attaches a legend once when in a
' log plot, configures both axes, then builds diagrams according to TectonogramMode. Each diagram
' copies its style from TectonicSampleDiagram, which serves only as a template. The context-menu
' handlers change a field, an axis or the layout and then mostly call RedrawScheme. WellID,
' ItemID, PlotMaxDepth and the layers are expected to be set before the first redraw.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Documents
Imports OxyPlot.Axes
Imports OxyPlot

Public Class c_Plotter_TectonicScheme

    ''' <summary>
    ''' Rebuilt from the application's list, filtered by ItemID, on every redraw, so anything added
    ''' here from outside is discarded on the next redraw.
    ''' </summary>
    Public Measurements As New List(Of myDataClass.TectonicData)

    ''' <summary>
    ''' Looked up in WellsList to fetch the altitude (Z) that tops the altitude axis.
    ''' </summary>
    Public WellID As String
    ''' <summary>
    ''' Selects which entries of TectonicData_Item become Measurements.
    ''' </summary>
    Public ItemID As String

    ''' <summary>
    ''' Created by RedrawScheme only when IsInLogPlot is set and no legend exists yet. The menu
    ''' handlers copy background, border, margin, width and column onto it whenever it is present.
    ''' </summary>
    Public AttachedLegend As c_Plotter_Legend
    Public IsInLogPlot As Boolean = False

    ''' <summary>
    ''' Never added to the canvas. Its style and diagram type are copied into every diagram that
    ''' RedrawScheme builds, and the visual-properties and diagram-type handlers edit it.
    ''' </summary>
    Public TectonicSampleDiagram As New c_Plot_Tectonogram

    ''' <summary>
    ''' Used only in ByLayers mode; replaced through SetLayers_Click.
    ''' </summary>
    Public TectonicLayers As List(Of myDataClass.TectonicLayersSet) = New List(Of myDataClass.TectonicLayersSet)
    Public PlotBorderThickness As Integer = 1
    Public PlotBorderColor As Color = Colors.Transparent
    ''' <summary>
    ''' Sets the depth axis maximum only when positive. It is also the divisor that maps depths to
    ''' canvas pixels in ByData and ByLayers modes, and the limit beyond which layers are skipped.
    ''' </summary>
    Public PlotMaxDepth As Decimal = -1
    Public WellMargin As Decimal = 20
    Public IsVisibleDepthAxis As Boolean = True
    Public DepthAxisWidth As Decimal = 60
    Public AltitudeAxisWidth As Decimal = 60
    Public IsVisibleAltitudeAxis As Boolean = False
    ''' <summary>
    ''' Overwritten by the matching well's Z on each redraw and used as the top of the altitude
    ''' axis.
    ''' </summary>
    Public AltitudeStart As Decimal = 0
    ''' <summary>
    ''' RedrawScheme checks for "OneDiagram", "ByData" and "ByLayers". Any other value still
    ''' refreshes the axes but draws no diagram.
    ''' </summary>
    Public TectonogramMode As String = "OneDiagram"

    Public Sub RedrawScheme()
        ' Any exception raised in the steps below is shown in a message box, and whatever was
        ' drawn before the failure stays on the canvas.
        Try
            ' The first well whose ID matches wins. If none matches, AltitudeStart keeps its
            ' previous value.
            For i = 0 To My.Application.WellsList.Count - 1
                If My.Application.WellsList(i).ID = Me.WellID Then
                    Me.AltitudeStart = My.Application.WellsList(i).Z
                    Exit For
                End If
            Next

            ' Cleared before refilling, so repeated redraws do not duplicate measurements.
            Me.Measurements.Clear()
            For i = 0 To My.Application.TectonicData_Item.Count - 1
                If My.Application.TectonicData_Item(i).ItemID = Me.ItemID Then
                    Me.Measurements.Add(My.Application.TectonicData_Item(i))
                End If
            Next

            ' The legend is built only once. Later redraws do not update the measurement count
            ' written into it.
            If Me.IsInLogPlot = True AndAlso IsNothing(Me.AttachedLegend) = True Then
                Dim NewLegend As New c_Plotter_Legend
                NewLegend.Width = Me.Width

                ' Only the rich-text part of the legend stays visible; its plot and list are
                ' hidden.
                NewLegend.MyPlot.Visibility = Visibility.Collapsed
                NewLegend.MyList.Visibility = Visibility.Collapsed

                Dim MyLegend As New FlowDocument
                Dim MyTitle As New Paragraph
                MyTitle.FontSize = 14
                MyTitle.Padding = New Thickness(0)
                MyTitle.Margin = New Thickness(0)
                MyTitle.FontWeight = System.Windows.FontWeights.ExtraBold
                MyTitle.Foreground = New SolidColorBrush(Colors.SteelBlue)
                MyTitle.Inlines.Add("Structural Data")
                MyLegend.Blocks.Add(MyTitle)

                Dim MyBody As New Paragraph
                MyBody.FontSize = 10
                MyBody.Padding = New Thickness(0)
                MyBody.Margin = New Thickness(0)
                MyBody.FontWeight = System.Windows.FontWeights.Normal
                MyBody.Foreground = New SolidColorBrush(Colors.Black)

                ' Chooses singular or plural: 1 gives "1 measurement", while 0 or 5 gives "0
                ' measurements" or "5 measurements".
                If Me.Measurements.Count = 1 Then
                    MyBody.Inlines.Add(CStr(Me.Measurements.Count) & " measurement")
                Else
                    MyBody.Inlines.Add(CStr(Me.Measurements.Count) & " measurements")
                End If
                MyLegend.Blocks.Add(MyBody)

                NewLegend.MyText.Document = MyLegend

                ' The parent is converted to a Grid here. If it is not a Grid, the conversion
                ' throws and the catch reports it.
                Dim MyGrid As Grid = Me.Parent

                ' The legend shares the scheme's left, top and right margins but has no bottom
                ' margin. The margin handler keeps the same rule.
                NewLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                MyGrid.Children.Add(NewLegend)
                ' The legend goes into the same grid column as the scheme. SetColumn_Click later
                ' moves both together.
                Grid.SetColumn(NewLegend, Grid.GetColumn(Me))
                Me.AttachedLegend = NewLegend
            End If

            ' Border settings live in fields and are applied here, so the border handlers only
            ' need to store a value and redraw.
            Me.BorderThickness = New Thickness(Me.PlotBorderThickness)
            Me.BorderBrush = New SolidColorBrush(Me.PlotBorderColor)

            ' Removes the previous diagrams so that switching modes or redrawing never stacks old
            ' diagrams under new ones.
            Me.myCanvas.Children.Clear()

            If Me.IsVisibleDepthAxis = True Then
                myDepthPlot.Visibility = Visibility.Visible
                myDepthPlot.Width = CDbl(Me.DepthAxisWidth)

                ' When PlotMaxDepth is not positive, the axis keeps whatever maximum it already
                ' had.
                If Me.PlotMaxDepth > 0 Then myDepthAxis.Maximum = CDbl(Me.PlotMaxDepth)
                myDepthAxis.AbsoluteMinimum = 0

                ' StartPosition 1 with EndPosition 0 reverses the axis, so depth 0 sits at the top
                ' and grows downward like the diagrams placed below.
                myDepthAxis.EndPosition = 0
                myDepthAxis.StartPosition = 1

                ' Pan and zoom are disabled, so the axis cannot drift away from the depths at
                ' which diagrams are placed on the canvas.
                myDepthAxis.IsPanEnabled = False
                myDepthAxis.IsZoomEnabled = False

                myDepthAxis.IsAxisVisible = Me.IsVisibleDepthAxis

                myDepthAxis.Position = AxisPosition.Left

            Else
                myDepthPlot.Visibility = Visibility.Collapsed
            End If

            If Me.IsVisibleAltitudeAxis = True Then
                Me.myAltitudePlot.Visibility = Visibility.Visible
                Me.myAltitudePlot.Width = CDbl(Me.AltitudeAxisWidth)

                Me.myAltAxis.IsPanEnabled = False
                Me.myAltAxis.IsZoomEnabled = False

                Me.myAltAxis.IsAxisVisible = Me.IsVisibleAltitudeAxis
                Me.myAltAxis.Position = AxisPosition.Left
                Me.myAltAxis.PositionTier = 1

                ' The altitude axis runs from the well altitude at the top down to that altitude
                ' minus the depth maximum. For example, Z 350 with depth maximum 200 gives 350
                ' down to 150, so ticks line up with depth ticks. It reads myDepthAxis.Maximum
                ' even when the depth axis is hidden.
                Me.myAltAxis.Maximum = CDbl(Me.AltitudeStart)
                Me.myAltAxis.Minimum = CDbl(Me.AltitudeStart) - Me.myDepthAxis.Maximum

                Me.myAltAxis.AxislineColor = Colors.Black
                Me.myAltAxis.AxislineStyle = LineStyle.Solid
            Else
                Me.myAltitudePlot.Visibility = Visibility.Collapsed
            End If

            ' Both plots are re-rendered after their axis settings change, including a collapsed
            ' one.
            Me.myDepthPlot.RefreshPlot(True)
            Me.myAltitudePlot.RefreshPlot(True)


            ' ActualWidth and ActualHeight come from the last layout pass, so axis width changes
            ' made earlier in this call are not yet reflected in these sizes.
            Dim PlotWidth As Decimal = Me.myCanvas.ActualWidth
            Dim PlotHeight As Decimal = Me.myCanvas.ActualHeight

            ' One diagram holding every measurement, sized to fill the whole canvas.
            If Me.TectonogramMode = "OneDiagram" Then
                Dim NewDiagram As New c_Plot_Tectonogram

                NewDiagram.Plot_DiagramType = Me.TectonicSampleDiagram.Plot_DiagramType

                NewDiagram.Plot_MainCircle_ForeColor = Me.TectonicSampleDiagram.Plot_MainCircle_ForeColor
                NewDiagram.Plot_MainCircle_Thickness = Me.TectonicSampleDiagram.Plot_MainCircle_Thickness
                NewDiagram.Plot_MainCircle_BackColor = Me.TectonicSampleDiagram.Plot_MainCircle_BackColor

                NewDiagram.Plot_SecondCircle_ForeColor = Me.TectonicSampleDiagram.Plot_SecondCircle_ForeColor
                NewDiagram.Plot_SecondCircle_Thickness = Me.TectonicSampleDiagram.Plot_SecondCircle_Thickness

                NewDiagram.Plot_MainKriz_ForeColor = Me.TectonicSampleDiagram.Plot_MainKriz_ForeColor
                NewDiagram.Plot_MainKriz_Thickness = Me.TectonicSampleDiagram.Plot_MainKriz_Thickness

                NewDiagram.Plot_PointSize = Me.TectonicSampleDiagram.Plot_PointSize
                NewDiagram.Plot_PointForeColor = Me.TectonicSampleDiagram.Plot_PointForeColor
                NewDiagram.Plot_PointBackColor = Me.TectonicSampleDiagram.Plot_PointBackColor

                NewDiagram.Plot_IsTextVisible = Me.TectonicSampleDiagram.Plot_IsTextVisible

                ' A palette with fewer than two entries is replaced by blue and red. Otherwise the
                ' template's color strings are copied in order.
                If Me.TectonicSampleDiagram.Plot_ColorPalete.Count <= 1 Then
                    NewDiagram.Plot_ColorPalete.Add(Colors.Blue.ToString)
                    NewDiagram.Plot_ColorPalete.Add(Colors.Red.ToString)
                Else
                    For i = 0 To Me.TectonicSampleDiagram.Plot_ColorPalete.Count - 1
                        NewDiagram.Plot_ColorPalete.Add(Me.TectonicSampleDiagram.Plot_ColorPalete(i))
                    Next
                End If

                For i = 0 To Me.Measurements.Count - 1
                    NewDiagram.DataList.Add(Me.Measurements(i))
                Next
                NewDiagram.Width = PlotWidth
                NewDiagram.Height = PlotHeight

                NewDiagram.PlotTectonogram()

                Me.myCanvas.Children.Add(NewDiagram)

            ElseIf Me.TectonogramMode = "ByData" Then
                For i = 0 To Me.Measurements.Count - 1
                    Dim NewDiagram As New c_Plot_Tectonogram

                    NewDiagram.Plot_DiagramType = Me.TectonicSampleDiagram.Plot_DiagramType

                    NewDiagram.Plot_MainCircle_ForeColor = Me.TectonicSampleDiagram.Plot_MainCircle_ForeColor
                    NewDiagram.Plot_MainCircle_Thickness = Me.TectonicSampleDiagram.Plot_MainCircle_Thickness
                    NewDiagram.Plot_MainCircle_BackColor = Me.TectonicSampleDiagram.Plot_MainCircle_BackColor

                    NewDiagram.Plot_SecondCircle_ForeColor = Me.TectonicSampleDiagram.Plot_SecondCircle_ForeColor
                    NewDiagram.Plot_SecondCircle_Thickness = Me.TectonicSampleDiagram.Plot_SecondCircle_Thickness

                    NewDiagram.Plot_MainKriz_ForeColor = Me.TectonicSampleDiagram.Plot_MainKriz_ForeColor
                    NewDiagram.Plot_MainKriz_Thickness = Me.TectonicSampleDiagram.Plot_MainKriz_Thickness

                    NewDiagram.Plot_PointSize = Me.TectonicSampleDiagram.Plot_PointSize
                    NewDiagram.Plot_PointForeColor = Me.TectonicSampleDiagram.Plot_PointForeColor
                    NewDiagram.Plot_PointBackColor = Me.TectonicSampleDiagram.Plot_PointBackColor

                    NewDiagram.Plot_IsTextVisible = Me.TectonicSampleDiagram.Plot_IsTextVisible

                    If Me.TectonicSampleDiagram.Plot_ColorPalete.Count <= 1 Then
                        NewDiagram.Plot_ColorPalete.Add(Colors.Blue.ToString)
                        NewDiagram.Plot_ColorPalete.Add(Colors.Red.ToString)
                    Else
                        For j = 0 To Me.TectonicSampleDiagram.Plot_ColorPalete.Count - 1
                            NewDiagram.Plot_ColorPalete.Add(Me.TectonicSampleDiagram.Plot_ColorPalete(j))
                        Next
                    End If

                    NewDiagram.Plot_IsIndividual = True

                    NewDiagram.DataList.Add(Me.Measurements(i))

                    NewDiagram.Width = PlotWidth

                    NewDiagram.PlotTectonogram()

                    Me.myCanvas.Children.Add(NewDiagram)

                    ' Top is the depth fraction of the canvas height, raised by half the canvas
                    ' width. For example, depth 50, PlotMaxDepth 200, canvas 800 high and 100 wide
                    ' gives 50/200*800 - 50 = 150 px.
                    Canvas.SetTop(NewDiagram, (Me.Measurements(i).Depth / Me.PlotMaxDepth) * PlotHeight - PlotWidth / 2)

                Next

            ElseIf Me.TectonogramMode = "ByLayers" Then
                For k = 0 To Me.TectonicLayers.Count - 1
                    If Me.TectonicLayers(k).DepthTo <= Me.PlotMaxDepth Then

                        Dim NewDiagram As New c_Plot_Tectonogram

                        NewDiagram.Plot_DiagramType = Me.TectonicSampleDiagram.Plot_DiagramType

                        NewDiagram.Plot_MainCircle_ForeColor = Me.TectonicSampleDiagram.Plot_MainCircle_ForeColor
                        NewDiagram.Plot_MainCircle_Thickness = Me.TectonicSampleDiagram.Plot_MainCircle_Thickness
                        NewDiagram.Plot_MainCircle_BackColor = Me.TectonicSampleDiagram.Plot_MainCircle_BackColor

                        NewDiagram.Plot_SecondCircle_ForeColor = Me.TectonicSampleDiagram.Plot_SecondCircle_ForeColor
                        NewDiagram.Plot_SecondCircle_Thickness = Me.TectonicSampleDiagram.Plot_SecondCircle_Thickness

                        NewDiagram.Plot_MainKriz_ForeColor = Me.TectonicSampleDiagram.Plot_MainKriz_ForeColor
                        NewDiagram.Plot_MainKriz_Thickness = Me.TectonicSampleDiagram.Plot_MainKriz_Thickness

                        NewDiagram.Plot_PointSize = Me.TectonicSampleDiagram.Plot_PointSize
                        NewDiagram.Plot_PointForeColor = Me.TectonicSampleDiagram.Plot_PointForeColor
                        NewDiagram.Plot_PointBackColor = Me.TectonicSampleDiagram.Plot_PointBackColor

                        NewDiagram.Plot_IsTextVisible = Me.TectonicSampleDiagram.Plot_IsTextVisible

                        If Me.TectonicSampleDiagram.Plot_ColorPalete.Count <= 1 Then
                            NewDiagram.Plot_ColorPalete.Add(Colors.Blue.ToString)
                            NewDiagram.Plot_ColorPalete.Add(Colors.Red.ToString)
                        Else
                            For j = 0 To Me.TectonicSampleDiagram.Plot_ColorPalete.Count - 1
                                NewDiagram.Plot_ColorPalete.Add(Me.TectonicSampleDiagram.Plot_ColorPalete(j))
                            Next
                        End If

                        NewDiagram.Plot_IsIndividual = False

                        For i = 0 To Me.Measurements.Count - 1
                            ' Each layer takes measurements in the half-open range DepthFrom to
                            ' DepthTo, so a measurement exactly on a boundary belongs to the
                            ' deeper layer. Measurements outside every layer are not drawn.
                            If Measurements(i).Depth >= Me.TectonicLayers(k).DepthFrom And Measurements(i).Depth < Me.TectonicLayers(k).DepthTo Then
                                NewDiagram.DataList.Add(Me.Measurements(i))
                            End If
                        Next

                        NewDiagram.Width = PlotWidth

                        ' Height is proportional to layer thickness and top to layer start. For
                        ' example, a layer from 40 to 100 with PlotMaxDepth 200 on an 800 px
                        ' canvas is 240 px high and starts at 160 px.
                        NewDiagram.Height = ((Me.TectonicLayers(k).DepthTo - Me.TectonicLayers(k).DepthFrom) / Me.PlotMaxDepth) * PlotHeight
                        NewDiagram.PlotTectonogram()

                        Me.myCanvas.Children.Add(NewDiagram)

                        Canvas.SetTop(NewDiagram, (Me.TectonicLayers(k).DepthFrom / Me.PlotMaxDepth) * PlotHeight)

                    End If
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#Region "Background menu"

    ''' <summary>
    ''' The new background is applied directly to the control and legend, not stored in a field.
    ''' RedrawScheme never touches Background, so it persists across redraws.
    ''' </summary>
    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyWin As New WinColor
            MyWin.ShowDialog()

            If MyWin.IsApply = True Then
                Me.Background = New SolidColorBrush(MyWin.myColorCanvas.SelectedColor)
                If IsNothing(Me.AttachedLegend) <> True Then Me.AttachedLegend.Background = New SolidColorBrush(MyWin.myColorCanvas.SelectedColor)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The brush is taken from the dialog's gradient preview, and the same brush object is given to
    ''' both the scheme and its legend.
    ''' </summary>
    Private Sub Backgound_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyWin As New WinLinearBackground
            MyWin.ShowDialog()

            If MyWin.IsApply = True Then
                Me.Background = MyWin.myGradient.Background
                If IsNothing(Me.AttachedLegend) <> True Then Me.AttachedLegend.Background = MyWin.myGradient.Background
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Behaves like the linear gradient handler, using the radial gradient dialog's preview brush.
    ''' </summary>
    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyWin As New WinRadialBackgroundDialog
            MyWin.ShowDialog()

            If MyWin.IsApply = True Then
                Me.Background = MyWin.myGradient.Background
                If IsNothing(Me.AttachedLegend) <> True Then Me.AttachedLegend.Background = MyWin.myGradient.Background
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region
#Region "Border menu"

    ''' <summary>
    ''' The dialog opens on the current border color. The chosen color is stored and applied to the
    ''' scheme by the redraw, while the legend's brush is set directly.
    ''' </summary>
    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyWin As New WinColor
            MyWin.myColorCanvas.SelectedColor = Me.PlotBorderColor
            MyWin.ShowDialog()

            If MyWin.IsApply = True Then
                Me.PlotBorderColor = MyWin.myColorCanvas.SelectedColor

                If IsNothing(Me.AttachedLegend) <> True Then Me.AttachedLegend.BorderBrush = New SolidColorBrush(MyWin.myColorCanvas.SelectedColor)

                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region
    Private Sub SchemeMargin_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim OutValue_BorderSize As Decimal = Me.Margin.Left
            ' Text that does not parse changes nothing. Only a value that differs from the current
            ' left margin triggers a change.
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", CStr(Me.Margin.Left), -1, -1), OutValue_BorderSize) Then Exit Sub

            ' Negative values are rejected. The value becomes a uniform margin on all four sides,
            ' while the legend keeps a zero bottom margin.
            If OutValue_BorderSize >= 0 And OutValue_BorderSize <> Me.Margin.Left Then

                Me.Margin = New Thickness(CDbl(OutValue_BorderSize))
                If IsNothing(Me.AttachedLegend) <> True Then Me.AttachedLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)

                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#Region "Border menu"

    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim OutValue_BorderSize As Decimal = Me.PlotBorderThickness
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", CStr(Me.PlotBorderThickness), -1, -1), OutValue_BorderSize) Then Exit Sub

            ' The comparison uses the typed decimal, but the stored thickness is rounded by CInt
            ' (half to even): 2.5 becomes 2 and 3.5 becomes 4. The legend receives the unrounded
            ' value.
            If OutValue_BorderSize >= 0 And OutValue_BorderSize <> Me.PlotBorderThickness Then
                Me.PlotBorderThickness = CInt(OutValue_BorderSize)

                If IsNothing(Me.AttachedLegend) <> True Then Me.AttachedLegend.BorderThickness = New Thickness(OutValue_BorderSize)

                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region
#Region "Depth Axis menu"

    ''' <summary>
    ''' Each visibility handler flips its flag and redraws, since RedrawScheme is what shows or
    ''' collapses the axis plot.
    ''' </summary>
    Private Sub DepthAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        Me.IsVisibleDepthAxis = True
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        Me.IsVisibleDepthAxis = False
        RedrawScheme()
    End Sub

    Private Sub AltitudeAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        Me.IsVisibleAltitudeAxis = True
        RedrawScheme()
    End Sub

    Private Sub AltitudeAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        Me.IsVisibleAltitudeAxis = False
        RedrawScheme()
    End Sub

    ''' <summary>
    ''' The interval is written straight to the depth axis rather than a field. Zero passes the
    ''' non-negative check.
    ''' </summary>
    Private Sub DepthAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim OutValue_Interval As Decimal = Me.myDepthAxis.IntervalLength
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", CStr(Me.myDepthAxis.IntervalLength), -1, -1), OutValue_Interval) Then Exit Sub

            If OutValue_Interval >= 0 And OutValue_Interval <> Me.myDepthAxis.IntervalLength Then

                Me.myDepthAxis.IntervalLength = OutValue_Interval
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The width is stored in DepthAxisWidth and takes effect when RedrawScheme sets the depth
    ''' plot's width.
    ''' </summary>
    Private Sub DepttAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim OutValue_Width As Decimal = Me.DepthAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", CStr(Me.DepthAxisWidth), -1, -1), OutValue_Width) Then Exit Sub

            If OutValue_Width >= 0 And OutValue_Width <> Me.DepthAxisWidth Then

                Me.DepthAxisWidth = OutValue_Width
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region
#Region "Altitude Axis menu"

    ''' <summary>
    ''' The interval is written straight to the altitude axis. Zero passes the check, as it does for
    ''' the depth axis.
    ''' </summary>
    Private Sub AltitudeAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim OutValue_Interval As Decimal = Me.myAltAxis.IntervalLength
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", CStr(Me.myAltAxis.IntervalLength), -1, -1), OutValue_Interval) Then Exit Sub

            If OutValue_Interval >= 0 And OutValue_Interval <> Me.myAltAxis.IntervalLength Then

                Me.myAltAxis.IntervalLength = OutValue_Interval
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stored in AltitudeAxisWidth, which RedrawScheme applies only while the altitude axis is
    ''' visible.
    ''' </summary>
    Private Sub AltitudeAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim OutValue_Width As Decimal = Me.AltitudeAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", CStr(Me.AltitudeAxisWidth), -1, -1), OutValue_Width) Then Exit Sub

            If OutValue_Width >= 0 And OutValue_Width <> Me.AltitudeAxisWidth Then

                Me.AltitudeAxisWidth = OutValue_Width
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Works only when the scheme sits in a grid named Plot_Body_Grid that has column definitions.
    ''' Otherwise it shows an info message, or does nothing when the grid has no columns.
    ''' </summary>
    Private Sub SetColumn_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyGrid As Grid = TryCast(Me.Parent, Grid)

            If IsNothing(MyGrid) <> True Then
                If MyGrid.Name = "Plot_Body_Grid" Then

                    Dim MyWin As New WinSetColumn
                    Dim MyList As New List(Of Integer)

                    If MyGrid.ColumnDefinitions.Count > 0 Then
                        For i = 0 To MyGrid.ColumnDefinitions.Count - 1
                            ' The list shows 1-based column numbers, while SelectedIndex is the
                            ' zero-based column index. Choosing "1" therefore sets column 0.
                            MyList.Add(i + 1)
                        Next

                        MyWin.cb_Column.ItemsSource = MyList
                        MyWin.cb_Column.SelectedIndex = Grid.GetColumn(Me)


                        MyWin.ShowDialog()

                        If MyWin.IsApply = True Then
                            Grid.SetColumn(Me, MyWin.cb_Column.SelectedIndex)
                            If IsNothing(Me.AttachedLegend) <> True Then
                                Grid.SetColumn(Me.AttachedLegend, MyWin.cb_Column.SelectedIndex)
                            End If
                        End If
                    End If

                Else
                    MessageBox.Show("This function is active only if this scheme is displayed in the plot.", "Info", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else
                MessageBox.Show("This function is active only if this scheme is displayed in the plot.", "Info", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Empty input, as from a cancelled dialog, changes nothing. Decimal.TryParse leaves 0 on
    ''' unparsable text, so text that does not parse or any value of 0 or less resets the width to
    ''' NaN (automatic size), as does a valid positive value for the legend.
    ''' </summary>
    Private Sub SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim OutValue_Width As Decimal = Me.ActualWidth
            Dim ValueInfo As String = ""
            ValueInfo = InputBox("Type the width value.", "Width", CStr(Me.ActualWidth), -1, -1)

            If ValueInfo <> "" Then
                Decimal.TryParse(ValueInfo, OutValue_Width)

                If OutValue_Width > 0 Then
                    Me.Width = CDbl(OutValue_Width)
                    If IsNothing(Me.AttachedLegend) <> True Then Me.AttachedLegend.Width = CDbl(OutValue_Width)

                    RedrawScheme()
                Else
                    Me.Width = Double.NaN
                    If IsNothing(Me.AttachedLegend) <> True Then Me.AttachedLegend.Width = Double.NaN
                    RedrawScheme()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The mode handlers set the mode string read by RedrawScheme and redraw immediately.
    ''' </summary>
    Private Sub Mode_OneDiagram_Click(sender As Object, e As RoutedEventArgs)
        Me.TectonogramMode = "OneDiagram"
        Me.RedrawScheme()
    End Sub

    Private Sub Mode_ByData_Click(sender As Object, e As RoutedEventArgs)
        Me.TectonogramMode = "ByData"
        Me.RedrawScheme()
    End Sub

    Private Sub Mode_ByLayers_Click(sender As Object, e As RoutedEventArgs)
        Me.TectonogramMode = "ByLayers"
        Me.RedrawScheme()
    End Sub

    ''' <summary>
    ''' The dialog starts with the current layers. On apply, the list is replaced in place but not
    ''' redrawn, so the new layers appear on the next RedrawScheme.
    ''' </summary>
    Private Sub SetLayers_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyWin As New WinEditTectonicLayers
            MyWin.Items.AddRange(Me.TectonicLayers)
            MyWin.ShowDialog()

            If MyWin.IsApply = True Then
                Me.TectonicLayers.Clear()
                Me.TectonicLayers.AddRange(MyWin.Items)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetVisualProperties_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyFrm As New win_OtherData_Tectonic_Properties

            MyFrm.Plot_MainCircle_ForeColor = Me.TectonicSampleDiagram.Plot_MainCircle_ForeColor
            MyFrm.Plot_MainCircle_Thickness = Me.TectonicSampleDiagram.Plot_MainCircle_Thickness
            MyFrm.Plot_MainCircle_BackColor = Me.TectonicSampleDiagram.Plot_MainCircle_BackColor

            MyFrm.Plot_SecondCircle_ForeColor = Me.TectonicSampleDiagram.Plot_SecondCircle_ForeColor
            MyFrm.Plot_SecondCircle_Thickness = Me.TectonicSampleDiagram.Plot_SecondCircle_Thickness

            MyFrm.Plot_MainKriz_ForeColor = Me.TectonicSampleDiagram.Plot_MainKriz_ForeColor
            MyFrm.Plot_MainKriz_Thickness = Me.TectonicSampleDiagram.Plot_MainKriz_Thickness

            MyFrm.Plot_PointSize = Me.TectonicSampleDiagram.Plot_PointSize
            MyFrm.Plot_PointForeColor = Me.TectonicSampleDiagram.Plot_PointForeColor
            MyFrm.Plot_PointBackColor = Me.TectonicSampleDiagram.Plot_PointBackColor

            MyFrm.Plot_IsTextVisible = Me.TectonicSampleDiagram.Plot_IsTextVisible

            ' The dialog edits Color values while the template stores color strings. Entries are
            ' converted on the way in and turned back into strings on apply. Fewer than two
            ' entries start the dialog with blue and red.
            If Me.TectonicSampleDiagram.Plot_ColorPalete.Count <= 1 Then
                MyFrm.Plot_ColorPalete.Add(ColorConverter.ConvertFromString(Colors.Blue.ToString))
                MyFrm.Plot_ColorPalete.Add(ColorConverter.ConvertFromString(Colors.Red.ToString))
            Else
                For i = 0 To Me.TectonicSampleDiagram.Plot_ColorPalete.Count - 1
                    MyFrm.Plot_ColorPalete.Add(ColorConverter.ConvertFromString(Me.TectonicSampleDiagram.Plot_ColorPalete(i)))
                Next
            End If

            MyFrm.ShowDialog()

            If MyFrm.isApply = True Then
                Me.TectonicSampleDiagram.Plot_MainCircle_ForeColor = MyFrm.cp_MainCircleForeColor.SelectedColor
                Me.TectonicSampleDiagram.Plot_MainCircle_Thickness = CInt(MyFrm.up_CircleThickness.Value)
                Me.TectonicSampleDiagram.Plot_MainCircle_BackColor = MyFrm.cp_MainCircleBackColor.SelectedColor

                Me.TectonicSampleDiagram.Plot_SecondCircle_ForeColor = MyFrm.cp_SecondCircleForeColor.SelectedColor
                Me.TectonicSampleDiagram.Plot_SecondCircle_Thickness = CInt(MyFrm.up_SecondCircleThickness.Value)

                Me.TectonicSampleDiagram.Plot_MainKriz_ForeColor = MyFrm.cp_MainCross_ForeColor.SelectedColor
                Me.TectonicSampleDiagram.Plot_MainKriz_Thickness = CInt(MyFrm.up_MainCrossThickness.Value)

                Me.TectonicSampleDiagram.Plot_PointSize = CInt(MyFrm.up_PointSize.Value)
                Me.TectonicSampleDiagram.Plot_PointForeColor = MyFrm.cp_Point_ForeColor.SelectedColor
                Me.TectonicSampleDiagram.Plot_PointBackColor = MyFrm.cp_Point_BackColor.SelectedColor

                Me.TectonicSampleDiagram.Plot_ColorPalete.Clear()
                For i = 0 To MyFrm.Plot_ColorPalete.Count - 1
                    Me.TectonicSampleDiagram.Plot_ColorPalete.Add(MyFrm.Plot_ColorPalete(i).ToString)
                Next

                ' Selection index 0 in the labels box means labels are shown; any other index
                ' hides them.
                If MyFrm.cb_LabelsVisibility.SelectedIndex = 0 Then
                    Me.TectonicSampleDiagram.Plot_IsTextVisible = True
                Else
                    Me.TectonicSampleDiagram.Plot_IsTextVisible = False
                End If

                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' These handlers set the diagram type string on the template, and RedrawScheme copies it into
    ''' every new diagram.
    ''' </summary>
    Private Sub Mode_Points_Click(sender As Object, e As RoutedEventArgs)
        Me.TectonicSampleDiagram.Plot_DiagramType = "Point"
        Me.RedrawScheme()
    End Sub

    Private Sub Mode_Bars_Click(sender As Object, e As RoutedEventArgs)
        Me.TectonicSampleDiagram.Plot_DiagramType = "Bar"
        Me.RedrawScheme()
    End Sub

    Private Sub Mode_OccurenceSegments_Click(sender As Object, e As RoutedEventArgs)
        Me.TectonicSampleDiagram.Plot_DiagramType = "BarOccurenceSegments"
        Me.RedrawScheme()
    End Sub

    Private Sub Mode_DensitySemgments_Click(sender As Object, e As RoutedEventArgs)
        Me.TectonicSampleDiagram.Plot_DiagramType = "BarDensitySegments"
        Me.RedrawScheme()
    End Sub

End Class
