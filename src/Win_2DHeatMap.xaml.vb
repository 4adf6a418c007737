''' <summary>
''' Dialog that computes the heat map of a section from one point data set of each end well. The
''' caller fills the two lists and the public fields before showing it; after Apply, IsApply is True
''' and BT holds the map, RowNr by ColNr cells with row 0 at altitudeMax and column 0 at distanceMin.
''' </summary>
Public Class Win_2DHeatMap

    Public Scheme As GeoSection
    Public RowNr As Integer
    Public ColNr As Integer
    ''' <summary>
    ''' The start well stands at distanceMin and the end well at distanceMax.
    ''' </summary>
    Public distanceMin, distanceMax As Decimal
    Public altitudeMin, altitudeMax As Decimal
    ''' <summary>
    ''' Head and bottom altitudes of the start (First) and end (End) well; cells above the line
    ''' between the heads or below the line between the bottoms stay transparent.
    ''' </summary>
    Public FirstTop, EndTop As Decimal
    Public FirstBottom, EndBottom As Decimal

    ''' <summary>
    ''' Colours from the lowest to the highest value; Apply needs at least two.
    ''' </summary>
    Public Plot_ColorPalete As New List(Of Color) From {Colors.Blue, Colors.Red}

    Public BT As System.Drawing.Bitmap
    Public IsApply As Boolean = False

    Private Sub Border_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Try
            Dim win As New win_HeatMap_Palete
            For Each a In Plot_ColorPalete
                win.PaletteColors.Add(New win_HeatMap_Palete.myColors(a))
            Next
            win.ShowDialog()
            If win.Zmenena = True Then
                Plot_ColorPalete.Clear()
                For i = 0 To win.PaletteColors.Count - 1
                    Plot_ColorPalete.Add(win.PaletteColors(i).Clr)
                Next
                NacitajPaletu()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the palette in the gradient of the palette box, colours spread evenly from 0 to 1.
    ''' </summary>
    Public Sub NacitajPaletu()
        Try
            LinearGradient.GradientStops.Clear()
            Dim tut As Decimal
            For i = 0 To Plot_ColorPalete.Count - 1
                tut = i / (Plot_ColorPalete.Count - 1)
                LinearGradient.GradientStops.Add(New GradientStop(Plot_ColorPalete(i), tut))
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Value of a point data set (sorted by depth) at an altitude of a well with its head at Top:
    ''' linear between the two nearest depths, and the end value above the first or below the last
    ''' point.
    ''' </summary>
    Private Function WellValue(Points As List(Of PointData_Item), Top As Decimal, Altitude As Decimal) As Decimal
        Dim Depth As Decimal = Top - Altitude
        If Depth <= Points(0).Depth Then Return Points(0).Value
        For i = 0 To Points.Count - 2
            If Depth <= Points(i + 1).Depth Then
                Return Points(i).Value + (Points(i + 1).Value - Points(i).Value) * (Depth - Points(i).Depth) / (Points(i + 1).Depth - Points(i).Depth)
            End If
        Next
        Return Points(Points.Count - 1).Value
    End Function

    ''' <summary>
    ''' Palette colours sit at even steps from Min to Max; a value between two of them mixes the
    ''' two, and a value outside the range takes the end colour.
    ''' </summary>
    Private Function GetColor(Min As Decimal, Max As Decimal, Value As Decimal) As System.Drawing.Color
        Dim Pos As Decimal = 0
        If Max <> Min Then Pos = (Value - Min) / (Max - Min) * (Plot_ColorPalete.Count - 1)
        If Pos < 0 Then Pos = 0
        If Pos > Plot_ColorPalete.Count - 1 Then Pos = Plot_ColorPalete.Count - 1

        Dim i As Integer = Int(Pos)
        If i > Plot_ColorPalete.Count - 2 Then i = Plot_ColorPalete.Count - 2
        Dim Part As Decimal = Pos - i
        Dim c0 As Color = Plot_ColorPalete(i)
        Dim c1 As Color = Plot_ColorPalete(i + 1)
        Return System.Drawing.Color.FromArgb(CInt(c0.A + (CInt(c1.A) - c0.A) * Part), CInt(c0.R + (CInt(c1.R) - c0.R) * Part), CInt(c0.G + (CInt(c1.G) - c0.G) * Part), CInt(c0.B + (CInt(c1.B) - c0.B) * Part))
    End Function

    Private Sub Win_2DHeatMap_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Try
            If Plot_ColorPalete.Count < 2 Then
                MessageBox.Show("You must set minimally two colors for gradient.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If

            Dim StartGroup As PointData_Group = StartWellData.SelectedItem
            Dim EndGroup As PointData_Group = EndWellData.SelectedItem
            Dim StartPoints As List(Of PointData_Item) = (From pnt In My.Application.PointData_Items Where pnt.GroupID = StartGroup.ID Order By pnt.Depth Ascending Select pnt).ToList
            Dim EndPoints As List(Of PointData_Item) = (From pnt In My.Application.PointData_Items Where pnt.GroupID = EndGroup.ID Order By pnt.Depth Ascending Select pnt).ToList

            Dim PalleteMin As Decimal = CDec(txt_PalleteMin.Text)
            Dim PalleteMax As Decimal = CDec(txt_PalleteMax.Text)

            BT = New System.Drawing.Bitmap(ColNr, RowNr)
            For r = 0 To RowNr - 1
                ' Each cell takes the value at its centre.
                Dim Altitude As Decimal = altitudeMax - (r + 0.5) * (altitudeMax - altitudeMin) / RowNr
                Dim StartValue As Decimal = WellValue(StartPoints, FirstTop, Altitude)
                Dim EndValue As Decimal = WellValue(EndPoints, EndTop, Altitude)

                For c = 0 To ColNr - 1
                    Dim Distance As Decimal = distanceMin + (c + 0.5) * (distanceMax - distanceMin) / ColNr
                    Dim Share As Decimal = (Distance - distanceMin) / (distanceMax - distanceMin)

                    If Altitude > FirstTop + (EndTop - FirstTop) * Share Or Altitude < FirstBottom + (EndBottom - FirstBottom) * Share Then
                        BT.SetPixel(c, r, System.Drawing.Color.Transparent)
                    Else
                        BT.SetPixel(c, r, GetColor(PalleteMin, PalleteMax, StartValue + (EndValue - StartValue) * Share))
                    End If
                Next
            Next

            IsApply = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
