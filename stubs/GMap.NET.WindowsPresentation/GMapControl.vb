' Stand-in for the outside library GMap.NET.WindowsPresentation: the map control. It loads no tiles
' (no network); it draws a plain background and places the markers' shapes on a Canvas by
' latitude/longitude, using the Web-Mercator projection at the current Zoom around Position.
Imports System.Collections.ObjectModel
Imports System.Windows.Input
Imports GMap.NET.MapProviders

Namespace Global.GMap.NET.WindowsPresentation

    Public Class GMapControl
        Inherits Control

        Private Const MaxLatitude As Double = 85.05112878

        Private ReadOnly _canvas As New Canvas()
        Private ReadOnly _markers As New ObservableCollection(Of GMapMarker)()
        Private _position As PointLatLng
        Private _zoom As Double = 2
        ''' <summary>
        ''' This starts False, so the centre cross appears only after ShowCenter is set to True. The
        ''' library's GMapControl has ShowCenter True by default and draws the cross unless it is
        ''' turned off.
        ''' </summary>
        Private _showCenter As Boolean
        Private _dragging As Boolean
        Private _dragStart As Point
        Private _dragCenter As Point

        Public Sub New()
            _canvas.ClipToBounds = True
            AddVisualChild(_canvas)
            AddHandler _markers.CollectionChanged, Sub(s, e) Redraw()
            AddHandler SizeChanged, Sub(s, e) Redraw()
            Redraw()
        End Sub

        ''' <summary>The map source. Only stored: the stand-in draws no tiles.</summary>
        Public Property MapProvider As GMapProvider

        ''' <summary>The latitude/longitude shown at the centre of the control.</summary>
        Public Property Position As PointLatLng
            Get
                Return _position
            End Get
            Set(value As PointLatLng)
                _position = value
                Redraw()
            End Set
        End Property

        ''' <summary>Zoom level: the world is 256 * 2^Zoom pixels wide.</summary>
        Public Property Zoom As Double
            Get
                Return _zoom
            End Get
            Set(value As Double)
                ' Any value is stored as given, even outside MinZoom to MaxZoom. Only OnMouseWheel
                ' clamps here, while the library's Zoom coerces every assigned value into that
                ' range.
                _zoom = value
                Redraw()
            End Set
        End Property

        ''' <summary>Lower and upper limits for zooming with the mouse wheel.</summary>
        Public Property MinZoom As Integer = 1
        Public Property MaxZoom As Integer = 20

        ''' <summary>Draws a small cross at the centre of the control.</summary>
        Public Property ShowCenter As Boolean
            Get
                Return _showCenter
            End Get
            Set(value As Boolean)
                _showCenter = value
                Redraw()
            End Set
        End Property

        ''' <summary>The mouse button that pans the map when dragged.</summary>
        Public Property DragButton As MouseButton = MouseButton.Left

        Public ReadOnly Property Markers As ObservableCollection(Of GMapMarker)
            Get
                Return _markers
            End Get
        End Property

        ' World pixel coordinates of a point at the current zoom (Web Mercator).
        Friend Function Project(p As PointLatLng) As Point
            Dim size As Double = 256 * Math.Pow(2, _zoom)
            Dim lat As Double = Math.Max(-MaxLatitude, Math.Min(MaxLatitude, p.Lat))
            Dim s As Double = Math.Sin(lat * Math.PI / 180)
            Dim x As Double = (p.Lng + 180) / 360 * size
            Dim y As Double = (0.5 - Math.Log((1 + s) / (1 - s)) / (4 * Math.PI)) * size
            Return New Point(x, y)
        End Function

        Private Function Unproject(pt As Point) As PointLatLng
            Dim size As Double = 256 * Math.Pow(2, _zoom)
            Dim n As Double = Math.PI - 2 * Math.PI * pt.Y / size
            Dim lat As Double = 180 / Math.PI * Math.Atan(Math.Sinh(n))
            Return New PointLatLng(Math.Max(-MaxLatitude, Math.Min(MaxLatitude, lat)), pt.X / size * 360 - 180)
        End Function

        ' Rebuilds the canvas: every marker's shape at its projected position plus Offset.
        Private Sub Redraw()
            _canvas.Background = If(Background, New SolidColorBrush(Color.FromRgb(&HE6, &HEB, &HEF)))
            _canvas.Children.Clear()
            Dim center As Point = Project(_position)
            Dim originX As Double = ActualWidth / 2 - center.X
            Dim originY As Double = ActualHeight / 2 - center.Y
            For Each m As GMapMarker In _markers
                If m.HasRouteShape Then m.RegenerateRouteShape(Me)
                Dim shape As UIElement = m.Shape
                If shape Is Nothing Then Continue For
                ' A shape can have one parent only, e.g. when a marker moves here from another map.
                Dim oldParent As Panel = TryCast(VisualTreeHelper.GetParent(shape), Panel)
                If oldParent IsNot Nothing Then oldParent.Children.Remove(shape)
                Dim p As Point = Project(m.Position)
                Canvas.SetLeft(shape, originX + p.X + m.Offset.X)
                Canvas.SetTop(shape, originY + p.Y + m.Offset.Y)
                Panel.SetZIndex(shape, m.ZIndex)
                _canvas.Children.Add(shape)
            Next
            If _showCenter Then
                Dim cx As Double = ActualWidth / 2
                Dim cy As Double = ActualHeight / 2
                _canvas.Children.Add(New Shapes.Line() With {.X1 = cx - 5, .Y1 = cy, .X2 = cx + 5, .Y2 = cy, .Stroke = Brushes.Red})
                _canvas.Children.Add(New Shapes.Line() With {.X1 = cx, .Y1 = cy - 5, .X2 = cx, .Y2 = cy + 5, .Stroke = Brushes.Red})
            End If
        End Sub

        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property

        Protected Overrides Function GetVisualChild(index As Integer) As Visual
            Return _canvas
        End Function

        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            _canvas.Measure(constraint)
            Return New Size(If(Double.IsInfinity(constraint.Width), 0, constraint.Width),
                            If(Double.IsInfinity(constraint.Height), 0, constraint.Height))
        End Function

        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _canvas.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseButtonEventArgs)
            MyBase.OnMouseDown(e)
            If e.ChangedButton = DragButton Then
                _dragging = True
                _dragStart = e.GetPosition(Me)
                _dragCenter = Project(_position)
                CaptureMouse()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragging Then
                Dim delta As Vector = e.GetPosition(Me) - _dragStart
                Position = Unproject(_dragCenter - delta)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseButtonEventArgs)
            MyBase.OnMouseUp(e)
            If _dragging AndAlso e.ChangedButton = DragButton Then ReleaseMouseCapture()
        End Sub

        Protected Overrides Sub OnLostMouseCapture(e As MouseEventArgs)
            MyBase.OnLostMouseCapture(e)
            _dragging = False
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseWheelEventArgs)
            MyBase.OnMouseWheel(e)
            ' Each wheel step changes Zoom by one while Position stays the same, so the map zooms
            ' around its centre. The library by default zooms toward the point under the mouse.
            Dim newZoom As Double = Math.Max(MinZoom, Math.Min(MaxZoom, _zoom + If(e.Delta > 0, 1, -1)))
            If newZoom <> _zoom Then Zoom = newZoom
            e.Handled = True
        End Sub

    End Class

End Namespace
