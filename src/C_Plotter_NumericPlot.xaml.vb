' Hosts an OxyPlot chart in which numeric series are drawn against a vertical depth axis, and
' keeps a separate legend control's horizontal value axis in step with the data. Dialog-driven
' handlers build line, two-colour, area, stacked-sum and depth-range series from application-wide
' lists and data tables, then add them to MyPlot.ChartArea. As they add points, each handler
' widens the shared ValueMin/ValueMax range and finally calls RefreshLegendAxis, which copies that
' range onto the legend's linear or logarithmic axis. Styling handlers change the public fields
' and then call RedrawScheme, which reapplies border, depth axis and margins and, in log-plot
' mode, creates the attached legend once.
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports OxyPlot
Imports OxyPlot.Axes
Imports OxyPlot.Wpf

Public Class c_Plotter_NumericPlot
    ''' <summary>
    ''' Legend control shown above this plot in the same grid column. RedrawScheme creates it on its
    ''' first log-plot pass, and every styling handler mirrors its change onto it when it is set.
    ''' </summary>
    Public AttachedLegend As c_Plotter_Legend
    ''' <summary>
    ''' Chooses the branch RedrawScheme takes: when True, a legend with a value axis is built;
    ''' otherwise the depth axis is hidden and the chart area is shifted left.
    ''' </summary>
    Public IsInLogPlot As Boolean = False
    ''' <summary>
    ''' Picks the legend axis type, linear when True and logarithmic when False, and with it which
    ''' axis RefreshLegendAxis writes the range to.
    ''' </summary>
    Public IsLinear As Boolean = True
    ''' <summary>
    ''' Starts at 1E+22 so that the first added value is always smaller. RefreshLegendAxis treats
    ''' this exact value as "no data yet" and leaves the axis minimum alone.
    ''' </summary>
    Dim ValueMin As Decimal = 10000000000000000000000D
    ''' <summary>
    ''' Starts at -1E+22, the mirror of ValueMin, so that the first value always replaces it. It is
    ''' reset to this value when all series are deleted.
    ''' </summary>
    Dim ValueMax As Decimal = -10000000000000000000000D
    Public PlotBorderThickness As Integer = 1
    Public PlotBorderColor As System.Windows.Media.Color = System.Windows.Media.Colors.Transparent
    ''' <summary>
    ''' Defaults to -1, which makes RedrawScheme skip setting a maximum, so the depth axis keeps its
    ''' automatic range until a positive depth is assigned.
    ''' </summary>
    Public PlotMaxDepth As Decimal = 1.0D * -1
    Public IsVisibleDepthAxis As Boolean = True
    Public DepthAxisWidth As Decimal = 60

    ''' <summary>
    ''' Removes axis padding once the control is loaded, so the axes end exactly at the data extents
    ''' and line up with the legend axis, which also has zero padding.
    ''' </summary>
    Private Sub c_Plotter_NumericPlot_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            MyPlot.mygrid.Margin = New Windows.Thickness(0)


            ' The heat-map canvas is emptied because this control draws only series, not heat
            ' maps.
            MyPlot.HeatMapCanvas.Children.Clear()


            ' Loops over every axis declared on the chart area at load time; axes added later by
            ' RedrawScheme set their own padding.
            For i = 0 To MyPlot.ChartArea.Axes.Count - 1
                MyPlot.ChartArea.Axes(i).MaximumPadding = 0
                MyPlot.ChartArea.Axes(i).MinimumPadding = 0
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the current styling fields to the control and its chart, builds the legend on the
    ''' first log-plot pass, and ends by resyncing the legend axis. Any handler that changes a
    ''' styling field calls this method afterwards.
    ''' </summary>
    Public Sub RedrawScheme()
        Try
            ' The control's own border shows the plot frame; an attached legend's border is set
            ' separately by the border handlers.
            Me.BorderThickness = New Windows.Thickness(Me.PlotBorderThickness)
            Me.BorderBrush = New System.Windows.Media.SolidColorBrush(Me.PlotBorderColor)


            ' The depth axis is visible by default. When it is hidden, only its visibility flag is
            ' changed and its other settings are left as they were.
            If Me.IsVisibleDepthAxis = True Then
                MyPlot.ChartAxisDepth.IsAxisVisible = Me.IsVisibleDepthAxis
                ' Only a positive maximum is applied. With the default of -1 the maximum is not
                ' assigned here, so the axis upper limit stays as it was.
                If Me.PlotMaxDepth > 0 Then
                    MyPlot.ChartAxisDepth.Maximum = Me.PlotMaxDepth
                End If
                ' Depths below zero are never shown, even if a series contains negative depths.
                MyPlot.ChartAxisDepth.AbsoluteMinimum = 0
                ' Start position 1 and end position 0 invert the axis, so depth 0 is at the top
                ' and depth grows downward.
                MyPlot.ChartAxisDepth.EndPosition = 0
                MyPlot.ChartAxisDepth.StartPosition = 1
                ' The depth axis is fixed against zoom and pan, so the vertical scale cannot drift
                ' away from the legend.
                MyPlot.ChartAxisDepth.IsPanEnabled = False
                MyPlot.ChartAxisDepth.IsZoomEnabled = False
                MyPlot.ChartAxisDepth.IsAxisVisible = Me.IsVisibleDepthAxis

                MyPlot.ChartAxisDepth.Position = AxisPosition.Left
            Else
                MyPlot.ChartAxisDepth.IsAxisVisible = Me.IsVisibleDepthAxis

            End If

            ' The negative top margin pulls the chart area 22 units up inside the control.
            MyPlot.ChartArea.Margin = New Windows.Thickness(0, -22, 0, 0)

            MyPlot.ChartArea.PlotMargins = New Windows.Thickness(4, 4, 4, 4)
            ' A full refresh (True) makes OxyPlot re-read series data and recompute axes after the
            ' margin and axis changes.
            MyPlot.ChartArea.RefreshPlot(True)

            ' In log-plot mode the plot is paired with a legend that carries the value axis; in
            ' the other mode a hidden axis is added instead and the depth axis is turned off.
            If Me.IsInLogPlot = True Then


                ' The legend is built only when none is attached. Later calls skip the whole
                ' block, so the hidden top axis in this branch is added only once.
                If IsNothing(Me.AttachedLegend) Then


                    Dim l1 As New c_Plotter_Legend
                    ' The legend takes the plot's Width. RefreshLegendAxis later narrows the
                    ' legend's inner plot to the chart area's ActualWidth.
                    l1.Width = Me.Width
                    l1.MyPlot.Width = Me.Width

                    l1.MyPlot.Visibility = Windows.Visibility.Visible
                    l1.MyList.Visibility = Windows.Visibility.Collapsed
                    l1.ColorGrid.Visibility = Windows.Visibility.Collapsed
                    ' Copying PlotMargins makes the legend's data area start and end at the same
                    ' horizontal offsets as this chart's data area, so the two value scales line
                    ' up.
                    l1.MyPlot.PlotMargins = MyPlot.ChartArea.PlotMargins
                    ' All three legend axes are hidden first, then exactly one, linear or
                    ' logarithmic according to IsLinear, is turned back on.
                    l1.my_Ln_Axis.IsAxisVisible = False
                    l1.my_Log_Axis.IsAxisVisible = False
                    l1.my_DateAxis.IsAxisVisible = False
                    ' The legend axis is locked against zoom and pan and has no padding, so it
                    ' shows exactly the range RefreshLegendAxis sets.
                    If Me.IsLinear = True Then
                        l1.my_Ln_Axis.IsAxisVisible = True
                        l1.my_Ln_Axis.IsZoomEnabled = False
                        l1.my_Ln_Axis.IsPanEnabled = False
                        l1.my_Ln_Axis.MinimumPadding = 0
                        l1.my_Ln_Axis.MaximumPadding = 0
                        ' A hidden, fixed, unpadded linear axis at the top gives the chart area a
                        ' horizontal axis of the same kind as the legend's.
                        Dim empty1 As New OxyPlot.Wpf.LinearAxis
                        empty1.IsAxisVisible = False
                        empty1.IsPanEnabled = False
                        empty1.IsZoomEnabled = False
                        empty1.MinimumPadding = 0
                        empty1.MaximumPadding = 0
                        empty1.Position = AxisPosition.Top
                        MyPlot.ChartArea.Axes.Add(empty1)
                        l1.MyPlot.RefreshPlot(True)
                    Else
                        l1.my_Log_Axis.IsAxisVisible = True
                        l1.my_Log_Axis.IsZoomEnabled = False
                        l1.my_Log_Axis.IsPanEnabled = False
                        l1.my_Log_Axis.MinimumPadding = 0
                        l1.my_Log_Axis.MaximumPadding = 0

                        Dim empty1 As New OxyPlot.Wpf.LogarithmicAxis
                        empty1.IsAxisVisible = False
                        empty1.IsPanEnabled = False
                        empty1.IsZoomEnabled = False
                        empty1.MinimumPadding = 0
                        empty1.MaximumPadding = 0
                        empty1.Position = AxisPosition.Top
                        MyPlot.ChartArea.Axes.Add(empty1)

                        l1.MyPlot.RefreshPlot(True)

                    End If

                    l1.MyPlot.RefreshPlot(True)

                    ' A small FlowDocument forms the legend caption: a bold blue heading followed
                    ' by a short instruction line.
                    Dim d As New Documents.FlowDocument
                    Dim dp As New Documents.Paragraph
                    dp.FontSize = 14
                    dp.Padding = New Windows.Thickness(0)
                    dp.Margin = New Windows.Thickness(0)
                    dp.FontWeight = System.Windows.FontWeights.ExtraBold
                    dp.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                    dp.Inlines.Add("Numeric Data")
                    d.Blocks.Add(dp)


                    Dim dp1 As New Documents.Paragraph
                    dp1.FontSize = 10
                    dp1.Padding = New Windows.Thickness(0)
                    dp1.Margin = New Windows.Thickness(0)
                    dp1.FontWeight = System.Windows.FontWeights.Normal
                    dp1.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                    dp1.Inlines.Add("Load individual series into plot manually.")
                    d.Blocks.Add(dp1)
                    l1.MyText.Document = d

                    ' The plot must sit directly in a Grid. If Parent is another type the
                    ' assignment throws, and a null parent fails at Children; either exception is
                    ' caught and shown.
                    Dim my_grid As Grid = Me.Parent
                    ' The legend uses the plot's left, top and right margins with a bottom margin
                    ' of zero.
                    l1.Margin = New Windows.Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                    my_grid.Children.Add(l1)
                    ' Putting the legend in the plot's grid column keeps the pair together;
                    ' SetColumn_Click later moves both.
                    Grid.SetColumn(l1, Grid.GetColumn(Me))
                    ' Storing the legend here both links it to every later handler and stops this
                    ' block from running again.
                    Me.AttachedLegend = l1
                End If
            Else
                ' Non-log mode: no legend is created. The depth axis is hidden, and a hidden top
                ' axis is added on every call that takes this branch.
                Dim empty1 As New OxyPlot.Wpf.LinearAxis
                empty1.IsAxisVisible = False
                empty1.IsPanEnabled = False
                empty1.IsZoomEnabled = False
                empty1.MinimumPadding = 0
                empty1.MaximumPadding = 0
                empty1.Position = AxisPosition.Top
                MyPlot.ChartAxisDepth.IsAxisVisible = False
                MyPlot.ChartArea.PlotMargins = New Windows.Thickness(4)
                ' The negative left margin pulls the chart area 30 units left, over the space a
                ' depth axis would take.
                MyPlot.ChartArea.Margin = New Windows.Thickness(-30, -22, 0, 0)
                MyPlot.ChartArea.Axes.Add(empty1)

            End If


            ' Runs last so that the legend reads the chart area's final PlotMargins and
            ' ActualWidth.
            Me.RefreshLegendAxis()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Copies this plot's width, plot margins and tracked value range onto the attached legend's
    ''' active axis. Without a legend nothing happens. The add-series handlers call this after
    ''' updating ValueMin/ValueMax.
    ''' </summary>
    Public Sub RefreshLegendAxis()
        Try


            If Not IsNothing(Me.AttachedLegend) Then


                ' The legend control follows Width, but its inner plot follows the chart area's
                ' ActualWidth, which is the rendered size and is 0 before layout.
                Me.AttachedLegend.Width = Me.Width
                Me.AttachedLegend.MyPlot.Width = MyPlot.ChartArea.ActualWidth
                ' PlotMargins is copied again so that any margin change since the legend was built
                ' also reaches the legend.
                Me.AttachedLegend.MyPlot.PlotMargins = MyPlot.ChartArea.PlotMargins


                Me.AttachedLegend.MyPlot.PlotMargins = MyPlot.ChartArea.PlotMargins
                If IsLinear = True Then
                    ' The sentinel check leaves the axis alone until at least one value has been
                    ' added. For example, after one series with values 3 to 8, the axis gets
                    ' Minimum 3 and Maximum 8.
                    If Me.ValueMin <> 1E+22 Then

                        Me.AttachedLegend.my_Ln_Axis.Minimum = Me.ValueMin
                        ' Setting AbsoluteMinimum as well as Minimum stops the legend axis from
                        ' being panned or zoomed below the data range.
                        Me.AttachedLegend.my_Ln_Axis.AbsoluteMinimum = Me.ValueMin
                    End If

                    If Me.ValueMax <> -1E+22 Then

                        Me.AttachedLegend.my_Ln_Axis.Maximum = Me.ValueMax
                        Me.AttachedLegend.my_Ln_Axis.AbsoluteMaximum = Me.ValueMax
                    End If
                    Me.AttachedLegend.MyPlot.RefreshPlot(True)
                Else
                    ' A logarithmic axis cannot show zero or negative values, so a minimum is
                    ' applied only when it is positive. After an area series, which forces
                    ' ValueMin to 0, the log minimum stays as it was.
                    If Me.ValueMin <> 1E+22 And Me.ValueMin > 0 Then

                        Me.AttachedLegend.my_Log_Axis.Minimum = Me.ValueMin
                        Me.AttachedLegend.my_Log_Axis.AbsoluteMinimum = Me.ValueMin
                    End If

                    ' The maximum has no positivity check, so a data set whose values are all
                    ' non-positive still sets it.
                    If Me.ValueMax <> -1E+22 Then

                        Me.AttachedLegend.my_Log_Axis.Maximum = Me.ValueMax
                        Me.AttachedLegend.my_Log_Axis.AbsoluteMaximum = Me.ValueMax
                    End If
                    Me.AttachedLegend.MyPlot.RefreshPlot(True)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the colour dialog and, if the user applies, paints the plot and its legend with the
    ''' same solid colour.
    ''' </summary>
    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winColor As New WinColor
            winColor.ShowDialog()
            If winColor.IsApply = True Then
                ' The brush is built from the dialog's selected colour after the dialog closes, so
                ' only an applied choice changes the background.
                Me.Background = New System.Windows.Media.SolidColorBrush(winColor.myColorCanvas.SelectedColor)
                If Not IsNothing(Me.AttachedLegend) Then
                    Me.AttachedLegend.Background = New System.Windows.Media.SolidColorBrush(winColor.myColorCanvas.SelectedColor)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the brush shown in the dialog's preview element as the background of both the plot and
    ''' the legend.
    ''' </summary>
    Private Sub Backgound_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winColor As New WinLinearBackground
            winColor.ShowDialog()
            If winColor.IsApply = True Then
                Me.Background = winColor.myGradient.Background
                If Not IsNothing(Me.AttachedLegend) Then

                    Me.AttachedLegend.Background = winColor.myGradient.Background

                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the linear gradient handler, taking the brush from the radial gradient dialog's
    ''' preview.
    ''' </summary>
    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winColor As New WinRadialBackgroundDialog
            winColor.ShowDialog()
            If winColor.IsApply = True Then
                Me.Background = winColor.myGradient.Background

                If Not IsNothing(Me.AttachedLegend) Then

                    Me.AttachedLegend.Background = winColor.myGradient.Background

                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a border colour, starting from the current one. The plot border is
    ''' reapplied by RedrawScheme and the legend border is set directly.
    ''' </summary>
    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winColor As New WinColor
            winColor.myColorCanvas.SelectedColor = PlotBorderColor
            winColor.ShowDialog()
            If winColor.IsApply = True Then
                Me.PlotBorderColor = winColor.myColorCanvas.SelectedColor

                If Not IsNothing(Me.AttachedLegend) Then
                    ' The legend's border is set here because RedrawScheme only styles this
                    ' control's own border.
                    Me.AttachedLegend.BorderBrush = New System.Windows.Media.SolidColorBrush(winColor.myColorCanvas.SelectedColor)
                End If
                Me.RedrawScheme()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets one uniform margin on all four sides from the user's input and keeps the legend aligned
    ''' with it.
    ''' </summary>
    Private Sub SchemeMargin_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim result As Decimal = CDec(Me.Margin.Left)
            ' Cancelling the input box returns an empty string; that, like any unparsable text,
            ' ends the handler with no change.
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", CStr(Me.Margin.Left)), result) Then Exit Sub
            ' Negative values and an unchanged left margin are ignored. For example, entering 10
            ' when Margin.Left is 5 gives a margin of 10 on every side.
            If result >= 0 And result <> Me.Margin.Left Then
                Me.Margin = New Windows.Thickness(result)

                If Not IsNothing(Me.AttachedLegend) Then
                    ' The legend keeps a bottom margin of 0 so that it does not add a gap of its
                    ' own.
                    Me.AttachedLegend.Margin = New Windows.Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                End If


                Me.RedrawScheme()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the border width of the plot and legend from the user's input. Empty input does
    ''' nothing.
    ''' </summary>
    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim result As Decimal = CDec(Me.PlotBorderThickness)
            Dim str1 As String = InputBox("Type the width value.", "Width", CStr(Me.PlotBorderThickness))
            If str1 <> "" Then

                ' The TryParse result is not checked. Decimal.TryParse sets the value to 0 on
                ' unparsable text, so typing letters makes the border zero wide.
                Decimal.TryParse(str1, result)
                If result >= 0 Then
                    ' PlotBorderThickness is an Integer, so the Decimal is rounded by VB's
                    ' round-half-to-even conversion: 2.5 becomes 2, 3.5 becomes 4. The legend,
                    ' however, gets the unrounded value.
                    Me.PlotBorderThickness = result
                    If Not IsNothing(Me.AttachedLegend) Then
                        Me.AttachedLegend.BorderThickness = New System.Windows.Thickness(result)
                    End If
                    Me.RedrawScheme()
                    Me.RefreshLegendAxis()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Both visibility handlers only flip the flag; RedrawScheme applies it to the depth axis.
    ''' </summary>
    Private Sub DepthAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        Me.IsVisibleDepthAxis = True
        Me.RedrawScheme()
    End Sub

    Private Sub DepthAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        Me.IsVisibleDepthAxis = False
        Me.RedrawScheme()
    End Sub

    ''' <summary>
    ''' Stores a new non-negative, changed value in DepthAxisWidth and redraws. Cancelled or
    ''' unparsable input leaves it untouched.
    ''' </summary>
    Private Sub DepttAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)


        Try
            Dim result As Decimal = Me.DepthAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", CStr(Me.DepthAxisWidth)), result) Then Exit Sub
            If result >= 0 And result <> Me.DepthAxisWidth Then
                Me.DepthAxisWidth = result
                Me.RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Changes the depth axis IntervalLength, which OxyPlot uses as the approximate screen spacing
    ''' between major ticks.
    ''' </summary>
    Private Sub DepthAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim result As Decimal = CDec(MyPlot.ChartAxisDepth.IntervalLength)
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", CStr(MyPlot.ChartAxisDepth.IntervalLength)), result) Then Exit Sub
            ' Only a non-negative, different value is applied. For example, entering 80 when the
            ' current spacing is 60 sets 80 and redraws.
            If result >= 0 And result <> MyPlot.ChartAxisDepth.IntervalLength Then
                MyPlot.ChartAxisDepth.IntervalLength = result
                Me.RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the plot, and its legend, to another column of the hosting grid, chosen in a dialog.
    ''' This works only when the parent grid is named Plot_Body_Grid.
    ''' </summary>
    Private Sub SetColumn_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim parentGrid As Grid = TryCast(Me.Parent, Grid)
            If Not IsNothing(parentGrid) Then
                ' The name check limits the action to the main plot body grid; other hosts get an
                ' information message instead.
                If parentGrid.Name = "Plot_Body_Grid" Then
                    Dim myWinSetColumn As New WinSetColumn
                    Dim myList As New List(Of Integer)
                    ' A grid without ColumnDefinitions has only an implicit single column, so no
                    ' dialog is shown.
                    If parentGrid.ColumnDefinitions.Count > 0 Then
                        For i = 0 To parentGrid.ColumnDefinitions.Count - 1
                            ' Columns are listed 1-based for the user. The combo's SelectedIndex
                            ' stays 0-based, so it equals the grid column index directly: picking
                            ' "3" sets column 2.
                            myList.Add(i + 1)
                        Next

                        myWinSetColumn.cb_Column.ItemsSource = myList
                        myWinSetColumn.cb_Column.SelectedIndex = Grid.GetColumn(Me)
                        myWinSetColumn.ShowDialog()
                        If myWinSetColumn.IsApply = True Then
                            ' The legend is moved with the plot so the two stay stacked in the
                            ' same column.
                            Grid.SetColumn(Me, myWinSetColumn.cb_Column.SelectedIndex)
                            If Not IsNothing(Me.AttachedLegend) Then
                                Grid.SetColumn(Me.AttachedLegend, myWinSetColumn.cb_Column.SelectedIndex)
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
    ''' Sets an explicit width for the plot and legend. The prompt starts from ActualWidth, and the
    ''' same value is ignored.
    ''' </summary>
    Private Sub SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim result As Decimal = CDec(Me.ActualWidth)
            If Not Decimal.TryParse(InputBox("Type the width value.", "Width", CStr(Me.ActualWidth)), result) Then Exit Sub
            If result >= 0 And result <> Me.ActualWidth Then
                Me.Width = result

                If Not IsNothing(Me.AttachedLegend) Then
                    Me.AttachedLegend.Width = result
                End If

                Me.RedrawScheme()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, removes every series from the chart area and resets the tracked value
    ''' range to its sentinels.
    ''' </summary>
    Private Sub DeleteSeries_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim result As String = MessageBox.Show("Can you really delete all series from the plot area?", "Delete All Series", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            ' MessageBox.Show returns a MessageBoxResult, and the value 6 is MessageBoxResult.Yes.
            ' The string variable holds "6" and compares equal to 6 through VB's implicit
            ' conversion.
            If result = 6 Then
                MyPlot.ChartArea.Series.Clear()
                MyPlot.ChartArea.RefreshPlot(True)
                ' Resetting to the sentinels makes the next added series define the range from
                ' scratch. The legend axis keeps its old range until the next RefreshLegendAxis
                ' call.
                Me.ValueMin = 10000000000000000000000D
                Me.ValueMax = -10000000000000000000000D
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a line series, or a two-colour line series when the dialog asks for it, from every
    ''' point-data item in the chosen group. It widens ValueMin/ValueMax and then resyncs the legend
    ''' axis.
    ''' </summary>
    Private Sub Add_PointData_LineSeries_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim winChartAdd As New WinChartAddPointData

            winChartAdd.ShowDialog()
            If winChartAdd.IsApply = True Then

                ' Index 0 means a single-colour line; any other index builds a TwoColorLineSeries,
                ' which switches colour at a threshold value.
                If winChartAdd.cb_IsTwoColorLine.SelectedIndex = 0 Then

                    Dim line1 As New OxyPlot.Wpf.LineSeries
                    line1.MarkerFill = winChartAdd.cb_PointsColor.SelectedColor
                    line1.MarkerSize = winChartAdd.cb_PointsSize.Value


                    ' Point-type indexes 0 to 6 map to None, Circle, Square, Diamond, Cross, Plus
                    ' and Star. An index outside that range leaves OxyPlot's default marker.
                    Select Case winChartAdd.cb_PointType.SelectedIndex
                        Case 0
                            line1.MarkerType = MarkerType.None
                        Case 1
                            line1.MarkerType = MarkerType.Circle
                        Case 2
                            line1.MarkerType = MarkerType.Square

                        Case 3
                            line1.MarkerType = MarkerType.Diamond
                        Case 4
                            line1.MarkerType = MarkerType.Cross
                        Case 5
                            line1.MarkerType = MarkerType.Plus
                        Case 6
                            line1.MarkerType = MarkerType.Star
                    End Select

                    line1.Color = winChartAdd.cb_LineColor.SelectedColor


                    line1.StrokeThickness = winChartAdd.cb_LineThickness.Value
                    ' Line-type indexes 0 to 10 follow the dialog's list order, ending with None.
                    ' An unmatched index keeps the series default style.
                    Select Case winChartAdd.cb_LineType.SelectedIndex
                        Case 0
                            line1.LineStyle = LineStyle.Solid
                        Case 1
                            line1.LineStyle = LineStyle.Dash
                        Case 2
                            line1.LineStyle = LineStyle.Dot
                        Case 3
                            line1.LineStyle = LineStyle.DashDot
                        Case 4
                            line1.LineStyle = LineStyle.DashDashDot
                        Case 5
                            line1.LineStyle = LineStyle.DashDotDot
                        Case 6
                            line1.LineStyle = LineStyle.DashDashDotDot
                        Case 7
                            line1.LineStyle = LineStyle.LongDash
                        Case 8
                            line1.LineStyle = LineStyle.LongDashDot
                        Case 9
                            line1.LineStyle = LineStyle.LongDashDotDot
                        Case 10
                            line1.LineStyle = LineStyle.None
                    End Select

                    ' Index 0 means a straight polyline; any other index turns on smoothing.
                    line1.Smooth = Not winChartAdd.cb_IsLineSmooth.SelectedIndex = 0

                    ' Value is bound to X and Depth to Y, so values run horizontally against the
                    ' inverted depth axis.
                    line1.DataFieldX = "Value"
                    line1.DataFieldY = "Depth"

                    ' Index 1 shows each point's value as a label through the "{0}" format.
                    If winChartAdd.cb_PointLabelVisibility.SelectedIndex = 1 Then
                        line1.LabelFormatString = "{0}"
                    End If

                    ' The selected item supplies the group ID. If nothing is selected, myKeyValue
                    ' is Nothing and reading ID throws, which the Catch reports.
                    Dim myKeyValue As myDataClass.KeyValueString = winChartAdd.cb_WellItem.SelectedItem
                    Dim PointData_Items As New List(Of myDataClass.PointData_Item)
                    ' Items are filtered by GroupID and the range is widened in one pass. For
                    ' example, values 4, 9 and 2 move ValueMax to at least 9 and ValueMin to at
                    ' most 2.
                    For j = 0 To My.Application.PointData_Items.Count - 1
                        If My.Application.PointData_Items(j).GroupID = myKeyValue.ID Then
                            PointData_Items.Add(My.Application.PointData_Items(j))
                            If My.Application.PointData_Items(j).Value > Me.ValueMax Then
                                Me.ValueMax = My.Application.PointData_Items(j).Value
                            End If
                            If My.Application.PointData_Items(j).Value < Me.ValueMin Then
                                Me.ValueMin = My.Application.PointData_Items(j).Value
                            End If
                        End If
                    Next

                    ' The series binds to a new list holding the selected items, so later changes
                    ' to the global list do not add or remove points in this series.
                    line1.ItemsSource = PointData_Items
                    MyPlot.ChartArea.Series.Add(line1)
                    MyPlot.ChartArea.RefreshPlot(True)
                Else
                    ' The same settings and data path as the single-colour case, plus a second
                    ' colour and a threshold Limit.
                    Dim line1 As New OxyPlot.Wpf.TwoColorLineSeries
                    line1.Color2 = winChartAdd.cb_SecondLineColor.SelectedColor
                    ' CDec throws on non-numeric threshold text. The Catch then reports it and no
                    ' series is added.
                    line1.Limit = CDec(winChartAdd.txt_ThresholdValue.Text)


                    line1.MarkerFill = winChartAdd.cb_PointsColor.SelectedColor
                    line1.MarkerSize = winChartAdd.cb_PointsSize.Value


                    Select Case winChartAdd.cb_PointType.SelectedIndex
                        Case 0
                            line1.MarkerType = MarkerType.None
                        Case 1
                            line1.MarkerType = MarkerType.Circle
                        Case 2
                            line1.MarkerType = MarkerType.Square

                        Case 3
                            line1.MarkerType = MarkerType.Diamond
                        Case 4
                            line1.MarkerType = MarkerType.Cross
                        Case 5
                            line1.MarkerType = MarkerType.Plus
                        Case 6
                            line1.MarkerType = MarkerType.Star
                    End Select

                    line1.Color = winChartAdd.cb_LineColor.SelectedColor


                    line1.StrokeThickness = winChartAdd.cb_LineThickness.Value
                    Select Case winChartAdd.cb_LineType.SelectedIndex
                        Case 0
                            line1.LineStyle = LineStyle.Solid
                        Case 1
                            line1.LineStyle = LineStyle.Dash
                        Case 2
                            line1.LineStyle = LineStyle.Dot
                        Case 3
                            line1.LineStyle = LineStyle.DashDot
                        Case 4
                            line1.LineStyle = LineStyle.DashDashDot
                        Case 5
                            line1.LineStyle = LineStyle.DashDotDot
                        Case 6
                            line1.LineStyle = LineStyle.DashDashDotDot
                        Case 7
                            line1.LineStyle = LineStyle.LongDash
                        Case 8
                            line1.LineStyle = LineStyle.LongDashDot
                        Case 9
                            line1.LineStyle = LineStyle.LongDashDotDot
                        Case 10
                            line1.LineStyle = LineStyle.None
                    End Select

                    line1.Smooth = Not winChartAdd.cb_IsLineSmooth.SelectedIndex = 0

                    line1.DataFieldX = "Value"
                    line1.DataFieldY = "Depth"

                    If winChartAdd.cb_PointLabelVisibility.SelectedIndex = 1 Then
                        line1.LabelFormatString = "{0}"
                    End If

                    Dim myKeyValue As myDataClass.KeyValueString = winChartAdd.cb_WellItem.SelectedItem
                    Dim PointData_Items As New List(Of myDataClass.PointData_Item)
                    For j = 0 To My.Application.PointData_Items.Count - 1
                        If My.Application.PointData_Items(j).GroupID = myKeyValue.ID Then
                            PointData_Items.Add(My.Application.PointData_Items(j))
                            If My.Application.PointData_Items(j).Value > Me.ValueMax Then
                                Me.ValueMax = My.Application.PointData_Items(j).Value
                            End If
                            If My.Application.PointData_Items(j).Value < Me.ValueMin Then
                                Me.ValueMin = My.Application.PointData_Items(j).Value
                            End If
                        End If
                    Next

                    line1.ItemsSource = PointData_Items
                    MyPlot.ChartArea.Series.Add(line1)
                    MyPlot.ChartArea.RefreshPlot(True)
                End If
                ' Called once after either branch so the legend axis covers the newly added
                ' values.
                Me.RefreshLegendAxis()


            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the chosen group's values as an area filled from a zero baseline out to each value at
    ''' its depth, then resyncs the legend axis.
    ''' </summary>
    Private Sub Add_PointData_AreaSeries_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winChartAdd As New WinChartAddAreaData
            winChartAdd.ShowDialog()

            If winChartAdd.IsApply = True Then

                Dim line1 As New OxyPlot.Wpf.AreaSeries
                line1.MarkerFill = winChartAdd.cb_PointsColor.SelectedColor
                line1.MarkerSize = winChartAdd.cb_PointsSize.Value


                Select Case winChartAdd.cb_PointType.SelectedIndex
                    Case 0
                        line1.MarkerType = MarkerType.None
                    Case 1
                        line1.MarkerType = MarkerType.Circle
                    Case 2
                        line1.MarkerType = MarkerType.Square

                    Case 3
                        line1.MarkerType = MarkerType.Diamond
                    Case 4
                        line1.MarkerType = MarkerType.Cross
                    Case 5
                        line1.MarkerType = MarkerType.Plus
                    Case 6
                        line1.MarkerType = MarkerType.Star
                End Select

                line1.Fill = winChartAdd.cb_AreaColor.SelectedColor

                line1.Color = winChartAdd.cb_AreaLineColor.SelectedColor


                line1.StrokeThickness = winChartAdd.cb_LineThickness.Value

                Select Case winChartAdd.cb_LineType.SelectedIndex
                    Case 0
                        line1.LineStyle = LineStyle.Solid
                    Case 1
                        line1.LineStyle = LineStyle.Dash
                    Case 2
                        line1.LineStyle = LineStyle.Dot
                    Case 3
                        line1.LineStyle = LineStyle.DashDot
                    Case 4
                        line1.LineStyle = LineStyle.DashDashDot
                    Case 5
                        line1.LineStyle = LineStyle.DashDotDot
                    Case 6
                        line1.LineStyle = LineStyle.DashDashDotDot
                    Case 7
                        line1.LineStyle = LineStyle.LongDash
                    Case 8
                        line1.LineStyle = LineStyle.LongDashDot
                    Case 9
                        line1.LineStyle = LineStyle.LongDashDotDot
                    Case 10
                        line1.LineStyle = LineStyle.None
                End Select

                line1.Smooth = Not winChartAdd.cb_IsLineSmooth.SelectedIndex = 0

                ' X/Y give the baseline edge and X2/Y2 the value edge. Both edges share the same
                ' depth per point, so the fill spans horizontally.
                line1.DataFieldX = "X"
                line1.DataFieldY = "Y"
                line1.DataFieldX2 = "X2"
                line1.DataFieldY2 = "Y2"


                Dim myKeyValue As myDataClass.KeyValueString = winChartAdd.cb_WellItem.SelectedItem
                Dim PointData_Items As New List(Of myDataClass.AreaSeriesPoints)
                For j = 0 To My.Application.PointData_Items.Count - 1
                    If My.Application.PointData_Items(j).GroupID = myKeyValue.ID Then
                        ' Each point is built from (X, Y, X2, Y2) = (0, depth, value, depth). For
                        ' example, value 7 at depth 150 fills from 0 to 7 at depth 150.
                        PointData_Items.Add(New myDataClass.AreaSeriesPoints(0, My.Application.PointData_Items(j).Depth, My.Application.PointData_Items(j).Value, My.Application.PointData_Items(j).Depth))
                        ' The zero baseline belongs to the drawn range, so ValueMin is pulled to
                        ' at most 0 for every matching item.
                        If 0 < Me.ValueMin Then
                            Me.ValueMin = 0
                        End If
                        If My.Application.PointData_Items(j).Value > Me.ValueMax Then
                            Me.ValueMax = My.Application.PointData_Items(j).Value
                        End If
                        If My.Application.PointData_Items(j).Value < Me.ValueMin Then
                            Me.ValueMin = My.Application.PointData_Items(j).Value
                        End If
                    End If
                Next


                line1.ItemsSource = PointData_Items


                MyPlot.ChartArea.Series.Add(line1)
                MyPlot.ChartArea.RefreshPlot(True)
                Me.RefreshLegendAxis()


            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Draws one line or marker series per data column of the chosen summed-point table. Each
    ''' column is stacked on the cumulative total of the columns to its left, so the series show
    ''' running totals against depth.
    ''' </summary>
    Private Sub Add_PointSumData_LinesSeries_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winChartAdd As New WinChartAddSumPointData

            winChartAdd.ShowDialog()
            If winChartAdd.IsApply = True Then

                Dim myKeyValue As myDataClass.KeyValueString = winChartAdd.cb_WellItem.SelectedItem
                Dim PointData_Items As New List(Of myDataClass.PointData_Item)
                Dim dt As DataTable
                ' Takes the first table whose ID matches; if none matches, dt stays Nothing and no
                ' series are added.
                For j = 0 To My.Application.PointSumData_List.Count - 1
                    If My.Application.PointSumData_List(j).ID = myKeyValue.ID Then
                        dt = My.Application.PointSumData_List(j).myDataTable
                        Exit For
                    End If
                Next

                If Not IsNothing(dt) Then

                    Dim mycolor As New myDataClass.SeriesColors
                    Dim n = dt.Columns.Count - 1
                    ' Column 0 holds depth; columns 1 and up are the stacked components, each
                    ' producing one series.
                    For j = 1 To dt.Columns.Count - 1
                        Dim listPoints As New List(Of myDataClass.AreaSeriesPoints)
                        For row = 0 To dt.Rows.Count - 1
                            ' Rows with no depth are skipped. A non-null depth must convert to
                            ' Decimal or the handler stops with an error.
                            If Not IsDBNull(dt.Rows(row)(0)) Then
                                Dim dpth As Decimal = 0
                                Dim valu As Decimal = 0

                                Dim sum1 As Decimal = 0
                                Dim sum2 As Decimal = 0

                                ' Sums columns 1 to j of the row, with null cells counted as 0, so
                                ' sum2 is the running total up to this column.
                                For kk = 1 To j
                                    If Not IsDBNull(dt.Rows(row)(kk)) Then sum2 += dt.Rows(row)(kk)
                                Next

                                ' sum1 is the total without column j, the lower edge of this
                                ' column's band. For a row with depth 120 and components 2, 3 and
                                ' 5: j=1 gives 0→2, j=2 gives 2→5 and j=3 gives 5→10.
                                sum1 = sum2 - If(IsDBNull(dt.Rows(row)(j)), 0D, dt.Rows(row)(j))
                                dpth = dt.Rows(row)(0)
                                listPoints.Add(New myDataClass.AreaSeriesPoints(sum1, dpth, sum2, dpth))


                                ' The range grows from each point's upper edge and shrinks from
                                ' its lower edge. Since column 1's lower edge is always 0, any
                                ' data pulls ValueMin to 0 or below.
                                If listPoints(listPoints.Count - 1).X2 > ValueMax Then
                                    ValueMax = listPoints(listPoints.Count - 1).X2
                                End If
                                If listPoints(listPoints.Count - 1).X < ValueMin Then
                                    ValueMin = listPoints(listPoints.Count - 1).X
                                End If
                            End If
                        Next

                        ' The dialog list must hold one colour entry per component column, in
                        ' column order; a shorter list throws when the index runs past its end.
                        Dim mylist As WinChartAddSumPointData.myColors = winChartAdd.myList.Items(j - 1)

                        Dim C As Color = mylist.Clr
                        Dim line1 As New OxyPlot.Wpf.LineSeries

                        ' Display mode 0 draws coloured markers with no connecting line; any other
                        ' mode draws a styled line with no markers.
                        If winChartAdd.cb_DisplayMode.SelectedIndex = 0 Then
                            line1.MarkerFill = C
                            line1.MarkerSize = winChartAdd.cb_PointsSize.Value


                            Select Case winChartAdd.cb_PointType.SelectedIndex
                                Case 0
                                    line1.MarkerType = MarkerType.None
                                Case 1
                                    line1.MarkerType = MarkerType.Circle
                                Case 2
                                    line1.MarkerType = MarkerType.Square

                                Case 3
                                    line1.MarkerType = MarkerType.Diamond
                                Case 4
                                    line1.MarkerType = MarkerType.Cross
                                Case 5
                                    line1.MarkerType = MarkerType.Plus
                                Case 6
                                    line1.MarkerType = MarkerType.Star
                            End Select

                            line1.LineStyle = LineStyle.None

                        Else
                            line1.Color = C


                            line1.StrokeThickness = winChartAdd.cb_LineThickness.Value
                            Select Case winChartAdd.cb_LineType.SelectedIndex
                                Case 0
                                    line1.LineStyle = LineStyle.Solid
                                Case 1
                                    line1.LineStyle = LineStyle.Dash
                                Case 2
                                    line1.LineStyle = LineStyle.Dot
                                Case 3
                                    line1.LineStyle = LineStyle.DashDot
                                Case 4
                                    line1.LineStyle = LineStyle.DashDashDot
                                Case 5
                                    line1.LineStyle = LineStyle.DashDotDot
                                Case 6
                                    line1.LineStyle = LineStyle.DashDashDotDot
                                Case 7
                                    line1.LineStyle = LineStyle.LongDash
                                Case 8
                                    line1.LineStyle = LineStyle.LongDashDot
                                Case 9
                                    line1.LineStyle = LineStyle.LongDashDotDot
                                Case 10
                                    line1.LineStyle = LineStyle.None
                            End Select

                            line1.Smooth = Not winChartAdd.cb_IsLineSmooth.SelectedIndex = 0
                            line1.MarkerType = MarkerType.None

                        End If


                        line1.ItemsSource = listPoints


                        ' Only the upper edge (running total) is plotted, so each line traces the
                        ' cumulative sum up to its column.
                        line1.DataFieldX = "X2"
                        line1.DataFieldY = "Y2"

                        MyPlot.ChartArea.Series.Add(line1)
                    Next


                End If


                MyPlot.ChartArea.RefreshPlot(True)
                Me.RefreshLegendAxis()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same stacking as the summed-point handler, but each column becomes a filled band between the
    ''' previous running total and its own, giving a stacked area chart against depth.
    ''' </summary>
    Private Sub Add_PointSumData_AreasSeries_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winChartAdd As New WinChartAddSumAreaData

            winChartAdd.ShowDialog()
            If winChartAdd.IsApply = True Then

                Dim myKeyValue As myDataClass.KeyValueString = winChartAdd.cb_WellItem.SelectedItem
                Dim PointData_Items As New List(Of myDataClass.PointData_Item)
                Dim dt As DataTable
                For j = 0 To My.Application.PointSumData_List.Count - 1
                    If My.Application.PointSumData_List(j).ID = myKeyValue.ID Then
                        dt = My.Application.PointSumData_List(j).myDataTable
                        Exit For
                    End If
                Next

                If Not IsNothing(dt) Then

                    Dim mycolor As New myDataClass.SeriesColors
                    Dim n = dt.Columns.Count - 1
                    For j = 1 To dt.Columns.Count - 1
                        Dim listPoints As New List(Of myDataClass.AreaSeriesPoints)
                        For row = 0 To dt.Rows.Count - 1
                            If Not IsDBNull(dt.Rows(row)(0)) Then
                                Dim dpth As Decimal = 0
                                Dim valu As Decimal = 0

                                Dim sum1 As Decimal = 0
                                Dim sum2 As Decimal = 0

                                For kk = 1 To j
                                    If Not IsDBNull(dt.Rows(row)(kk)) Then sum2 += dt.Rows(row)(kk)
                                Next

                                sum1 = sum2 - If(IsDBNull(dt.Rows(row)(j)), 0D, dt.Rows(row)(j))
                                dpth = dt.Rows(row)(0)
                                ' Each point carries both band edges at the same depth: (sum1,
                                ' depth, sum2, depth).
                                listPoints.Add(New myDataClass.AreaSeriesPoints(sum1, dpth, sum2, dpth))


                                If listPoints(listPoints.Count - 1).X2 > ValueMax Then
                                    ValueMax = listPoints(listPoints.Count - 1).X2
                                End If
                                If listPoints(listPoints.Count - 1).X < ValueMin Then
                                    ValueMin = listPoints(listPoints.Count - 1).X
                                End If
                            End If
                        Next


                        ' Colours are taken per column in order from the dialog list; the fill and
                        ' the outline use the same colour.
                        Dim mylist As WinChartAddSumAreaData.myColors = winChartAdd.myList.Items(j - 1)

                        Dim C As Color = mylist.Clr
                        Dim line1 As New OxyPlot.Wpf.AreaSeries

                        line1.MarkerType = MarkerType.None
                        ' With LineStyle None the band shows only its fill, with no outline, so
                        ' adjacent bands meet without drawn seams.
                        line1.LineStyle = LineStyle.None
                        line1.Color = C
                        line1.Fill = C


                        line1.Smooth = Not winChartAdd.cb_IsLineSmooth.SelectedIndex = 0
                        line1.ItemsSource = listPoints

                        line1.DataFieldX = "X"
                        line1.DataFieldY = "Y"
                        line1.DataFieldX2 = "X2"
                        line1.DataFieldY2 = "Y2"

                        MyPlot.ChartArea.Series.Add(line1)
                    Next


                End If


                MyPlot.ChartArea.RefreshPlot(True)
                Me.RefreshLegendAxis()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Draws one filled rectangle for each depth-range item of the chosen group, running from a
    ''' zero baseline to the item's value between its two depths.
    ''' </summary>
    Private Sub AddRangeData_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winChartAdd As New WinChartAddRangeData
            winChartAdd.ShowDialog()

            If winChartAdd.IsApply = True Then
                Dim myKeyValue As myDataClass.KeyValueString = winChartAdd.cb_WellItem.SelectedItem
                Dim PointData_Items As New List(Of myDataClass.AreaSeriesPoints)
                For j = 0 To My.Application.PointData_Items.Count - 1
                    If My.Application.PointData_Items(j).GroupID = myKeyValue.ID Then
                        PointData_Items.Add(New myDataClass.AreaSeriesPoints(0, My.Application.PointData_Items(j).Depth, My.Application.PointData_Items(j).Value, My.Application.PointData_Items(j).Depth))
                    End If
                Next


                ' Range items are matched to the same group ID chosen in the dialog.
                Dim rangeDataList As New List(Of myDataClass.RangeData_Item)
                For j = 0 To My.Application.RangeData_Items.Count - 1
                    If My.Application.RangeData_Items(j).GroupID = myKeyValue.ID Then
                        rangeDataList.Add(My.Application.RangeData_Items(j))
                    End If
                Next


                ' Each range gets its own AreaSeries, so separate intervals are not joined by a
                ' fill across the gaps between them.
                For j = 0 To rangeDataList.Count - 1
                    Dim line1 As New OxyPlot.Wpf.AreaSeries
                    line1.MarkerType = MarkerType.None
                    line1.Fill = winChartAdd.cb_AreaColor.SelectedColor
                    line1.Color = winChartAdd.cb_AreaLineColor.SelectedColor
                    line1.StrokeThickness = winChartAdd.cb_LineThickness.Value
                    Select Case winChartAdd.cb_LineType.SelectedIndex
                        Case 0
                            line1.LineStyle = LineStyle.Solid
                        Case 1
                            line1.LineStyle = LineStyle.Dash
                        Case 2
                            line1.LineStyle = LineStyle.Dot
                        Case 3
                            line1.LineStyle = LineStyle.DashDot
                        Case 4
                            line1.LineStyle = LineStyle.DashDashDot
                        Case 5
                            line1.LineStyle = LineStyle.DashDotDot
                        Case 6
                            line1.LineStyle = LineStyle.DashDashDotDot
                        Case 7
                            line1.LineStyle = LineStyle.LongDash
                        Case 8
                            line1.LineStyle = LineStyle.LongDashDot
                        Case 9
                            line1.LineStyle = LineStyle.LongDashDotDot
                        Case 10
                            line1.LineStyle = LineStyle.None
                    End Select


                    Dim AreaSeriesPoints1 As New List(Of myDataClass.AreaSeriesPoints)
                    Dim p1 As Decimal = 0
                    Dim p2 As Decimal = 0
                    Dim p3 As Decimal = 0
                    ' The two points (0, Depth1, Value, Depth1) and (0, Depth2, Value, Depth2)
                    ' make a rectangle. For example, Value 6 from depth 100 to 130 fills x 0–6
                    ' over that interval.
                    AreaSeriesPoints1.Add(New myDataClass.AreaSeriesPoints(0, rangeDataList(j).Depth1, rangeDataList(j).Value, rangeDataList(j).Depth1))
                    AreaSeriesPoints1.Add(New myDataClass.AreaSeriesPoints(0, rangeDataList(j).Depth2, rangeDataList(j).Value, rangeDataList(j).Depth2))
                    ' Only the last point is checked, which is enough because both points share
                    ' the same X (0) and X2 (Value).
                    If AreaSeriesPoints1(AreaSeriesPoints1.Count - 1).X2 > ValueMax Then
                        ValueMax = AreaSeriesPoints1(AreaSeriesPoints1.Count - 1).X2
                    End If
                    If AreaSeriesPoints1(AreaSeriesPoints1.Count - 1).X < ValueMin Then
                        ValueMin = AreaSeriesPoints1(AreaSeriesPoints1.Count - 1).X
                    End If
                    line1.DataFieldX = "X"
                    line1.DataFieldX2 = "X2"
                    line1.DataFieldY = "Y"
                    line1.DataFieldY2 = "Y2"
                    line1.ItemsSource = AreaSeriesPoints1
                    MyPlot.ChartArea.Series.Add(line1)


                Next
                MyPlot.ChartArea.RefreshPlot(True)
                Me.RefreshLegendAxis()
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Draws stacked rectangles from the chosen range-sum table. Each row is a depth interval, and
    ''' each component column is stacked on the running total of the columns before it.
    ''' </summary>
    Private Sub AddRangeSumData_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winChartAdd As New WinChartAddRangeSumData

            winChartAdd.ShowDialog()
            If winChartAdd.IsApply = True Then

                Dim myKeyValue As myDataClass.KeyValueString = winChartAdd.cb_WellItem.SelectedItem
                Dim PointData_Items As New List(Of myDataClass.PointData_Item)
                Dim dt As DataTable
                For j = 0 To My.Application.RangeSumData_List.Count - 1
                    If My.Application.RangeSumData_List(j).ID = myKeyValue.ID Then
                        dt = My.Application.RangeSumData_List(j).myDataTable
                        Exit For
                    End If
                Next

                If Not IsNothing(dt) Then

                    Dim mycolor As New myDataClass.SeriesColors
                    ' Columns 0 and 1 hold the top and bottom depths, so components start at
                    ' column 2 and colour entries are read from index j - 2.
                    For j = 2 To dt.Columns.Count - 1

                        Dim mylist As WinChartAddRangeSumData.myColors = winChartAdd.myList.Items(j - 2)

                        Dim C As Color = mylist.Clr

                        ' Every row creates its own series, so the total number of series is rows
                        ' × component columns. Keeping them separate avoids joining the fill
                        ' across unrelated intervals.
                        For row = 0 To dt.Rows.Count - 1
                            Dim dpth1 As Decimal = 0
                            Dim dpth2 As Decimal = 0

                            Dim sum1 As Decimal = 0
                            Dim sum2 As Decimal = 0

                            Dim line1 As New OxyPlot.Wpf.AreaSeries
                            line1.MarkerType = MarkerType.None

                            line1.LineStyle = LineStyle.None
                            line1.Color = C
                            line1.Fill = C

                            Dim listPoints As New List(Of myDataClass.AreaSeriesPoints)


                            ' Running total over columns 2 to j with nulls counted as 0. For a row
                            ' from depth 100 to 110 with components 1, 4 and 2, column 3 gives
                            ' sum2 = 5.
                            For kk = 2 To j
                                If Not IsDBNull(dt.Rows(row)(kk)) Then sum2 += dt.Rows(row)(kk)
                            Next

                            ' The lower edge excludes column j; in the example above it is 1, so
                            ' the band spans x 1–5 between depths 100 and 110.
                            sum1 = sum2 - If(IsDBNull(dt.Rows(row)(j)), 0D, dt.Rows(row)(j))
                            dpth1 = dt.Rows(row)(0)

                            dpth2 = dt.Rows(row)(1)

                            ' Two points at the interval's two depths, with identical edges, close
                            ' the rectangle.
                            listPoints.Add(New myDataClass.AreaSeriesPoints(sum1, dpth1, sum2, dpth1))
                            listPoints.Add(New myDataClass.AreaSeriesPoints(sum1, dpth2, sum2, dpth2))


                            ' Both points have the same edges, so checking the last one updates
                            ' the range correctly.
                            If listPoints(listPoints.Count - 1).X2 > ValueMax Then
                                ValueMax = listPoints(listPoints.Count - 1).X2
                            End If
                            If listPoints(listPoints.Count - 1).X < ValueMin Then
                                ValueMin = listPoints(listPoints.Count - 1).X
                            End If

                            line1.ItemsSource = listPoints

                            line1.DataFieldX = "X"
                            line1.DataFieldX2 = "X2"
                            line1.DataFieldY = "Y"
                            line1.DataFieldY2 = "Y2"

                            MyPlot.ChartArea.Series.Add(line1)

                        Next


                    Next


                End If


                ' Refreshes once after all rows and columns are added, then pushes the widened
                ' range to the legend.
                MyPlot.ChartArea.RefreshPlot(True)
                Me.RefreshLegendAxis()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
