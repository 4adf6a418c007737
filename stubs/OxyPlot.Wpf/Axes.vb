' Stand-in for the outside library OxyPlot.Wpf: the axis elements put in Plot.Axes (Axis base, LinearAxis, LogarithmicAxis, DateTimeAxis).
Imports AxisPosition = OxyPlot.Axes.AxisPosition
Imports LineStyle = OxyPlot.LineStyle

Namespace OxyPlot.Wpf

    ''' <summary>What every axis has. Font size, weight and family come from Control.</summary>
    Public MustInherit Class Axis
        Inherits Control

        Public Property Position As AxisPosition = AxisPosition.Left

        ''' <summary>Shown range; NaN means taken from the data.</summary>
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN

        ''' <summary>Limits that panning and zooming cannot pass.</summary>
        Public Property AbsoluteMinimum As Double = Double.MinValue
        Public Property AbsoluteMaximum As Double = Double.MaxValue

        ''' <summary>Extra room beyond the data range, as a fraction of it.</summary>
        Public Property MinimumPadding As Double = 0.01
        Public Property MaximumPadding As Double = 0.01

        Public Property IsAxisVisible As Boolean = True
        Public Property IsPanEnabled As Boolean = True
        Public Property IsZoomEnabled As Boolean = True

        ''' <summary>Screen distance between major ticks.</summary>
        Public Property IntervalLength As Double = 60

        ''' <summary>Name of the font family of the axis labels.</summary>
        Public Property Font As String = "Segoe UI"

        Public Property AxislineStyle As LineStyle = LineStyle.None
        Public Property MajorGridlineStyle As LineStyle = LineStyle.None
        Public Property MinorGridlineStyle As LineStyle = LineStyle.None
        Public Property MajorGridlineColor As Color = Colors.LightGray
        Public Property MinorGridlineColor As Color = Colors.WhiteSmoke

        Public Property PositionAtZeroCrossing As Boolean

    End Class

    ''' <summary>An axis with a linear scale.</summary>
    Public Class LinearAxis
        Inherits Axis

        Public Property Title As String

        ''' <summary>Where the axis starts and ends along its side, from 0 to 1; 1 to 0 reverses it.</summary>
        Public Property StartPosition As Double = 0
        Public Property EndPosition As Double = 1

        ''' <summary>Which row of axes on the same side this axis takes.</summary>
        Public Property PositionTier As Integer

        Public Property AxislineColor As Color = Colors.Black
        Public Property TextColor As Color = Colors.Black

        Public Property TickDistance As Double
        Public Property MaximumRange As Double = Double.PositiveInfinity

        Public Property ExtraGridlineDistance As Double
        Public Property ExtraGridlineStyle As LineStyle = LineStyle.Solid
        Public Property ExtraGridlineColor As Color = Colors.Black
        Public Property ExtraGridlineThickness As Double = 1

    End Class

    ''' <summary>An axis with a logarithmic scale.</summary>
    Public Class LogarithmicAxis
        Inherits Axis
    End Class

    ''' <summary>An axis whose values are dates given as OLE automation dates (Date.ToOADate).</summary>
    Public Class DateTimeAxis
        Inherits Axis
    End Class

End Namespace
