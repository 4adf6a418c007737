' Stand-in for the outside COM library MapWinGIS: the shapefile reader that the 3D view's shapefile
' import uses. The .shp and .dbf are read with the NuGet package NetTopologySuite.IO.Esri.Shapefile
' and held in memory; the members below hand out what was read.

Imports Esri = NetTopologySuite.IO.Esri

Namespace MapWinGIS

    ''' <summary>Shape type of a shapefile, numbered as in the .shp header.</summary>
    Public Enum ShpfileType
        SHP_NULLSHAPE = 0
        SHP_POINT = 1
        SHP_POLYLINE = 3
        SHP_POLYGON = 5
        SHP_MULTIPOINT = 8
        SHP_POINTZ = 11
        SHP_POLYLINEZ = 13
        SHP_POLYGONZ = 15
        SHP_MULTIPOINTZ = 18
        SHP_POINTM = 21
        SHP_POLYLINEM = 23
        SHP_POLYGONM = 25
        SHP_MULTIPOINTM = 28
        SHP_MULTIPATCH = 31
    End Enum

    ''' <summary>Kind of an attribute column.</summary>
    Public Enum FieldType
        STRING_FIELD = 0
        INTEGER_FIELD = 1
        DOUBLE_FIELD = 2
    End Enum

    ''' <summary>An attribute column: its name and kind.</summary>
    Public Class Field
        Public Property Name As String
        Public Property Type As FieldType
    End Class

    ''' <summary>A vertex.</summary>
    Public Class Point
        Public Property x As Double
        Public Property y As Double

        Public Sub New(x As Double, y As Double)
            Me.x = x
            Me.y = y
        End Sub
    End Class

    ''' <summary>One shape: its vertices in file order (all parts one after another).</summary>
    Public Class Shape
        Private ReadOnly m_Points As List(Of Global.MapWinGIS.Point)
        Private ReadOnly m_Center As Global.MapWinGIS.Point

        Friend Sub New(points As List(Of Global.MapWinGIS.Point), center As Global.MapWinGIS.Point)
            m_Points = points
            m_Center = center
        End Sub

        ''' <summary>Centre of the shape's bounding box (the point itself for a point shape).</summary>
        Public ReadOnly Property Center As Global.MapWinGIS.Point
            Get
                Return m_Center
            End Get
        End Property

        Public ReadOnly Property numPoints As Integer
            Get
                Return m_Points.Count
            End Get
        End Property

        Public Function Point(PointIndex As Integer) As Global.MapWinGIS.Point
            Return m_Points(PointIndex)
        End Function
    End Class

    ''' <summary>A shapefile read whole into memory by Open.</summary>
    Public Class Shapefile
        Private m_Filename As String = ""
        Private m_Type As ShpfileType = ShpfileType.SHP_NULLSHAPE
        Private m_Fields As New List(Of Global.MapWinGIS.Field)
        Private m_Shapes As New List(Of Global.MapWinGIS.Shape)
        Private m_Values As New List(Of Object())

        ''' <summary>Reads the .shp and its .dbf. A file that can't be read raises the reader's exception.</summary>
        Public Sub Open(Filename As String)
            Close()
            Using reader = Esri.Shapefile.OpenRead(Filename)
                m_Type = CType(CInt(reader.ShapeType), ShpfileType)

                For Each dbfField In reader.Fields
                    m_Fields.Add(New Global.MapWinGIS.Field With {.Name = dbfField.Name, .Type = KindOf(dbfField)})
                Next

                Dim deleted As Boolean
                While reader.Read(deleted)
                    If deleted Then Continue While
                    m_Shapes.Add(ToShape(reader.Geometry))
                    Dim row(reader.Fields.Count - 1) As Object
                    For i = 0 To reader.Fields.Count - 1
                        row(i) = reader.Fields(i).Value
                    Next
                    m_Values.Add(row)
                End While
            End Using
            m_Filename = Filename
        End Sub

        Public ReadOnly Property Filename As String
            Get
                Return m_Filename
            End Get
        End Property

        Public ReadOnly Property ShapefileType As ShpfileType
            Get
                Return m_Type
            End Get
        End Property

        Public ReadOnly Property NumFields As Integer
            Get
                Return m_Fields.Count
            End Get
        End Property

        Public Function Field(FieldIndex As Integer) As Global.MapWinGIS.Field
            Return m_Fields(FieldIndex)
        End Function

        Public ReadOnly Property NumShapes As Integer
            Get
                Return m_Shapes.Count
            End Get
        End Property

        Public Function Shape(ShapeIndex As Integer) As Global.MapWinGIS.Shape
            Return m_Shapes(ShapeIndex)
        End Function

        ''' <summary>The attribute value as read from the .dbf; Nothing where the cell is empty.</summary>
        Public Function CellValue(FieldIndex As Integer, ShapeIndex As Integer) As Object
            Return m_Values(ShapeIndex)(FieldIndex)
        End Function

        Public Sub Close()
            m_Filename = ""
            m_Type = ShpfileType.SHP_NULLSHAPE
            m_Fields.Clear()
            m_Shapes.Clear()
            m_Values.Clear()
        End Sub

        ' Numeric columns with decimals and float columns hold doubles, numeric columns without
        ' decimals hold integers, and everything else (text, date, logical) counts as text.
        Private Shared Function KindOf(dbfField As Esri.Dbf.Fields.DbfField) As FieldType
            Select Case dbfField.FieldType
                Case Esri.Dbf.DbfType.Float
                    Return FieldType.DOUBLE_FIELD
                Case Esri.Dbf.DbfType.Numeric
                    If dbfField.NumericScale > 0 Then Return FieldType.DOUBLE_FIELD
                    Return FieldType.INTEGER_FIELD
                Case Else
                    Return FieldType.STRING_FIELD
            End Select
        End Function

        ' An empty (null) shape has no vertices and its centre is put at 0,0.
        Private Shared Function ToShape(geometry As NetTopologySuite.Geometries.Geometry) As Global.MapWinGIS.Shape
            Dim points As New List(Of Global.MapWinGIS.Point)
            If geometry Is Nothing OrElse geometry.IsEmpty Then
                Return New Global.MapWinGIS.Shape(points, New Global.MapWinGIS.Point(0, 0))
            End If
            For Each c In geometry.Coordinates
                points.Add(New Global.MapWinGIS.Point(c.X, c.Y))
            Next
            Dim centre = geometry.EnvelopeInternal.Centre
            Return New Global.MapWinGIS.Shape(points, New Global.MapWinGIS.Point(centre.X, centre.Y))
        End Function
    End Class

End Namespace
