' Stand-in for the outside library GMap.NET.WindowsPresentation: a map marker. Its Shape is placed
' at Position (plus Offset) by the GMapControl; a marker with a Route gets a polyline as its Shape.
Namespace Global.GMap.NET.WindowsPresentation

    Public Class GMapMarker

        Private _routeLine As Shapes.Polyline

        Public Sub New(pos As PointLatLng)
            Position = pos
        End Sub

        Public Property Position As PointLatLng
        Public Property Shape As UIElement
        Public Property ZIndex As Integer
        ''' <summary>Pixel offset of the shape's top-left corner from the marker's point.</summary>
        Public Property Offset As Point
        Public ReadOnly Property Route As New List(Of PointLatLng)()

        ' True while Shape is the polyline built by RegenerateRouteShape (the map rebuilds it on zoom).
        Friend ReadOnly Property HasRouteShape As Boolean
            Get
                Return _routeLine IsNot Nothing AndAlso Shape Is _routeLine
            End Get
        End Property

        ''' <summary>Sets Shape to a polyline through the Route points, in map pixels relative to Position.</summary>
        Public Sub RegenerateRouteShape(map As GMapControl)
            If _routeLine Is Nothing Then
                _routeLine = New Shapes.Polyline()
                _routeLine.Stroke = Brushes.Blue
                _routeLine.StrokeThickness = 2
            End If
            Dim origin As Point = map.Project(Position)
            Dim pts As New PointCollection()
            For Each p As PointLatLng In Route
                Dim q As Point = map.Project(p)
                pts.Add(New Point(q.X - origin.X, q.Y - origin.Y))
            Next
            _routeLine.Points = pts
            Shape = _routeLine
        End Sub

    End Class

End Namespace
