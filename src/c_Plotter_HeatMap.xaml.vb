' Draws a stored heat-map image as a depth-scaled strip inside a plot, with optional depth and
' altitude axes and a companion legend control placed in the same column of the parent grid.
' RedrawScheme is the central path: it looks up the well and the heat-map record by WellID and
' ItemID in application-wide lists, configures the axes, decodes the Base64 image onto the canvas
' and, inside a log plot, builds the legend once. RefreshLegendAxis then re-syncs that legend's
' width, plot margins and color gradient. Most menu handlers change one setting, copy it onto the
' legend where it applies, and call RedrawScheme followed by RefreshLegendAxis so both controls
' stay matched.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports OxyPlot.Wpf

Public Class c_Plotter_HeatMap

    ''' <summary>
    ''' Not set by callers directly in the shown code; RedrawScheme overwrites it with the record
    ''' whose ID equals ItemID each time it runs.
    ''' </summary>
    Public HeatMapItem As myDataClass.HeatMapData
    ''' <summary>
    ''' Key used by RedrawScheme to find the well whose Z value becomes AltitudeStart.
    ''' </summary>
    Public WellID As String
    Public ItemID As String
    ''' <summary>
    ''' Created at most once by RedrawScheme when the control sits in a log plot; while it is
    ''' Nothing, every handler skips the legend updates.
    ''' </summary>
    Public AttachedLegend As c_Plotter_Legend

    ''' <summary>
    ''' Gates the visible depth axis, the altitude plot and the creation of the legend; outside a
    ''' log plot none of these are shown or built.
    ''' </summary>
    Public IsInLogPlot As Boolean = False


    Public PlotBorderThickness As Integer = 1
    Public PlotBorderColor As Color = Colors.Transparent
    ''' <summary>
    ''' A value of -1 means no maximum: the depth axis Maximum is only applied when this is
    ''' positive. The image height and top offset are divided by it, so it must be positive for the
    ''' image to be placed.
    ''' </summary>
    Public PlotMaxDepth As Decimal = -1
    Public IsVisibleDepthAxis As Boolean = True
    Public DepthAxisWidth As Decimal = 60

    Public AltitudeAxisWidth As Decimal = 60
    Public IsVisibleAltitudeAxis As Boolean = False
    ''' <summary>
    ''' Overwritten from the matching well's Z on every redraw; if no well matches, the previous
    ''' value is kept.
    ''' </summary>
    Public AltitudeStart As Decimal = 0


    Private Sub c_Plotter_HeatMap_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Removes the inner grid margin so the heat-map chart fills the control edge to edge.
        MyHeatMap.mygrid.Margin = New Thickness(0)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole display from the current fields; callers change a field first and then
    ''' call this, so the order of assignment and redraw matters.
    ''' </summary>
    Public Sub RedrawScheme()


        'get altitude from well list

        For x As Integer = 0 To My.Application.WellsList.Count - 1
            ' Stops at the first well with a matching ID.
            If My.Application.WellsList(x).ID = WellID Then
                AltitudeStart = My.Application.WellsList(x).Z
                Exit For
            End If
        Next

        ' There is no Exit For here, so the last record with a matching ID wins; if none matches,
        ' HeatMapItem keeps whatever it held from an earlier call.
        For x As Integer = 0 To My.Application.HeatMap_List.Count - 1
            If My.Application.HeatMap_List(x).ID = ItemID Then
                HeatMapItem = My.Application.HeatMap_List(x)
            End If
        Next


        ' Nothing is drawn when no record was found or the record's Y range is empty, since YMin =
        ' YMax would give the legend axis a zero span.
        If IsNothing(HeatMapItem) OrElse HeatMapItem.YMin = HeatMapItem.YMax Then Exit Sub


        Me.BorderThickness = New Thickness(PlotBorderThickness)
        ' PlotBorderColor is stored rather than applied once, so BorderColor_Click only has to
        ' update the field and redraw.
        Me.BorderBrush = New SolidColorBrush(PlotBorderColor)

        'plot settings
        If IsVisibleDepthAxis = True Then
            MyHeatMap.ChartAxisDepth.IsAxisVisible = IsVisibleDepthAxis
            ' Leaving Maximum unset when PlotMaxDepth is not positive lets OxyPlot pick the range
            ' automatically.
            If PlotMaxDepth > 0 Then
                MyHeatMap.ChartAxisDepth.Maximum = PlotMaxDepth
            End If
            MyHeatMap.ChartAxisDepth.AbsoluteMinimum = 0
            ' StartPosition 1 with EndPosition 0 reverses the axis, so depth grows downward from
            ' the top of the chart.
            MyHeatMap.ChartAxisDepth.EndPosition = 0
            MyHeatMap.ChartAxisDepth.StartPosition = 1
            MyHeatMap.ChartAxisDepth.IsPanEnabled = False
            MyHeatMap.ChartAxisDepth.IsZoomEnabled = False

            MyHeatMap.ChartAxisDepth.IsAxisVisible = IsVisibleDepthAxis
            ' Even when IsVisibleDepthAxis is True, the depth axis is hidden unless the control is
            ' inside a log plot.
            If IsInLogPlot = False Then
                MyHeatMap.ChartAxisDepth.IsAxisVisible = False
            End If
            MyHeatMap.ChartAxisDepth.Position = OxyPlot.Axes.AxisPosition.Right
        Else
            MyHeatMap.ChartAxisDepth.IsAxisVisible = IsVisibleDepthAxis
        End If


        If IsVisibleAltitudeAxis = True Then
            ' When the altitude flag is True but the control is not in a log plot, the altitude
            ' plot's visibility is left as it was.
            If IsInLogPlot = True Then
                myAltitudePlot.Visibility = Windows.Visibility.Visible
                myAltitudePlot.Width = AltitudeAxisWidth

                myAltAxis.IsPanEnabled = False
                myAltAxis.IsZoomEnabled = False
                myAltAxis.IsAxisVisible = IsVisibleAltitudeAxis

                myAltAxis.Position = OxyPlot.Axes.AxisPosition.Right
                myAltAxis.PositionTier = 1

                ' The altitude axis spans the same vertical extent as the depth axis, counted down
                ' from the well's Z. Example: Z = 250 and PlotMaxDepth = 100 give an axis from 150
                ' at the bottom to 250 at the top.
                myAltAxis.Maximum = AltitudeStart
                myAltAxis.Minimum = AltitudeStart - PlotMaxDepth

                myAltAxis.AxislineColor = Colors.Black
                myAltAxis.AxislineStyle = OxyPlot.LineStyle.Solid
                End If
        Else
            myAltitudePlot.Visibility = Windows.Visibility.Collapsed
        End If


        'set interval
        MyHeatMap.ChartArea.RefreshPlot(True)

        myAltitudePlot.RefreshPlot(True)

        'redraw image
        MyHeatMap.HeatMapCanvas.Children.Clear()
        Dim tImage As New Image()

        If IsNothing(HeatMapItem) = False Then
            If IsNothing(HeatMapItem.HeatMapImage) = False Then

                '//convert to image
                ''//Convert the above byte array into image using the MemoryStream.
                Dim BArray As Byte()
                ' HeatMapImage holds the picture as Base64 text; an invalid string throws here,
                ' and the error reaches the calling handler's Try block.
                BArray = Convert.FromBase64String(HeatMapItem.HeatMapImage)

                Dim ms As MemoryStream = New MemoryStream(BArray, 0, BArray.Length)
                ms.Write(BArray, 0, BArray.Length)
                ' GDI+ needs the stream to stay open while the bitmap is in use, so ms is closed
                ' only after the bitmap has been copied.
                Dim bmap1 As System.Drawing.Bitmap = System.Drawing.Image.FromStream(ms, True)

                ' The GDI+ bitmap is converted to a WPF BitmapSource so it can be shown in an
                ' Image element; after this the bitmap and stream are no longer needed.
                Dim myBitmapSource = ToBitmapSource(bmap1)
                bmap1.Dispose()
                ms.Dispose()

                tImage.Source = myBitmapSource
            End If


            ' ActualWidth and ActualHeight are zero before the canvas has been laid out, so a
            ' redraw at that point gives an image of zero size.
            tImage.Width = MyHeatMap.HeatMapCanvas.ActualWidth
            Dim myplot_height As Decimal = MyHeatMap.HeatMapCanvas.ActualHeight

            tImage.Stretch = Stretch.Fill
            ' Height and top offset map the record's depth range onto the canvas in proportion to
            ' PlotMaxDepth. Example: DepthMin 20, DepthMax 50, PlotMaxDepth 100 and a canvas 400
            ' high give an image 120 high placed 80 from the top.
            tImage.Height = ((HeatMapItem.DepthMax - HeatMapItem.DepthMin) / PlotMaxDepth) * myplot_height

            '//INSIDE CANVAS
            MyHeatMap.HeatMapCanvas.Children.Add(tImage)

            '//moving logarithmic axis
            Canvas.SetTop(tImage, ((HeatMapItem.DepthMin) / PlotMaxDepth) * myplot_height)
        End If

        ' The legend is built only once; later redraws leave it alone and rely on
        ' RefreshLegendAxis to keep it in step.
        If IsInLogPlot = True Then
            If IsNothing(AttachedLegend) = True Then
                Dim tLegend As New c_Plotter_Legend
                tLegend.Width = Me.Width
                tLegend.MyPlot.Visibility = Windows.Visibility.Visible
                If IsVisibleAltitudeAxis = True Then
                    ' The legend's plot is narrowed by the altitude axis width so its plot area
                    ' lines up with the heat-map area beside the altitude strip.
                    tLegend.MyPlot.Width = Me.Width - AltitudeAxisWidth
                Else
                    tLegend.MyPlot.Width = Me.Width
                End If

                ' Copying the chart's plot margins makes the legend axis start and end at the same
                ' horizontal positions as the heat map.
                tLegend.MyPlot.PlotMargins = MyHeatMap.ChartArea.PlotMargins
                tLegend.my_Log_Axis.IsAxisVisible = False

                ' Img_Y_IsMoved chooses between a date axis spanning Img_Y0 to Img_Y1 (as OLE
                ' Automation dates) and a linear axis spanning YMin to YMax; only one of the two
                ' is shown.
                If HeatMapItem.Img_Y_IsMoved = True Then
                    tLegend.my_Ln_Axis.IsAxisVisible = False
                    tLegend.my_DateAxis.IsAxisVisible = True
                    tLegend.my_DateAxis.IsZoomEnabled = False
                    tLegend.my_DateAxis.IsPanEnabled = False

                    ' Zero padding makes the axis range equal the data range exactly, with no
                    ' extra space at either end.
                    tLegend.my_DateAxis.MinimumPadding = 0
                    tLegend.my_DateAxis.MaximumPadding = 0

                    tLegend.my_DateAxis.AbsoluteMinimum = HeatMapItem.Img_Y0.ToOADate
                    tLegend.my_DateAxis.AbsoluteMaximum = HeatMapItem.Img_Y1.ToOADate

                    tLegend.my_DateAxis.Minimum = HeatMapItem.Img_Y0.ToOADate
                    tLegend.my_DateAxis.Maximum = HeatMapItem.Img_Y1.ToOADate
                Else
                    tLegend.my_Ln_Axis.IsAxisVisible = True
                    tLegend.my_DateAxis.IsAxisVisible = False

                    tLegend.my_Ln_Axis.IsZoomEnabled = False
                    tLegend.my_Ln_Axis.IsPanEnabled = False

                    tLegend.my_Ln_Axis.AbsoluteMinimum = HeatMapItem.YMin
                    tLegend.my_Ln_Axis.AbsoluteMaximum = HeatMapItem.YMax
                    tLegend.my_Ln_Axis.Minimum = HeatMapItem.YMin
                    tLegend.my_Ln_Axis.Maximum = HeatMapItem.YMax

                    tLegend.my_Ln_Axis.MinimumPadding = 0
                    tLegend.my_Ln_Axis.MaximumPadding = 0
                End If
                tLegend.MyList.Visibility = Windows.Visibility.Collapsed

                ' The legend text is a title line followed by the record's name in a smaller font.
                Dim fdoc As New System.Windows.Documents.FlowDocument
                Dim NameParagraph As New Documents.Paragraph
                NameParagraph.FontSize = 14
                NameParagraph.Padding = New Thickness(0)
                NameParagraph.Margin = New Thickness(0)
                NameParagraph.FontWeight = System.Windows.FontWeights.ExtraBold
                NameParagraph.Foreground = New SolidColorBrush(Colors.SteelBlue)
                NameParagraph.Inlines.Add("Heat Map")
                fdoc.Blocks.Add(NameParagraph)

                Dim NameParagraph_2 As New Documents.Paragraph
                NameParagraph_2.FontSize = 10
                NameParagraph_2.Padding = New Thickness(0)
                NameParagraph_2.Margin = New Thickness(0)
                NameParagraph_2.FontWeight = System.Windows.FontWeights.Normal
                NameParagraph_2.Foreground = New SolidColorBrush(Colors.Black)
                NameParagraph_2.Inlines.Add(HeatMapItem.Name)
                fdoc.Blocks.Add(NameParagraph_2)
                tLegend.MyText.Document = fdoc


                tLegend.ColorGrid.Visibility = Windows.Visibility.Visible
                ' The two labels mark the values at the left and right ends of the color bar.
                tLegend.Lb1.Content = HeatMapItem.ValueMin
                tLegend.Lb2.Content = HeatMapItem.ValueMax

                Dim gr As New LinearGradientBrush
                ' Start and end points at the same height give a left-to-right horizontal
                ' gradient.
                gr.EndPoint = New Point(1, 0.5)
                gr.StartPoint = New Point(0, 0.5)

                Dim offsets As Decimal
                For x As Integer = 0 To HeatMapItem.ColorList.Count - 1
                    ' Stops are spread evenly from 0 to 1. Example: three colors give offsets 0,
                    ' 0.5 and 1. The list needs at least two colors, because one color makes the
                    ' divisor zero.
                    offsets = x / (HeatMapItem.ColorList.Count - 1)
                    gr.GradientStops.Add(New GradientStop(ColorConverter.ConvertFromString(HeatMapItem.ColorList(x)), offsets))
                Next
                tLegend.ColorBorder.Background = gr


                ' Assumes the parent is a Grid; the legend is added as a sibling so it can be
                ' placed in the same column.
                Dim MyDragerParent As Grid = Me.Parent
                ' The legend copies the left, top and right margins but gets a zero bottom margin.
                tLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                MyDragerParent.Children.Add(tLegend)

                Grid.SetColumn(tLegend, Grid.GetColumn(Me))

                AttachedLegend = tLegend

            End If
        End If
        ' Runs on every redraw, including the first one, so a newly created legend also gets its
        ' width and gradient set.
        RefreshLegendAxis()
    End Sub

    ''' <summary>
    ''' Re-syncs only the legend's size, margins and color bar; its axis ranges and text stay as
    ''' RedrawScheme first set them. Errors are shown in a message box instead of being passed to
    ''' the caller.
    ''' </summary>
    Public Sub RefreshLegendAxis()
        'redraw axis
        Try

            If IsNothing(AttachedLegend) = False Then

                AttachedLegend.Width = Me.Width
                AttachedLegend.MyPlot.Visibility = Windows.Visibility.Visible

                If IsVisibleAltitudeAxis = True Then
                    ' Uses the same width rule as when the legend was created, so toggling the
                    ' altitude axis keeps the two plot areas aligned.
                    AttachedLegend.MyPlot.Width = Me.Width - AltitudeAxisWidth
                Else
                    AttachedLegend.MyPlot.Width = Me.Width
                End If


                AttachedLegend.MyPlot.PlotMargins = MyHeatMap.ChartArea.PlotMargins
                AttachedLegend.my_Log_Axis.IsAxisVisible = False


                Dim gr As New LinearGradientBrush
                gr.EndPoint = New Point(1, 0.5)
                gr.StartPoint = New Point(0, 0.5)

                Dim offsets As Decimal
                ' Rebuilds the gradient from ColorList with the same even spacing as in
                ' RedrawScheme.
                For x As Integer = 0 To HeatMapItem.ColorList.Count - 1
                    offsets = x / (HeatMapItem.ColorList.Count - 1)
                    gr.GradientStops.Add(New GradientStop(ColorConverter.ConvertFromString(HeatMapItem.ColorList(x)), offsets))
                Next
                AttachedLegend.ColorBorder.Background = gr

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the picked solid color to both the control and its legend so they look like one
    ''' panel.
    ''' </summary>
    Private Sub Background_SolidColor_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim t As New WinColor
            t.ShowDialog()
            If t.IsApply = True Then
                Me.Background = New SolidColorBrush(t.myColorCanvas.SelectedColor)
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.Background = New SolidColorBrush(t.myColorCanvas.SelectedColor)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The gradient brush built by the dialog is shared by the control and the legend.
    ''' </summary>
    Private Sub Backgound_LinearGradient_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim myGradient = New WinLinearBackground
            myGradient.ShowDialog()
            If myGradient.IsApply Then
                Me.Background = myGradient.myGradient.Background
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.Background = myGradient.myGradient.Background
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Background_RadialGradient_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim myGradient = New WinRadialBackgroundDialog
            myGradient.ShowDialog()
            If myGradient.IsApply Then
                Me.Background = myGradient.myGradient.Background
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.Background = myGradient.myGradient.Background
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog opens on the current border color. The legend is updated directly, while the
    ''' control gets the new color through RedrawScheme.
    ''' </summary>
    Private Sub BorderColor_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim t As New WinColor
            t.myColorCanvas.SelectedColor = PlotBorderColor
            t.ShowDialog()
            If t.IsApply = True Then
                PlotBorderColor = t.myColorCanvas.SelectedColor
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.BorderBrush = New SolidColorBrush(t.myColorCanvas.SelectedColor)
                End If

                Call RedrawScheme()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Applies one uniform margin to all four sides; negative values and the unchanged value are
    ''' ignored.
    ''' </summary>
    Private Sub SchemeMargin_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim t As Decimal = Me.Margin.Left
            ' When parsing fails or the box is cancelled, the margin keeps its old value.
            If Decimal.TryParse(InputBox("Type margin value.", "Margin", Me.Margin.Left), t) = False Then Exit Sub
            ' Margin.Left is a Double, so the Decimal is converted before comparing.
            If t >= 0 And System.Convert.ToDouble(t) <> Me.Margin.Left Then
                Me.Margin = New Thickness(t)
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                End If
                Call RedrawScheme()
                RefreshLegendAxis()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' PlotBorderThickness is an Integer, so a fractional entry is rounded when stored, while the
    ''' legend receives the unrounded value.
    ''' </summary>
    Private Sub BorderWidth_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim t As Decimal = PlotBorderThickness
            If Decimal.TryParse(InputBox("Type border width value.", "Border Width", PlotBorderThickness), t) = False Then Exit Sub
            If t >= 0 And t <> PlotBorderThickness Then
                PlotBorderThickness = t
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.BorderThickness = New Thickness(t)
                End If

                Call RedrawScheme()
                RefreshLegendAxis()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The depth-axis toggles only set the flag; RedrawScheme applies it, hiding the axis anyway
    ''' outside a log plot.
    ''' </summary>
    Private Sub DepthAxis_IsVisible_True_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        IsVisibleDepthAxis = True
        Call RedrawScheme()
        RefreshLegendAxis()
    End Sub

    Private Sub DepthAxis_IsVisible_False_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        IsVisibleDepthAxis = False
        Call RedrawScheme()
        RefreshLegendAxis()
    End Sub

    ''' <summary>
    ''' The altitude toggles only set the flag; RedrawScheme then shows the altitude plot in a log
    ''' plot, or collapses it when the flag is False.
    ''' </summary>
    Private Sub AltitudeAxis_IsVisible_True_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        IsVisibleAltitudeAxis = True
        Call RedrawScheme()
        RefreshLegendAxis()
    End Sub

    Private Sub AltitudeAxis_IsVisible_False_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        IsVisibleAltitudeAxis = False
        Call RedrawScheme()
        RefreshLegendAxis()
    End Sub


    ''' <summary>
    ''' Stores a non-negative, changed value in DepthAxisWidth and then redraws.
    ''' </summary>
    Private Sub DepttAxis_SetWidth_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim t As Decimal = DepthAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", DepthAxisWidth), t) Then Exit Sub
            If t >= 0 And t <> DepthAxisWidth Then
                DepthAxisWidth = t
                Call RedrawScheme()
                RefreshLegendAxis()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The interval is kept on the altitude axis itself, so it survives later redraws, which never
    ''' reset it.
    ''' </summary>
    Private Sub AltitudeAxis_SetInterval_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim t As Decimal = myAltAxis.IntervalLength
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", myAltAxis.IntervalLength), t) Then Exit Sub
            If t >= 0 And System.Convert.ToDouble(t) <> myAltAxis.IntervalLength Then
                myAltAxis.IntervalLength = t
                Call RedrawScheme()
                RefreshLegendAxis()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetWidth_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim t As Decimal = AltitudeAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", AltitudeAxisWidth), t) Then Exit Sub
            If t >= 0 And t <> AltitudeAxisWidth Then
                AltitudeAxisWidth = t
                Call RedrawScheme()
                RefreshLegendAxis()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Works only when the control sits directly in the grid named Plot_Body_Grid; otherwise an
    ''' information message is shown.
    ''' </summary>
    Private Sub SetColumn_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            '//parent grid from log_scheme is the Plot_Body_Grid
            Dim ParentGrid As Grid = TryCast(Me.Parent, Grid)
            If IsNothing(ParentGrid) = False Then
                If ParentGrid.Name = "Plot_Body_Grid" Then
                    Dim w As New WinSetColumn
                    Dim SourceList As New List(Of Integer)
                    If ParentGrid.ColumnDefinitions.Count > 0 Then
                        For x As Integer = 0 To ParentGrid.ColumnDefinitions.Count - 1
                            ' Columns are offered to the user as 1 to N, but the selected
                            ' zero-based index is the grid column. Example: with three columns,
                            ' picking 2 gives index 1, which is column 1.
                            SourceList.Add(x + 1)
                        Next

                        w.cb_Column.ItemsSource = SourceList
                        w.cb_Column.SelectedIndex = Grid.GetColumn(Me)
                        w.ShowDialog()

                        If w.IsApply = True Then
                            ' The legend is moved with the control so the two stay stacked in one
                            ' column.
                            Grid.SetColumn(Me, w.cb_Column.SelectedIndex)
                            If IsNothing(AttachedLegend) = False Then
                                Grid.SetColumn(AttachedLegend, w.cb_Column.SelectedIndex)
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

    Private Sub SetWidth_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim tResponse As String
            Dim t As Decimal = Me.ActualWidth

            tResponse = InputBox("Type the width value.", "Width", Me.ActualWidth)
            ' An empty reply, such as from a cancelled box, leaves the width unchanged.
            If tResponse = "" Then Exit Sub

            ' TryParse sets t to 0 when the text is not a number, so such input falls into the
            ' auto-size branch below.
            Decimal.TryParse(tResponse, t)

            If t > 0 Then
                Me.Width = t
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.Width = t
                End If
                Call RedrawScheme()
                RefreshLegendAxis()
            Else
                ' A zero, negative or unparseable entry sets Width to NaN, which returns both
                ' controls to automatic sizing. Example: typing "abc" gives t = 0 and auto width.
                Me.Width = Double.NaN
                If IsNothing(AttachedLegend) = False Then
                    AttachedLegend.Width = Double.NaN
                End If
                Call RedrawScheme()
                RefreshLegendAxis()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Like the altitude interval, this value lives on the depth axis object and is not reset by
    ''' RedrawScheme.
    ''' </summary>
    Private Sub DepthAxis_SetInterval_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim t As Decimal = MyHeatMap.ChartAxisDepth.IntervalLength
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", MyHeatMap.ChartAxisDepth.IntervalLength), t) Then Exit Sub
            ' IntervalLength is a Double, so the Decimal is converted before comparing to detect
            ' an unchanged value.
            If t >= 0 And System.Convert.ToDouble(t) <> MyHeatMap.ChartAxisDepth.IntervalLength Then
                MyHeatMap.ChartAxisDepth.IntervalLength = t
                Call RedrawScheme()
                RefreshLegendAxis()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
