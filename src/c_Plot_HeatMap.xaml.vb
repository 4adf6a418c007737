' Turns a map's Base64-encoded image into the heat map picture and fits the depth axis to that
' map's range. RedrawHeatMapPlot runs when the control loads and on a menu click. It reads the
' public Map and margin fields, so set those before either event to see them in the plot.
Imports System.Windows
Imports System.IO
Imports System.Windows.Media.Imaging
Public Class c_Plot_HeatMap
    Public Map As myDataClass.HeatMapData

    Public Plot_Margin_Top As Decimal = 5
    Public Plot_Margin_Left As Decimal = 30

    Public Sub RedrawHeatMapPlot()

        Try
            ' With no map or no image, nothing changes and the previous picture stays.
            If Not IsNothing(Map) AndAlso Not IsNothing(Map.HeatMapImage) Then

                Dim buffer() As Byte = Convert.FromBase64String(Map.HeatMapImage)
                Dim stream As New System.IO.MemoryStream(buffer, 0, buffer.Length)
                stream.Write(buffer, 0, buffer.Length)

                Dim Map_GrayScale_Stretch As System.Drawing.Bitmap = CType(System.Drawing.Image.FromStream(stream, True), System.Drawing.Bitmap)
                Dim bmpSrc As BitmapSource
                ' The Finally block disposes the GDI bitmap and its stream even when conversion
                ' fails.
                Try
                    bmpSrc = ToBitmapSource(Map_GrayScale_Stretch)
                Finally
                    Map_GrayScale_Stretch.Dispose()
                    stream.Dispose()
                End Try

                HeatMapImage.Source = bmpSrc
                ' The image takes the canvas size at redraw time and is only resized by another
                ' redraw.
                HeatMapImage.Width = HeatMapCanvas.ActualWidth
                HeatMapImage.Height = HeatMapCanvas.ActualHeight

                ChartAxisDepth.AbsoluteMinimum = Map.DepthMin
                ChartAxisDepth.AbsoluteMaximum = Map.DepthMax
                ChartAxisDepth.Maximum = Map.DepthMax
                ChartAxisDepth.Minimum = Map.DepthMin
                ' With the defaults, margins are 30 left, 5 top, 5 right and 5 bottom.
                ChartArea.PlotMargins = New Thickness(Plot_Margin_Left, Plot_Margin_Top, 5, 5)

                ChartArea.RefreshPlot(True)

            End If
        Catch ex As Exception
            ' Any failure is shown to the user and not rethrown.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub MenuItem_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        RedrawHeatMapPlot()
    End Sub

    Private Sub c_Plot_HeatMap_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        RedrawHeatMapPlot()
    End Sub

End Class
