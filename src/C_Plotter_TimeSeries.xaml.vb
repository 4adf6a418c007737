' Code-behind for a WPF panel that stacks one well's time-series charts down a depth scale.
' RedrawScheme does the main work: it reads the well's elevation from the application's well list,
' gathers the series whose item IDs are in ItemsID, creates a legend in the parent grid if needed,
' sets up the depth and altitude axes, and places one TSChart per series on the canvas at its
' depth. SamplePlot acts as a style template that each new chart copies. Every menu handler edits
' a field or a dialog result and then calls RedrawScheme, and most of them apply the same change
' to AttachedLegend.
Imports OxyPlot
Imports System.Windows.Controls.Primitives
Imports WPFExtensions.Controls
Imports System.Windows.Media.Effects
Imports myUdtClasses
Imports myEnums
Imports WellCoreLib.myDataClass
Imports WellPlotter.TSChart


Partial Public Class c_Plotter_TimeSeries
    ''' <summary>
    ''' Cleared and refilled on every RedrawScheme call, so any items added from outside are lost at
    ''' the next redraw.
    ''' </summary>
    Public Measurements As New List(Of myDataClass.TimeSeriesData)
    Public WellID As String
    ''' <summary>
    ''' Item IDs that pick which entries of the application's time-series list are drawn. A
    ''' duplicate ID adds the same series twice.
    ''' </summary>
    Public ItemsID As New List(Of String)
    ''' <summary>
    ''' Never drawn itself. Its colours, margins, height and axis flags are copied into each chart
    ''' that RedrawScheme creates, so editing it only shows after a redraw.
    ''' </summary>
    Public SamplePlot As New TSChart
    ''' <summary>
    ''' Created by RedrawScheme the first time it runs inside a log plot. The handlers below check
    ''' it for Nothing before they mirror a change onto it.
    ''' </summary>
    Public AttachedLegend As c_Plotter_Legend
    Public IsInLogPlot As Boolean = False
    Public PlotBorderThickness As Integer = 1
    Public PlotBorderColor As Color = Colors.Transparent
    ''' <summary>
    ''' -1 means not set. A positive value becomes the depth axis maximum and is the divisor for
    ''' chart placement. Only series with depth at or below this value are drawn.
    ''' </summary>
    Public PlotMaxDepth As Decimal = -1
    Public WellMargin As Decimal = 20
    Public IsVisibleDepthAxis As Boolean = True
    Public DepthAxisWidth As Decimal = 60
    Public AltitudeAxisWidth As Decimal = 60
    Public IsVisibleAltitudeAxis As Boolean = False
    ''' <summary>
    ''' Taken from the matching well's Z. If no well matches WellID, the previous value is kept.
    ''' </summary>
    Public AltitudeStart As Decimal = 0
    Public Sub RedrawScheme() ' | Draw changes in plot
        Try
            ' Stops at the first well whose ID matches, so with duplicate IDs the earliest entry
            ' supplies the elevation.
            For i = 0 To My.Application.WellsList.Count - 1
                If My.Application.WellsList(i).ID = WellID Then
                    AltitudeStart = My.Application.WellsList(i).Z
                    Exit For
                End If
            Next
            Measurements.Clear()
            '| Obtain measurements
            For i = 0 To ItemsID.Count - 1
                ' Every stored series is compared with every requested ID. The result keeps the
                ' order of ItemsID, not the order of the application list.
                For k = 0 To My.Application.TimeSeriesData_Item.Count - 1
                    If My.Application.TimeSeriesData_Item(k).ItemID = ItemsID(i) Then
                      Measurements.Add(My.Application.TimeSeriesData_Item(k))
                    End If
                Next
            Next
            '| Draw legend
            If IsInLogPlot = True Then
                ' The legend is built only once. Later redraws reuse it and do not update the
                ' point count shown in its text.
                If IsNothing(AttachedLegend) = True Then
                    Dim mylegend As New c_Plotter_Legend
                    mylegend.Width = Me.Width
                    mylegend.MyPlot.Visibility = Windows.Visibility.Hidden
                    mylegend.MyList.Visibility = Windows.Visibility.Hidden
                    ' The text has two paragraphs: a bold title, then a count line that switches
                    ' between singular and plural (for example "1 measurement point" or "3
                    ' measurement points").
                    Dim myFlowDocument As New Documents.FlowDocument
                    Dim par1 As New Documents.Paragraph
                    par1.FontSize = 14
                    par1.Padding = New Thickness(0)
                    par1.Margin = New Thickness(0)
                    par1.FontWeight = System.Windows.FontWeights.ExtraBold
                    par1.Foreground = New SolidColorBrush(Colors.SteelBlue)
                    par1.Inlines.Add("Time Series")
                    myFlowDocument.Blocks.Add(par1)
                    Dim par2 As New Documents.Paragraph
                    par2.FontSize = 10
                    par2.Padding = New Thickness(0)
                    par2.Margin = New Thickness(0)
                    par2.FontWeight = System.Windows.FontWeights.Normal
                    par2.Foreground = New SolidColorBrush(Colors.Black)

                    ' | Print number of points
                    If Measurements.Count = 1 Then
                        par2.Inlines.Add(Measurements.Count & " measurement point")
                    Else
                        par2.Inlines.Add(Measurements.Count & " measurement points")
                    End If
                    myFlowDocument.Blocks.Add(par2)
                    mylegend.MyText.Document = myFlowDocument
                    ' CType throws if the parent is not a Grid. The outer Catch turns that into an
                    ' error box, and the rest of the redraw is skipped.
                    Dim myGrid As Grid = CType(Me.Parent, Grid)
                    ' Left, top and right margins match this panel so the legend lines up above
                    ' the same column; the bottom margin is zero.
                    mylegend.Margin = New Windows.Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                    myGrid.Children.Add(mylegend)
                    Grid.SetColumn(mylegend, Grid.GetColumn(Me))
                   
                    AttachedLegend = mylegend
                End If
            End If
            Me.BorderThickness = New Windows.Thickness(PlotBorderThickness)
            Me.BorderBrush = New SolidColorBrush(PlotBorderColor)
            ' Removes the charts from the previous redraw before new ones are added, so charts
            ' don't pile up.
            myCanvas.Children.Clear()
            ' | Plots
            If IsVisibleDepthAxis = True Then
                myDepthPlot.Visibility = Windows.Visibility.Visible
                myDepthPlot.Width = DepthAxisWidth
                ' When PlotMaxDepth is not positive, the axis keeps whatever maximum it already
                ' had.
                If PlotMaxDepth > 0 Then myDepthAxis.Maximum = PlotMaxDepth
                myDepthAxis.AbsoluteMinimum = 0
                ' Swapping the start and end fractions reverses the OxyPlot axis, so 0 is at the
                ' top and depth grows downward, the same way charts are placed on the canvas.
                myDepthAxis.EndPosition = 0
                myDepthAxis.StartPosition = 1
                myDepthAxis.IsPanEnabled = False
                myDepthAxis.IsZoomEnabled = False
                myDepthAxis.IsAxisVisible = IsVisibleDepthAxis
                myDepthAxis.Position = OxyPlot.Axes.AxisPosition.Left
            Else
                myDepthPlot.Visibility = Windows.Visibility.Hidden
            End If
            ' | Altitudes
            If IsVisibleAltitudeAxis = True Then
                myAltitudePlot.Visibility = Windows.Visibility.Visible
                myAltitudePlot.Width = AltitudeAxisWidth
                myAltAxis.IsPanEnabled = False
                myAltAxis.IsZoomEnabled = False
                myAltAxis.IsAxisVisible = IsVisibleAltitudeAxis
                myAltAxis.Position = OxyPlot.Axes.AxisPosition.Left
                myAltAxis.PositionTier = 1
                ' The altitude axis is the depth axis shifted by the well elevation. For example,
                ' Z = 120 and a depth maximum of 200 give a range from -80 at the bottom to 120 at
                ' the top.
                myAltAxis.Maximum = AltitudeStart
                myAltAxis.Minimum = AltitudeStart - myDepthAxis.Maximum
                myAltAxis.AxislineColor = Colors.Black
                myAltAxis.AxislineStyle = OxyPlot.LineStyle.Solid
            Else
                myAltitudePlot.Visibility = Windows.Visibility.Hidden
            End If
            ' Both axis plots are refreshed even when hidden, so their axis settings stay current
            ' for when they are shown again.
            myDepthPlot.RefreshPlot(True)
            myAltitudePlot.RefreshPlot(True)
            Dim w, h As Decimal
            ' ActualWidth and ActualHeight are zero before the canvas has been laid out, so a
            ' redraw at that point gives charts zero width, all placed at the top.
            w = myCanvas.ActualWidth
            h = myCanvas.ActualHeight
            For i = 0 To Measurements.Count - 1
                ' With the default PlotMaxDepth of -1, series at zero or positive depth are
                ' filtered out here, so PlotMaxDepth must be set before charts appear.
                If Measurements(i).DepthIn <= PlotMaxDepth Then
                    Dim mychart As New TSChart
                    ' The chart gets a new TimeSeriesData built from the measurement's fields, not
                    ' the shared list entry.
                    mychart.Item = New myDataClass.TimeSeriesData(Measurements(i).WellID, Measurements(i).ItemID,
                                                                  Measurements(i).TimeSeries, Measurements(i).DepthIn)
                    mychart.BackGroudColor = SamplePlot.BackGroudColor
                    ' AddRange copies the palette entries, so a later change to SamplePlot's list
                    ' does not alter charts already drawn.
                    mychart.ColorList.AddRange(SamplePlot.ColorList)
                    mychart.BorderColor = SamplePlot.BorderColor
                    mychart.GridLinesColor = SamplePlot.GridLinesColor
                    mychart.IsDateAxisVisible = SamplePlot.IsDateAxisVisible
                    mychart.IsValuesAxisVisible = SamplePlot.IsValuesAxisVisible
                    mychart.PlotMargin = SamplePlot.PlotMargin
                    mychart.PlotHeight = SamplePlot.PlotHeight
                    mychart.LabelsColor = SamplePlot.LabelsColor
                    mychart.LabelsFontSize = SamplePlot.LabelsFontSize
                    mychart.Width = System.Convert.ToDouble(w)
                    mychart.Height = SamplePlot.PlotHeight
                    mychart.RedrawPlot()
                    myCanvas.Children.Add(mychart)
                    ' The chart's vertical centre is placed at its depth fraction of the canvas
                    ' height. For example, depth 50, max 200, height 400 and chart height 100 give
                    ' 0.25 × 400 − 50 = 50 for the top edge.
                    Canvas.SetTop(mychart, ((CType(Measurements(i).DepthIn / PlotMaxDepth, Decimal) * h)) - (mychart.Height / 2))
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The same solid brush colour is applied to the panel and to its legend, if there is one, so
    ''' both look the same.
    ''' </summary>
    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New WinColor
        win.ShowDialog()
        If win.IsApply = True Then
            Me.Background = New SolidColorBrush(win.myColorCanvas.SelectedColor)
            If IsNothing(AttachedLegend) = False Then
                AttachedLegend.Background = New SolidColorBrush(win.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub
    Private Sub Backgound_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New WinLinearBackground
        win.ShowDialog()
        If win.IsApply = True Then
            ' The gradient brush from the dialog is assigned to both elements as the same object.
            Me.Background = win.myGradient.Background
            If IsNothing(AttachedLegend) = False Then
                AttachedLegend.Background = win.myGradient.Background
            End If
        End If
    End Sub
    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New WinRadialBackgroundDialog
        win.ShowDialog()
        If win.IsApply = True Then
            Me.Background = win.myGradient.Background
            If IsNothing(AttachedLegend) = False Then
                AttachedLegend.Background = win.myGradient.Background
            End If
        End If
    End Sub
    '| Scheme
    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New WinColor
        ' Starts the picker at the current colour so that applying without changes keeps it.
        win.myColorCanvas.SelectedColor = PlotBorderColor
        win.ShowDialog()
        If win.IsApply = True Then
            PlotBorderColor = win.myColorCanvas.SelectedColor
            If IsNothing(AttachedLegend) = False Then
                AttachedLegend.BorderBrush = New SolidColorBrush(win.myColorCanvas.SelectedColor)
            End If
            ' The panel border itself is only repainted inside RedrawScheme, which rebuilds
            ' BorderBrush from PlotBorderColor; the legend is updated directly above.
            RedrawScheme()
        End If
    End Sub
    Private Sub SchemeMargin_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim value As Decimal = Me.Margin.Left
            ' Cancel gives an empty string, which fails TryParse, so the handler exits without
            ' changes.
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", Me.Margin.Left), value) Then Exit Sub
            ' Only the left margin is compared, but the new value is applied to all four sides.
            ' Negative values are ignored.
            If value >= 0 And value <> Me.Margin.Left Then
                Me.Margin = New Windows.Thickness(value)
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.Margin = New Windows.Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                End If
                RedrawScheme()
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim value As Decimal = PlotBorderThickness
            ' Text that does not parse, or cancelling the dialog, leaves the thickness unchanged.
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", PlotBorderThickness), value) Then Exit Sub
            If value >= 0 And value <> PlotBorderThickness Then
                ' The field is an Integer, so VB rounds the decimal entry when storing it; for
                ' example 1.6 is stored as 2.
                PlotBorderThickness = value
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.BorderThickness = New Thickness(value)
                End If
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    '| Depth Axis
    Private Sub DepthAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleDepthAxis = True
        RedrawScheme()
    End Sub
    Private Sub DepthAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleDepthAxis = False
        RedrawScheme()
    End Sub
    '| Altitude Axis
    Private Sub AltitudeAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleAltitudeAxis = True
        RedrawScheme()
    End Sub
    Private Sub AltitudeAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleAltitudeAxis = False
        RedrawScheme()
    End Sub
    '| Depth Axis
    Private Sub DepthAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim value As Decimal = myDepthAxis.IntervalLength
            ' Zero is accepted because of the >= 0 test; only negative or unchanged values are
            ' ignored.
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", myDepthAxis.IntervalLength), value) Then Exit Sub
            If value >= 0 And value <> myDepthAxis.IntervalLength Then
                myDepthAxis.IntervalLength = value
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub DepttAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim value As Decimal = DepthAxisWidth
            ' The new width is applied to myDepthPlot in RedrawScheme, and only while the depth
            ' axis is visible.
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", DepthAxisWidth), value) Then Exit Sub
            If value >= 0 And value <> DepthAxisWidth Then
                DepthAxisWidth = value
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    '| Altitude Axis
    Private Sub AltitudeAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim value As Decimal = myAltAxis.IntervalLength
            ' Same input rules as the depth interval: cancel or unparsable text exits, and
            ' negative or unchanged values are ignored.
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", myAltAxis.IntervalLength), value) Then Exit Sub
            If value >= 0 And value <> myAltAxis.IntervalLength Then
                myAltAxis.IntervalLength = value
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub AltitudeAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim value As Decimal = AltitudeAxisWidth
            ' The width only takes effect inside RedrawScheme's altitude branch, and only while
            ' IsVisibleAltitudeAxis is True.
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", AltitudeAxisWidth), value) Then Exit Sub
            If value >= 0 And value <> AltitudeAxisWidth Then
                AltitudeAxisWidth = value
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub SetColumn_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim parentGrid As Grid = TryCast(Me.Parent, Grid)

            If IsNothing(parentGrid) = False Then
                ' Works only when the panel sits directly in the grid named "Plot_Body_Grid". Any
                ' other parent gets the info message instead.
                If parentGrid.Name = "Plot_Body_Grid" Then
                    Dim win As New WinSetColumn
                    Dim listColumns As New List(Of Integer)
                    If parentGrid.ColumnDefinitions.Count > 0 Then
                        For i = 0 To parentGrid.ColumnDefinitions.Count - 1
                            ' The dialog shows 1-based numbers, but its SelectedIndex is the
                            ' 0-based column index, so index i means grid column i and is shown as
                            ' i + 1.
                            listColumns.Add(i + 1)
                        Next
                        win.cb_Column.ItemsSource = listColumns
                        win.cb_Column.SelectedIndex = Grid.GetColumn(Me)
                        win.ShowDialog()
                        If win.IsApply Then
                            ' The legend is moved to the same column so it stays above its panel.
                            ' The layout is not redrawn here.
                            Grid.SetColumn(Me, win.cb_Column.SelectedIndex)
                            If IsNothing(AttachedLegend) = False Then
                                Grid.SetColumn(AttachedLegend, win.cb_Column.SelectedIndex)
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
    Private Sub SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim value As Decimal = Me.ActualWidth
            ' Cancelling gives an empty string, which skips everything, so the width is unchanged.
            Dim tx As String = InputBox("Type the width value.", "Width", Me.ActualWidth)
            If tx <> "" Then
                ' If parsing fails, TryParse sets value to 0. For example, "abc" gives 0, which
                ' leads to the NaN branch and resets the width to automatic.
                Decimal.TryParse(tx, value)
                If value > 0 Then
                    Me.Width = value
                    If IsNothing(AttachedLegend) = False Then
                        AttachedLegend.Width = value
                    End If

                    RedrawScheme()
                Else
                    ' NaN clears the fixed width so the panel and legend size themselves from the
                    ' layout again.
                    Me.Width = Double.NaN
                    If IsNothing(AttachedLegend) = False Then
                        AttachedLegend.Width = Double.NaN
                    End If
                    RedrawScheme()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub SetPlotsProperties_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim win As New WinChartProperties
            win.cb_BackgroundColor.SelectedColor = SamplePlot.BackGroudColor
            win.cb_BorderColor.SelectedColor = SamplePlot.BorderColor
            win.cb_GridlinesColor.SelectedColor = SamplePlot.GridLinesColor
            win.cb_LabelsColor.SelectedColor = SamplePlot.LabelsColor
            ' In both visibility combo boxes, index 1 means visible and index 0 means hidden. The
            ' apply branch below reads them back the same way.
            If SamplePlot.IsDateAxisVisible = True Then
                win.cb_DateAxisVisibility.SelectedIndex = 1
            Else
                win.cb_DateAxisVisibility.SelectedIndex = 0
            End If
            If SamplePlot.IsValuesAxisVisible = True Then
                win.cb_ValuesAxisVisibility.SelectedIndex = 1
            Else
                win.cb_ValuesAxisVisibility.SelectedIndex = 0
            End If
            win.cb_PlotHeight.Text = SamplePlot.PlotHeight
            win.txt_Bottom.Text = SamplePlot.PlotMargin.Bottom
            win.txt_Left.Text = SamplePlot.PlotMargin.Left
            win.txt_Right.Text = SamplePlot.PlotMargin.Right
            win.txt_Top.Text = SamplePlot.PlotMargin.Top
            win.cb_LabelsFontSize.Value = SamplePlot.LabelsFontSize
            If SamplePlot.ColorList.Count > 0 Then
                For i = 0 To SamplePlot.ColorList.Count - 1
                    ' Each palette colour is wrapped in the dialog's myColors item so the list can
                    ' edit it. On apply, the whole list replaces SamplePlot's palette.
                    win.PaletteColors.Add(New WinChartProperties.myColors(SamplePlot.ColorList(i)))
                Next

            End If
            win.cb_ColorList.ItemsSource = win.PaletteColors
            win.ShowDialog()
            If win.IsApply = True Then
                SamplePlot.BackGroudColor = win.cb_BackgroundColor.SelectedColor
                SamplePlot.BorderColor = win.cb_BorderColor.SelectedColor
                SamplePlot.GridLinesColor = win.cb_GridlinesColor.SelectedColor
                SamplePlot.LabelsColor = win.cb_LabelsColor.SelectedColor
                If win.cb_DateAxisVisibility.SelectedIndex = 1 Then
                    SamplePlot.IsDateAxisVisible = True
                Else
                    SamplePlot.IsDateAxisVisible = False
                End If
                If win.cb_ValuesAxisVisibility.SelectedIndex = 1 Then
                    SamplePlot.IsValuesAxisVisible = True
                Else
                    SamplePlot.IsValuesAxisVisible = False
                End If
                ' These conversions throw on non-numeric text. Settings already assigned above the
                ' failing line stay changed, and the redraw is skipped.
                SamplePlot.PlotHeight = CType(win.cb_PlotHeight.Text, Integer)
                SamplePlot.PlotMargin.Bottom = CType(win.txt_Bottom.Text, Double)
                SamplePlot.PlotMargin.Left = CType(win.txt_Left.Text, Double)
                SamplePlot.PlotMargin.Right = CType(win.txt_Right.Text, Double)
                SamplePlot.PlotMargin.Top = CType(win.txt_Top.Text, Double)
                SamplePlot.LabelsFontSize = win.cb_LabelsFontSize.Value
                SamplePlot.ColorList.Clear()
                For i = 0 To win.PaletteColors.Count - 1
                    SamplePlot.ColorList.Add(win.PaletteColors(i).Clr)
                Next
                ' The redraw rebuilds every chart from the updated SamplePlot, which is how the
                ' new settings reach the charts already on screen.
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
