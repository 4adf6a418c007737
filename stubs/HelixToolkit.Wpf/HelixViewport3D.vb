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
