' Stand-in for the outside library GMap.NET (core types): a latitude/longitude point, a route,
' and the process-wide settings object with its access mode.
Namespace Global.GMap.NET

    Public Structure PointLatLng
        Private _lat As Double
        Private _lng As Double

        Public Sub New(lat As Double, lng As Double)
            _lat = lat
            _lng = lng
        End Sub

        Public Property Lat As Double
            Get
                Return _lat
            End Get
            Set(value As Double)
                _lat = value
            End Set
        End Property

        Public Property Lng As Double
            Get
                Return _lng
            End Get
            Set(value As Double)
                _lng = value
            End Set
        End Property
    End Structure

    Public Class MapRoute
        Public Sub New(points As IEnumerable(Of PointLatLng), name As String)
            Me.Points = New List(Of PointLatLng)(points)
            Me.Name = name
        End Sub

        Public ReadOnly Property Points As List(Of PointLatLng)
        Public ReadOnly Property Name As String
    End Class

    Public Enum AccessMode
        ServerOnly
        ServerAndCache
    End Enum

    ''' <summary>Process-wide map settings. The stand-in never loads tiles, so Mode is only stored.</summary>
    Public Class GMaps
        Public Shared ReadOnly Property Instance As New GMaps()

        Private Sub New()
        End Sub

        Public Property Mode As AccessMode = AccessMode.ServerAndCache
    End Class

End Namespace
