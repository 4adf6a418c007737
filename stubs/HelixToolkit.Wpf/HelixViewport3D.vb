' Stand-in for the outside library HelixToolkit.Wpf: HelixViewport3D, a WPF Viewport3D with a ready camera and default lights.
Imports System.Windows.Media.Media3D

Namespace HelixToolkit.Wpf

    ''' <summary>
    ''' A 3D viewport. Children (the Visual3D collection) and Camera come from Viewport3D. It starts
    ''' with a camera looking at the origin and with a DefaultLights child.
    ''' </summary>
    Public Class HelixViewport3D
        Inherits Viewport3D

        Public Sub New()
            Camera = New PerspectiveCamera(New Point3D(10, 10, 10), New Vector3D(-10, -10, -10), New Vector3D(0, 0, 1), 45)
            Children.Add(New DefaultLights)
        End Sub

        ''' <summary>Whether the coordinate-system axes are shown (a setting only; this stand-in draws no such axes).</summary>
        Public Property ShowCoordinateSystem As Boolean

        ''' <summary>Whether the view cube is shown (a setting only; this stand-in draws no view cube).</summary>
        Public Property ShowViewCube As Boolean

        ''' <summary>Brush of the coordinate-system labels.</summary>
        Public Property CoordinateSystemLabelForeground As Brush = Brushes.Black

        ''' <summary>
        ''' Points the camera at the bounds of all children: it looks down on them from the front
        ''' left, close enough for them to fill the 45 degree field of view. Does nothing while the
        ''' children have no extent.
        ''' </summary>
        Public Sub ZoomExtents()
            Dim bounds As Rect3D = Rect3D.Empty
            For Each child As Visual3D In Children
                bounds.Union(VisualTreeHelper.GetDescendantBounds(child))
            Next
            If bounds.IsEmpty Then Return
            Dim center As New Point3D(bounds.X + bounds.SizeX / 2, bounds.Y + bounds.SizeY / 2, bounds.Z + bounds.SizeZ / 2)
            Dim radius As Double = Math.Sqrt(bounds.SizeX ^ 2 + bounds.SizeY ^ 2 + bounds.SizeZ ^ 2) / 2
            Dim look As New Vector3D(1, 1, -1)
            look.Normalize()
            look = look * Math.Max(radius, 1) / Math.Sin(Math.PI / 8)
            Camera = New PerspectiveCamera(center - look, look, New Vector3D(0, 0, 1), 45)
        End Sub

    End Class

    ''' <summary>A few lights that light a model from several sides: one ambient and three directional.</summary>
    Public Class DefaultLights
        Inherits ModelVisual3D

        Public Sub New()
            Dim lights As New Model3DGroup
            lights.Children.Add(New AmbientLight(Color.FromRgb(60, 60, 60)))
            lights.Children.Add(New DirectionalLight(Color.FromRgb(180, 180, 180), New Vector3D(-1, -1, -1)))
            lights.Children.Add(New DirectionalLight(Color.FromRgb(120, 120, 120), New Vector3D(1, -1, -0.5)))
            lights.Children.Add(New DirectionalLight(Color.FromRgb(60, 60, 60), New Vector3D(0, 1, 0.5)))
            Content = lights
        End Sub

    End Class

End Namespace
