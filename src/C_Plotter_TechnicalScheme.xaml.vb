''' <summary>
''' Draws the technical scheme of one well (well diameters, casings, piezometers with their filters
''' and groundwater levels) against depth on myCanvas. The depth and altitude axes are separate
''' OxyPlot controls beside it, as in c_Plotter_GeologicalScheme.
''' </summary>
Public Class c_Plotter_TechnicalScheme
    ''' <summary>
    ''' The technical data drawn by this scheme; the callers hand over the list entry itself.
    ''' </summary>
    Public well As myDataClass.TechnicalData_Group

    ''' <summary>
    ''' ID of well to which this technical scheme belongs.
    ''' </summary>
    Public WellID As String

    ''' <summary>
    ''' Stores the data of the attached legend.
    ''' </summary>
    Public AttachedLegend As c_Plotter_Legend

    ''' <summary>
    ''' Identifies the state when the scheme is in the log plot; a legend is then attached above it.
    ''' </summary>
    Public IsInLogPlot As Boolean = False

    ''' <summary>
    ''' Defines thickness (width) of plot border.
    ''' </summary>
    Public PlotBorderThickness As Integer = 1

    ''' <summary>
    ''' Defines the color of plot border.
    ''' </summary>
    Public PlotBorderColor As System.Windows.Media.Color = System.Windows.Media.Colors.Transparent

    ''' <summary>
    ''' Defines maximal depth of whole plot. When it is not positive, the well's own depth is used.
    ''' </summary>
    Public PlotMaxDepth As Decimal = -1

    ''' <summary>
    ''' Determines the visibility of depth axis.
    ''' </summary>
    Public IsVisibleDepthAxis As Boolean = True

    ''' <summary>
    ''' Holds display width of depth axis.
    ''' </summary>
    Public DepthAxisWidth As Decimal = 60

    ''' <summary>
    ''' Holds displayed width of altitude axis.
    ''' </summary>
    Public AltitudeAxisWidth As Decimal = 60

    ''' <summary>
    ''' Determines the visibility of altitude axis.
    ''' </summary>
    Public IsVisibleAltitudeAxis As Boolean = False

    ''' <summary>
    ''' Holds the altitude of wellhead.
    ''' </summary>
    Public AltitudeStart As Decimal = 0

    ''' <summary>
    ''' Draw technical scheme
    ''' </summary>
    Public Sub RedrawScheme()
        ' The canvas is cleared and everything is drawn again from well and the fields below. Any
        ' exception ends the redraw in the Catch, and elements already added stay on the canvas.
        Try
            '############################## Determine AltitudeStart ################################################################################
            For i = 0 To My.Application.WellsList.Count - 1
                If My.Application.WellsList(i).ID = WellID Then
                    AltitudeStart = My.Application.WellsList(i).Z
                    Exit For
                End If
            Next
            '############################## Determine depth of plot ################################################################################
            ' c_View_TechnicalScheme_Table sets no PlotMaxDepth, so the well's depth (the deepest
            ' item, kept by win_TechnicalScheme_Edit) stands in for it.
            Dim mMaxDepth As Decimal = PlotMaxDepth
            If mMaxDepth <= 0 And Not IsNothing(well) Then mMaxDepth = well.Depth
            '##################################################################################################################################################################
            If IsInLogPlot = True And IsNothing(AttachedLegend) Then 'if no legend is attached yet, then create it
                Dim myLegend As New c_Plotter_Legend
                myLegend.Width = Me.Width
                myLegend.MyPlot.Visibility = Windows.Visibility.Collapsed 'Hide not-necessary subelement
                myLegend.MyList.Visibility = Windows.Visibility.Collapsed 'Hide not-necessary subelement
                Dim MyDocument As New Documents.FlowDocument
                Dim MyTitleParagraph As New Documents.Paragraph
                MyTitleParagraph.FontSize = 14
                MyTitleParagraph.Padding = New Thickness(0)
                MyTitleParagraph.Margin = New Thickness(0)
                MyTitleParagraph.FontWeight = FontWeights.ExtraBold
                MyTitleParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                MyTitleParagraph.Inlines.Add("Technical Scheme")
                MyDocument.Blocks.Add(MyTitleParagraph)

                Dim MyPatameterParagraph As New Documents.Paragraph
                MyPatameterParagraph.FontSize = 10
                MyPatameterParagraph.Padding = New Thickness(0)
                MyPatameterParagraph.Margin = New Thickness(0)
                MyPatameterParagraph.FontWeight = FontWeights.Normal
                MyPatameterParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                MyPatameterParagraph.Inlines.Add(well.Name)
                MyDocument.Blocks.Add(MyPatameterParagraph)
                myLegend.MyText.Document = MyDocument
                ' In a log plot, the control must sit directly in a Grid. The legend sits flush
                ' above the scheme, in its column.
                Dim ParentGrid As Grid = CType(Me.Parent, Grid)
                myLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                ParentGrid.Children.Add(myLegend)
                Grid.SetColumn(myLegend, Grid.GetColumn(Me))
                AttachedLegend = myLegend 'Set reference to legend.
            End If
            '######################################### Update border and background ##################################################################################
            Me.BorderThickness = New Thickness(PlotBorderThickness)
            Me.BorderBrush = New SolidColorBrush(PlotBorderColor)
            '##################################################################################################################
            myCanvas.Children.Clear()

            '############################################## Update Vertical Axis #################################################################
            If IsVisibleDepthAxis = True Then
                myDepthPlot.Visibility = Windows.Visibility.Visible
                myDepthPlot.Width = DepthAxisWidth

                If mMaxDepth > 0 Then
                    myDepthAxis.Maximum = mMaxDepth
                End If

                myDepthAxis.AbsoluteMinimum = 0 'to avoid the situation after render that minimum will be at first value and not necessary 0)
                ' Depth 0 at the top, matching canvas Y, which grows downward.
                myDepthAxis.EndPosition = 0
                myDepthAxis.StartPosition = 1
                myDepthAxis.IsPanEnabled = False
                myDepthAxis.IsZoomEnabled = False
                myDepthAxis.IsAxisVisible = IsVisibleDepthAxis
                myDepthAxis.Position = OxyPlot.Axes.AxisPosition.Left
            Else
                myDepthPlot.Visibility = Windows.Visibility.Collapsed
            End If
            '########################## Update Altitude Above Sea Axis ########################################################################
            If IsVisibleAltitudeAxis = True Then
                myAltitudePlot.Visibility = Windows.Visibility.Visible
                myAltitudePlot.Width = AltitudeAxisWidth
                myAltAxis.IsPanEnabled = False
                myAltAxis.IsZoomEnabled = False
                myAltAxis.IsAxisVisible = IsVisibleAltitudeAxis
                myAltAxis.Position = OxyPlot.Axes.AxisPosition.Left
                myAltAxis.PositionTier = 1
                ' The altitude axis runs from the wellhead altitude down by the depth axis maximum.
                myAltAxis.Maximum = AltitudeStart
                myAltAxis.Minimum = AltitudeStart - myDepthAxis.Maximum
                myAltAxis.AxislineColor = System.Windows.Media.Colors.Black
                myAltAxis.AxislineStyle = OxyPlot.LineStyle.Solid
            Else
                myAltitudePlot.Visibility = Windows.Visibility.Collapsed
            End If
            '###################################################################################################################################
            myDepthPlot.RefreshPlot(True) 'Redraw the plot, verticals axis... Zoom in plot must be at start (1:1).
            myAltitudePlot.RefreshPlot(True) 'Redraw the plot with both axes.
            '###################################################################################################################################

            ' Without data or a depth there is nothing to scale the drawing by.
            If IsNothing(well) Or mMaxDepth <= 0 Then Exit Sub

            Dim mPlotWidth As Decimal = myCanvas.ActualWidth 'Width of my canvas.
            Dim mPlotHeight As Decimal = myCanvas.ActualHeight 'Height of my canvas.

            ' The widest well or casing diameter fills the canvas width; the others are drawn to
            ' the same scale, centred. Example: diameters 300 and 150 on a 200-wide canvas give
            ' widths 200 and 100. Depths scale as in the geological scheme: from 10 to 40 on a
            ' 100 m plot 600 high gives a top of 60 and a height of 180. Parts below the plot
            ' depth are cut off by the canvas clip.
            Dim mMaxDiameter As Decimal = 0
            For i = 0 To well.WellDiameter_List.Count - 1
                If well.WellDiameter_List(i).Diameter > mMaxDiameter Then mMaxDiameter = well.WellDiameter_List(i).Diameter
            Next
            For i = 0 To well.CasingDiameter_List.Count - 1
                If well.CasingDiameter_List(i).Diameter > mMaxDiameter Then mMaxDiameter = well.CasingDiameter_List(i).Diameter
            Next

            '############################################## Well diameters #################################################################
            If mMaxDiameter > 0 Then
                For i = 0 To well.WellDiameter_List.Count - 1
                    Dim MyHatch As c_SourceData_GeologyHatch = well.WellDiameter_List(i).GetFill
                    MyHatch.Width = (well.WellDiameter_List(i).Diameter / mMaxDiameter) * mPlotWidth
                    MyHatch.Height = ((well.WellDiameter_List(i).DepthTo - well.WellDiameter_List(i).DepthFrom) / mMaxDepth) * mPlotHeight
                    myCanvas.Children.Add(MyHatch)
                    Canvas.SetLeft(MyHatch, (mPlotWidth - MyHatch.Width) / 2)
                    Canvas.SetTop(MyHatch, (well.WellDiameter_List(i).DepthFrom / mMaxDepth) * mPlotHeight)
                Next
                '############################################## Casings (drawn over the well) #################################################################
                For i = 0 To well.CasingDiameter_List.Count - 1
                    Dim MyHatch As c_SourceData_GeologyHatch = well.CasingDiameter_List(i).GetFill
                    MyHatch.Width = (well.CasingDiameter_List(i).Diameter / mMaxDiameter) * mPlotWidth
                    MyHatch.Height = ((well.CasingDiameter_List(i).DepthTo - well.CasingDiameter_List(i).DepthFrom) / mMaxDepth) * mPlotHeight
                    myCanvas.Children.Add(MyHatch)
                    Canvas.SetLeft(MyHatch, (mPlotWidth - MyHatch.Width) / 2)
                    Canvas.SetTop(MyHatch, (well.CasingDiameter_List(i).DepthFrom / mMaxDepth) * mPlotHeight)
                Next
            End If

            '############################################## Piezometers #################################################################
            ' Each piezometer gets an equal slot of the width and is drawn as a pipe a quarter of
            ' the slot wide, centred in it, from the top down to its depth. The filter interval is
            ' a grey dashed part of the pipe, and the water level in it a blue line.
            For i = 0 To well.Piezometer_List.Count - 1
                Dim mSlot As Decimal = mPlotWidth / well.Piezometer_List.Count
                Dim mLeft As Decimal = i * mSlot + (mSlot * 3 / 8)

                Dim MyPipe As New Rectangle
                MyPipe.Width = mSlot / 4
                MyPipe.Height = (well.Piezometer_List(i).Depth / mMaxDepth) * mPlotHeight
                MyPipe.Fill = New SolidColorBrush(Colors.White)
                MyPipe.Stroke = New SolidColorBrush(Colors.Black)
                MyPipe.StrokeThickness = 1
                myCanvas.Children.Add(MyPipe)
                Canvas.SetLeft(MyPipe, mLeft)
                Canvas.SetTop(MyPipe, 0)

                Dim MyFilter As New Rectangle
                MyFilter.Width = MyPipe.Width
                MyFilter.Height = ((well.Piezometer_List(i).FilterTo - well.Piezometer_List(i).FilterFrom) / mMaxDepth) * mPlotHeight
                MyFilter.Fill = New SolidColorBrush(Colors.LightGray)
                MyFilter.Stroke = New SolidColorBrush(Colors.Black)
                MyFilter.StrokeThickness = 1
                MyFilter.StrokeDashArray = New DoubleCollection(New Double() {2, 2})
                myCanvas.Children.Add(MyFilter)
                Canvas.SetLeft(MyFilter, mLeft)
                Canvas.SetTop(MyFilter, (well.Piezometer_List(i).FilterFrom / mMaxDepth) * mPlotHeight)

                Dim MyLevel As New Line
                MyLevel.X1 = mLeft
                MyLevel.X2 = mLeft + MyPipe.Width
                MyLevel.Y1 = (well.Piezometer_List(i).WaterLevel / mMaxDepth) * mPlotHeight
                MyLevel.Y2 = MyLevel.Y1
                MyLevel.Stroke = New SolidColorBrush(Colors.Blue)
                MyLevel.StrokeThickness = 2
                myCanvas.Children.Add(MyLevel)
            Next

            '############################################## Groundwater levels #################################################################
            ' Each level is a dashed blue line across the canvas with its symbol standing on it at
            ' the right edge. The symbol is the h1.png..h6.png image chosen in
            ' win_TechnicalData_GWLevel, stored as its source string.
            For i = 0 To well.GroudWaterLevels.Count - 1
                Dim mTop As Decimal = (well.GroudWaterLevels(i).Depth / mMaxDepth) * mPlotHeight

                Dim MyLine As New Line
                MyLine.X1 = 0
                MyLine.X2 = mPlotWidth
                MyLine.Y1 = mTop
                MyLine.Y2 = mTop
                MyLine.Stroke = New SolidColorBrush(Colors.Blue)
                MyLine.StrokeThickness = 1
                MyLine.StrokeDashArray = New DoubleCollection(New Double() {4, 2})
                myCanvas.Children.Add(MyLine)

                Dim MySymbol As New Image
                MySymbol.Source = New ImageSourceConverter().ConvertFromString(well.GroudWaterLevels(i).Image)
                MySymbol.Width = 16
                MySymbol.Height = 16
                myCanvas.Children.Add(MySymbol)
                Canvas.SetLeft(MySymbol, mPlotWidth - 16)
                Canvas.SetTop(MySymbol, mTop - 16)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Change background to solid color.
    ''' </summary>
    Private Sub Background_SolidColor_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim WinColorDialog As New WinColor
            WinColorDialog.ShowDialog()

            If WinColorDialog.IsApply = True Then
                Me.Background = New SolidColorBrush(WinColorDialog.myColorCanvas.SelectedColor)
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = New SolidColorBrush(WinColorDialog.myColorCanvas.SelectedColor)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Backgound_LinearGradient_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim WinBackgroundDialog As New WinLinearBackground
            WinBackgroundDialog.ShowDialog()

            If WinBackgroundDialog.IsApply = True Then
                Me.Background = WinBackgroundDialog.myGradient.Background
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = WinBackgroundDialog.myGradient.Background
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Background_RadialGradient_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim WinBackgroundDialog As New WinRadialBackgroundDialog
            WinBackgroundDialog.ShowDialog()

            If WinBackgroundDialog.IsApply = True Then
                Me.Background = WinBackgroundDialog.myGradient.Background
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = WinBackgroundDialog.myGradient.Background
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Change border color.
    ''' </summary>
    Private Sub BorderColor_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim WinColorDialog As New WinColor
            WinColorDialog.myColorCanvas.SelectedColor = PlotBorderColor
            WinColorDialog.ShowDialog()

            If WinColorDialog.IsApply = True Then
                PlotBorderColor = WinColorDialog.myColorCanvas.SelectedColor 'Update scheme border color.
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.BorderBrush = New SolidColorBrush(WinColorDialog.myColorCanvas.SelectedColor)
                End If
                RedrawScheme() 'Repaint the plot scheme.
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Set margin on each side.
    ''' </summary>
    Private Sub SchemeMargin_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim mPlotMargin As Decimal = Me.Margin.Left
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", Me.Margin.Left), mPlotMargin) Then Exit Sub 'Parse value

            If mPlotMargin >= 0 And mPlotMargin <> Me.Margin.Left Then
                Me.Margin = New Thickness(mPlotMargin) 'Update scheme margin.
                If Not IsNothing(AttachedLegend) Then 'legend update
                    AttachedLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                End If
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BorderWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim iThickness As Decimal = PlotBorderThickness
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", PlotBorderThickness), iThickness) Then Exit Sub 'Parse value

            If iThickness >= 0 And iThickness <> PlotBorderThickness Then
                PlotBorderThickness = iThickness
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.BorderThickness = New Thickness(iThickness)
                End If
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub DepthAxis_IsVisible_True_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        IsVisibleDepthAxis = True 'Update scheme property.
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_IsVisible_False_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        IsVisibleDepthAxis = False 'Update scheme property.
        RedrawScheme()
    End Sub

    Private Sub AltitudeAxis_IsVisible_True_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        IsVisibleAltitudeAxis = True 'Update scheme property.
        RedrawScheme()
    End Sub

    Private Sub AltitudeAxis_IsVisible_False_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        IsVisibleAltitudeAxis = False 'Update scheme property.
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_SetInterval_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim iWorkingValue As Decimal = myDepthAxis.IntervalLength
            If Not Decimal.TryParse(InputBox("Type values interval.", "Interval", myDepthAxis.IntervalLength), iWorkingValue) Then Exit Sub 'Parse value

            If iWorkingValue >= 0 And iWorkingValue <> myDepthAxis.IntervalLength Then
                myDepthAxis.IntervalLength = iWorkingValue
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub DepthAxis_SetWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim iWorkingValue As Decimal = DepthAxisWidth
            If Not Decimal.TryParse(InputBox("Type the width value.", "Width", DepthAxisWidth), iWorkingValue) Then Exit Sub 'Parse value

            If iWorkingValue >= 0 And iWorkingValue <> DepthAxisWidth Then
                DepthAxisWidth = iWorkingValue
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetInterval_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim iWorkingValue As Decimal = myAltAxis.IntervalLength
            If Not Decimal.TryParse(InputBox("Type values interval.", "Interval", myAltAxis.IntervalLength), iWorkingValue) Then Exit Sub 'Parse value

            If iWorkingValue >= 0 And iWorkingValue <> myAltAxis.IntervalLength Then
                myAltAxis.IntervalLength = iWorkingValue
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim iWorkingValue As Decimal = AltitudeAxisWidth
            If Not Decimal.TryParse(InputBox("Type the width value.", "Width", AltitudeAxisWidth), iWorkingValue) Then Exit Sub 'Parse value

            If iWorkingValue >= 0 And iWorkingValue <> AltitudeAxisWidth Then
                AltitudeAxisWidth = iWorkingValue
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetColumn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim iGrid As Grid = TryCast(Me.Parent, Grid)
            If Not IsNothing(iGrid) Then
                If iGrid.Name = "Plot_Body_Grid" Then
                    Dim myWin As New WinSetColumn
                    Dim myColumns As New List(Of Integer)
                    If iGrid.ColumnDefinitions.Count > 0 Then
                        For i = 0 To iGrid.ColumnDefinitions.Count - 1
                            myColumns.Add(i + 1)
                        Next
                        myWin.cb_Column.ItemsSource = myColumns
                        myWin.cb_Column.SelectedIndex = Grid.GetColumn(Me) 'i select index of column.
                        myWin.ShowDialog() 'i show dialog.
                        If myWin.IsApply = True Then 'If dialog accepted modifications, then i change column number.
                            Grid.SetColumn(Me, myWin.cb_Column.SelectedIndex)
                            If Not IsNothing(AttachedLegend) Then
                                Grid.SetColumn(AttachedLegend, myWin.cb_Column.SelectedIndex)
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

    Private Sub SetWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim oldWidth As Decimal = Me.ActualWidth
            Dim SWidth As String = InputBox("Type the width value.", "Width", Me.ActualWidth)
            If SWidth <> "" Then
                Decimal.TryParse(SWidth, oldWidth)
                If oldWidth > 0 Then
                    Me.Width = oldWidth
                    If Not IsNothing(AttachedLegend) Then
                        AttachedLegend.Width = oldWidth
                    End If
                    RedrawScheme()
                Else
                    Me.Width = Double.NaN
                    If Not IsNothing(AttachedLegend) Then
                        AttachedLegend.Width = Double.NaN
                    End If
                    RedrawScheme()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
