' Stand-in for the outside COM library MapWinGIS: the raster grid that the 3D view's grid import
' uses. It reads an ESRI ASCII grid (.asc) with its own small parser and holds it in memory.
' Row 0 is the top (northernmost) row, as in the file; column 0 is the westernmost column.

Imports System.Globalization
Imports System.IO

Namespace MapWinGIS

    ''' <summary>Size and placement of a grid. XllCenter/YllCenter are the centre of the lower-left cell.</summary>
    Public Class GridHeader
        Public Property NumberCols As Integer
        Public Property NumberRows As Integer
        Public Property dX As Double
        Public Property dY As Double
        Public Property XllCenter As Double
        Public Property YllCenter As Double
        Public Property NodataValue As Double
    End Class

    ''' <summary>A raster grid read whole into memory by Open.</summary>
    Public Class Grid
        ' The value used when a file has no NODATA_value line.
        Private Const DefaultNodata As Double = -9999

        Private m_Header As New GridHeader
        Private m_Values(,) As Double = New Double(-1, -1) {}   ' (row, col)
        Private m_Minimum As Double
        Private m_Maximum As Double

        ''' <summary>Open-dialog filter of the formats Open reads.</summary>
        Public ReadOnly Property CdlgFilter As String
            Get
                Return "ESRI ASCII Grid (*.asc)|*.asc"
            End Get
        End Property

        ''' <summary>
        ''' Reads an ESRI ASCII grid: header lines "key value" (ncols, nrows, xllcorner or xllcenter,
        ''' yllcorner or yllcenter, cellsize or dx and dy, optional NODATA_value), then the values
        ''' row by row from the top. A malformed file raises InvalidDataException.
        ''' </summary>
        Public Sub Open(Filename As String)
            Close()
            Dim tokens = File.ReadAllText(Filename).Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

            Dim keys As New Dictionary(Of String, Double)
            Dim pos = 0
            Dim number As Double
            While pos < tokens.Length AndAlso Not Double.TryParse(tokens(pos), NumberStyles.Float, CultureInfo.InvariantCulture, number)
                If pos + 1 >= tokens.Length OrElse Not Double.TryParse(tokens(pos + 1), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
                    Throw New InvalidDataException("Grid header line '" & tokens(pos) & "' has no numeric value.")
                End If
                keys(tokens(pos).ToLowerInvariant()) = number
                pos += 2
            End While

            Dim h As New GridHeader
            h.NumberCols = CInt(Required(keys, "ncols"))
            h.NumberRows = CInt(Required(keys, "nrows"))
            If h.NumberCols <= 0 OrElse h.NumberRows <= 0 Then Throw New InvalidDataException("Grid has no cells.")

            If keys.ContainsKey("cellsize") Then
                h.dX = keys("cellsize")
                h.dY = keys("cellsize")
            Else
                h.dX = Required(keys, "dx")
                h.dY = Required(keys, "dy")
            End If

            If keys.ContainsKey("xllcenter") Then
                h.XllCenter = keys("xllcenter")
            Else
                h.XllCenter = Required(keys, "xllcorner") + h.dX / 2
            End If
            If keys.ContainsKey("yllcenter") Then
                h.YllCenter = keys("yllcenter")
            Else
                h.YllCenter = Required(keys, "yllcorner") + h.dY / 2
            End If

            h.NodataValue = If(keys.ContainsKey("nodata_value"), keys("nodata_value"), DefaultNodata)

            If tokens.Length - pos < h.NumberRows * h.NumberCols Then
                Throw New InvalidDataException("Grid has fewer values than ncols x nrows.")
            End If

            Dim values(h.NumberRows - 1, h.NumberCols - 1) As Double
            Dim found = False
            Dim min = h.NodataValue
            Dim max = h.NodataValue
            For row = 0 To h.NumberRows - 1
                For col = 0 To h.NumberCols - 1
                    Dim token = tokens(pos)
                    pos += 1
                    Dim v As Double
                    If Not Double.TryParse(token, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then
                        Throw New InvalidDataException("Grid value '" & token & "' is not a number.")
                    End If
                    values(row, col) = v
                    ' Minimum and Maximum leave out the no-data cells.
                    If v <> h.NodataValue AndAlso Not Double.IsNaN(v) Then
                        If Not found OrElse v < min Then min = v
                        If Not found OrElse v > max Then max = v
                        found = True
                    End If
                Next
            Next

            m_Header = h
            m_Values = values
            m_Minimum = min
            m_Maximum = max
        End Sub

        Public ReadOnly Property Header As GridHeader
            Get
                Return m_Header
            End Get
        End Property

        ''' <summary>Smallest value that is not no-data (the no-data value when every cell is no-data).</summary>
        Public ReadOnly Property Minimum As Double
            Get
                Return m_Minimum
            End Get
        End Property

        ''' <summary>Largest value that is not no-data (the no-data value when every cell is no-data).</summary>
        Public ReadOnly Property Maximum As Double
            Get
                Return m_Maximum
            End Get
        End Property

        ''' <summary>Value of a cell; row 0 is the top row.</summary>
        Public Function Value(Column As Integer, Row As Integer) As Double
            Return m_Values(Row, Column)
        End Function

        ''' <summary>Map coordinates of a cell's centre; row 0 is the top row.</summary>
        Public Sub CellToProj(Column As Integer, Row As Integer, ByRef x As Double, ByRef y As Double)
            x = m_Header.XllCenter + Column * m_Header.dX
            y = m_Header.YllCenter + (m_Header.NumberRows - 1 - Row) * m_Header.dY
        End Sub

        Public Sub Close()
            m_Header = New GridHeader
            m_Values = New Double(-1, -1) {}
            m_Minimum = 0
            m_Maximum = 0
        End Sub

        Private Shared Function Required(keys As Dictionary(Of String, Double), key As String) As Double
            If Not keys.ContainsKey(key) Then Throw New InvalidDataException("Grid header has no " & key & " line.")
            Return keys(key)
        End Function
    End Class

End Namespace
