' Stand-in for the outside library OxyPlot.Wpf: the data series put in Plot.Series (Series base, LineSeries, TwoColorLineSeries, AreaSeries).
Imports LineStyle = OxyPlot.LineStyle
Imports MarkerType = OxyPlot.MarkerType

Namespace OxyPlot.Wpf

    ''' <summary>What every series has: a title and the items it takes its points from.</summary>
    Public MustInherit Class Series
        Inherits FrameworkElement

        Public Property Title As String

        ''' <summary>The items; DataFieldX/DataFieldY name the properties read from each.</summary>
        Public Property ItemsSource As IEnumerable

    End Class

    ''' <summary>Points joined by a line, with optional markers.</summary>
    Public Class LineSeries
        Inherits Series

        Public Property DataFieldX As String
        Public Property DataFieldY As String

        ''' <summary>Keys of the axes the series is drawn against.</summary>
        Public Property XAxisKey As String
        Public Property YAxisKey As String

        Public Property Color As Color = Colors.Black
        Public Property StrokeThickness As Double = 2
        Public Property LineStyle As LineStyle = LineStyle.Solid
        Public Property Smooth As Boolean

        Public Property MarkerType As MarkerType = MarkerType.None
        Public Property MarkerSize As Double = 3
        Public Property MarkerFill As Color = Colors.Black

        Public Property LabelFormatString As String

    End Class

    ''' <summary>A line drawn in Color above Limit and in Color2 below it.</summary>
    Public Class TwoColorLineSeries
        Inherits LineSeries

        Public Property Color2 As Color = Colors.Blue
        Public Property Limit As Double

    End Class

    ''' <summary>A filled band between the line (DataFieldX/Y) and a second line (DataFieldX2/Y2).</summary>
    Public Class AreaSeries
        Inherits LineSeries

        Public Property Fill As Color = Colors.LightGray
        Public Property DataFieldX2 As String
        Public Property DataFieldY2 As String

    End Class

End Namespace
