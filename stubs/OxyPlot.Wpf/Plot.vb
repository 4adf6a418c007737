' Stand-in for the outside library OxyPlot.Wpf: the Plot control, which only holds its axes and series (drawing is a renderer's work).
Imports System.Collections.ObjectModel

Namespace OxyPlot.Wpf

    ''' <summary>A plot area that keeps the axes and series set on it from XAML or code.</summary>
    Public Class Plot
        Inherits Control

        Private ReadOnly _axes As New Collection(Of Axis)
        Private ReadOnly _series As New Collection(Of Series)
        Private ReadOnly _annotations As New Collection(Of Object)

        ''' <summary>The axes of the plot (XAML property element Plot.Axes).</summary>
        Public ReadOnly Property Axes As Collection(Of Axis)
            Get
                Return _axes
            End Get
        End Property

        ''' <summary>The data series of the plot (XAML property element Plot.Series).</summary>
        Public ReadOnly Property Series As Collection(Of Series)
            Get
                Return _series
            End Get
        End Property

        ''' <summary>Annotations (XAML property element Plot.Annotations); the program leaves it empty.</summary>
        Public ReadOnly Property Annotations As Collection(Of Object)
            Get
                Return _annotations
            End Get
        End Property

        ''' <summary>Space between the control's edge and the plot area, where the axes go.</summary>
        Public Property PlotMargins As Thickness

        Public Property PlotAreaBorderColor As Color = Colors.Black

        ''' <summary>Colour of all the text of the plot, axis labels included.</summary>
        Public Property TextColor As Color = Colors.Black

        Public Property IsLegendVisible As Boolean = True

        ''' <summary>Asks for the plot to be drawn again.</summary>
        Public Sub RefreshPlot(updateData As Boolean)
            InvalidateVisual()
        End Sub

    End Class

End Namespace
