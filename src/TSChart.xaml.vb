' Draws one time-series table as an OxyPlot line chart inside a WPF user control and lets the user
' restyle it. RedrawPlot reads the public style fields and the data table in Item, builds a fresh
' plot with a value axis and a date axis, and places it in the grid. The Loaded handler calls
' RedrawPlot once when FirstRun is set. A double-click opens WinChartProperties filled from the
' same fields, writes the accepted values back and redraws, so the style fields and ColorList are
' the state shared between the dialog and the drawing code.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Public Class TSChart
    Public WellID As String                     'ID of well the item belongs to
    Public ItemID As String                     'item ID
    Public Item As myDataClass.TimeSeriesData

    Public BackGroudColor As Color
    Public BorderColor As Color
    Public GridLinesColor As Color
    Public IsDateAxisVisible As Boolean
    Public IsValuesAxisVisible As Boolean
    Public PlotMargin As Thickness
    Public PlotHeight As Integer
    Public LabelsColor As Color
    Public LabelsFontSize As Integer
    ''' <summary>
    ''' Line colors by position: entry k colors the series from table column k+1. RedrawPlot fills
    ''' it with 21 default colors when it is empty, and the dialog replaces it with the palette
    ''' order the user accepted.
    ''' </summary>
    Public ColorList As New List(Of Color)
    ''' <summary>
    ''' Boolean fields start False, so the owner must set this True before the control loads to get
    ''' the first automatic draw. It is then cleared, so later Loaded events, such as re-entering
    ''' the visual tree, do not redraw.
    ''' </summary>
    Public FirstRun As Boolean

    Private Sub TSChart_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstRun = True Then
            FirstRun = False
            RedrawPlot()
        End If
    End Sub
    ''' <summary>
    ''' Opens the properties dialog modally, pre-filled from the current fields. Only when the
    ''' dialog reports IsApply does it copy the values back and redraw. Axis visibility is held in
    ''' the combo boxes as index 1 for visible and 0 for hidden.
    ''' </summary>
    Private Sub UserControl_MouseDoubleClick()
        Try

            Dim myProp As New WinChartProperties

            myProp.cb_BackgroundColor.SelectedColor = BackGroudColor
            myProp.cb_BorderColor.SelectedColor = BorderColor
            myProp.cb_GridlinesColor.SelectedColor = GridLinesColor
            myProp.cb_LabelsColor.SelectedColor = LabelsColor
            If IsDateAxisVisible = True Then
                myProp.cb_DateAxisVisibility.SelectedIndex = 1
            Else
                myProp.cb_DateAxisVisibility.SelectedIndex = 0
            End If
            If IsValuesAxisVisible = True Then
                myProp.cb_ValuesAxisVisibility.SelectedIndex = 1
            Else
                myProp.cb_ValuesAxisVisibility.SelectedIndex = 0
            End If

            myProp.cb_PlotHeight.Text = PlotHeight
            ' The height box is shown but disabled, so the value read back at apply time is the
            ' unchanged PlotHeight.
            myProp.cb_PlotHeight.IsEnabled = False
            myProp.txt_Bottom.Text = PlotMargin.Bottom
            myProp.txt_Left.Text = PlotMargin.Left
            myProp.txt_Right.Text = PlotMargin.Right
            myProp.txt_Top.Text = PlotMargin.Top
            myProp.cb_LabelsFontSize.Value = LabelsFontSize

            For ck As Integer = 0 To ColorList.Count - 1
                myProp.PaletteColors.Add(New WinChartProperties.myColors(ColorList(ck)))
            Next
            myProp.cb_ColorList.ItemsSource = myProp.PaletteColors

            myProp.ShowDialog()

            If myProp.IsApply = True Then

                BackGroudColor = myProp.cb_BackgroundColor.SelectedColor
                BorderColor = myProp.cb_BorderColor.SelectedColor
                GridLinesColor = myProp.cb_GridlinesColor.SelectedColor
                LabelsColor = myProp.cb_LabelsColor.SelectedColor

                If myProp.cb_DateAxisVisibility.SelectedIndex = 1 Then
                    IsDateAxisVisible = True
                Else
                    IsDateAxisVisible = False
                End If

                If myProp.cb_ValuesAxisVisibility.SelectedIndex = 1 Then
                    IsValuesAxisVisible = True
                Else
                    IsValuesAxisVisible = False
                End If

                ' Text values are converted implicitly to numbers. Non-numeric input throws and
                ' the error box is shown; fields already assigned above keep their new values, but
                ' the redraw is skipped.
                PlotHeight = myProp.cb_PlotHeight.Text
                PlotMargin.Bottom = myProp.txt_Bottom.Text
                PlotMargin.Left = myProp.txt_Left.Text
                PlotMargin.Right = myProp.txt_Right.Text
                PlotMargin.Top = myProp.txt_Top.Text
                LabelsFontSize = myProp.cb_LabelsFontSize.Value
                ColorList.Clear()
                For kc As Integer = 0 To myProp.PaletteColors.Count - 1
                    ColorList.Add(myProp.PaletteColors(kc).Clr)
                Next

                RedrawPlot()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing while Item is Nothing. Otherwise it discards the previous plot and builds a new
    ''' one, so every call reflects the current fields and table; any exception ends the redraw with
    ''' an error box.
    ''' </summary>
    Public Sub RedrawPlot()
        Try
            If IsNothing(Item) = False Then

                ' The old axes, series and grid children are cleared before a new Plot object
                ' replaces myPlot, so no stale chart stays in the grid.
                myPlot.Axes.Clear()
                myPlot.Series.Clear()
                mygrid.Children.Clear()

                myPlot = New OxyPlot.Wpf.Plot

                ' Default palette of 21 colors (indices 0 to 20), enough for the at most 20 series
                ' drawn below.
                If ColorList.Count = 0 Then
                    Dim myColors As New myDataClass.SeriesColors
                    For ck As Integer = 0 To 20
                        ColorList.Add(myColors(ck))
                    Next
                End If

                myPlot.PlotMargins = New Thickness(4)
                myPlot.Background = New SolidColorBrush(Colors.White)
                myPlot.Padding = New Thickness(4)
                myPlot.IsLegendVisible = False

                ' The value axis is added first and the date axis second. The styling code below
                ' relies on this order, treating Axes(0) as values and Axes(1) as dates.
                Dim _myValueAxis As New OxyPlot.Wpf.LinearAxis
                _myValueAxis.IsPanEnabled = False
                _myValueAxis.IsZoomEnabled = False
                _myValueAxis.Position = OxyPlot.Axes.AxisPosition.Left
                _myValueAxis.MajorGridlineStyle = OxyPlot.LineStyle.Solid
                _myValueAxis.MinorGridlineStyle = OxyPlot.LineStyle.Solid
                _myValueAxis.PositionAtZeroCrossing = False
                _myValueAxis.AxislineStyle = OxyPlot.LineStyle.Solid
                myPlot.Axes.Add(_myValueAxis)

                Dim _myTimeAxis As New OxyPlot.Wpf.DateTimeAxis
                _myTimeAxis.IsPanEnabled = False
                _myTimeAxis.IsZoomEnabled = False
                _myTimeAxis.Position = OxyPlot.Axes.AxisPosition.Bottom
                _myTimeAxis.MajorGridlineStyle = OxyPlot.LineStyle.Solid
                _myTimeAxis.MinorGridlineStyle = OxyPlot.LineStyle.Solid
                _myTimeAxis.PositionAtZeroCrossing = False
                _myTimeAxis.AxislineStyle = OxyPlot.LineStyle.Solid
                myPlot.Axes.Add(_myTimeAxis)

                Dim myColor As New myDataClass.SeriesColors
                Dim timeIndex As Integer = Item.TimeSeries.Columns.Count - 1
                ' Column 0 holds the dates and each later column becomes one line. For a table
                ' with columns Date, A, B, st = 1 draws A with ColorList(0) and st = 2 draws B
                ' with ColorList(1). ColorList must have an entry for every drawn column, or the
                ' indexing throws.
                For st As Integer = 1 To Item.TimeSeries.Columns.Count - 1

                    Dim myPoints As New List(Of myDataClass.TimeSeriesPoints)

                    For nt As Integer = 0 To Item.TimeSeries.Rows.Count - 1
                        ' Rows without a date are skipped. A dated row with a null value in this
                        ' column is skipped for this line only.
                        If IsDBNull(Item.TimeSeries.Rows(nt)(0)) = False AndAlso IsDBNull(Item.TimeSeries.Rows(nt)(st)) = False Then

                            Dim x As Date = CDate(Item.TimeSeries.Rows(nt)(0))
                            Dim y As Decimal = CDec(Item.TimeSeries.Rows(nt)(st))
                            myPoints.Add(New myDataClass.TimeSeriesPoints(x, y))

                        End If
                    Next

                    Dim _mySeries As New OxyPlot.Wpf.LineSeries

                    Dim clr As Color = myColor(st - 1)
                    _mySeries.StrokeThickness = 1
                    _mySeries.Color = Color.FromArgb(ColorList(st - 1).A, ColorList(st - 1).R, ColorList(st - 1).G, ColorList(st - 1).B)
                    _mySeries.Title = Item.TimeSeries.Columns(st).ColumnName.ToString
                    _mySeries.ItemsSource = myPoints

                    ' OxyPlot reads X and Y from each point object by these property names.
                    _mySeries.DataFieldX = "X"
                    _mySeries.DataFieldY = "Y"

                    myPlot.Series.Add(_mySeries)

                    ' Caps the chart at 20 series; further columns are ignored.
                    If st = 20 Then Exit For
                Next


                ' User styles are applied after the series, replacing the fixed background and
                ' margins set at the start. The control's own height follows PlotHeight.
                myPlot.Background = New SolidColorBrush(BackGroudColor)
                myPlot.PlotMargins = PlotMargin
                Me.Height = PlotHeight
                myPlot.PlotAreaBorderColor = BorderColor
                myPlot.TextColor = LabelsColor
                myPlot.Axes(0).FontSize = LabelsFontSize
                myPlot.Axes(1).FontSize = LabelsFontSize
                myPlot.Axes(0).MajorGridlineColor = GridLinesColor
                myPlot.Axes(0).MinorGridlineColor = GridLinesColor
                myPlot.Axes(1).MajorGridlineColor = GridLinesColor
                myPlot.Axes(1).MinorGridlineColor = GridLinesColor

                If IsDateAxisVisible = True Then
                    myPlot.Axes(1).IsAxisVisible = True
                Else
                    myPlot.Axes(1).IsAxisVisible = False
                End If

                If IsValuesAxisVisible = True Then
                    myPlot.Axes(0).IsAxisVisible = True
                Else
                    myPlot.Axes(0).IsAxisVisible = False
                End If

                ' Forces OxyPlot to re-read the series data before the plot is placed in the grid.
                myPlot.RefreshPlot(True)

                mygrid.Children.Add(myPlot)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' XAML double-click handler that forwards to the parameterless method above.
    ''' </summary>
    Private Sub UserControl_MouseDoubleClick_1(sender As Object, e As MouseButtonEventArgs)
        UserControl_MouseDoubleClick()
    End Sub
End Class
