' Paints a preview of one geological item's hatch into an image brush, either from an existing
' hatch file or by recolouring a pattern bitmap with the item's colours, and then applies the
' item's rotation. The caller sets Geology before loading. Loaded draws it, and RedrawHatch can be
' called again after the item changes.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Media.Imaging

Public Class c_SourceData_GeologyHatch
    Public Geology As myDataClass.GeologicalScheme_Item

    Private Sub c_SourceData_GeologyHatch_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        RedrawHatch()
    End Sub

    Public Sub RedrawHatch()
        Try
            ' With no item assigned, nothing is drawn.
            If Not IsNothing(Geology) Then
                ' An existing file named by HatchFile takes priority over the stored pattern and
                ' colours.
                If System.IO.File.Exists(Geology.HatchFile) Then
                    g_Image.ImageSource = New System.Windows.Media.ImageSourceConverter().ConvertFromString(Geology.HatchFile)
                    g_Image.Viewport = New Rect(0, 0, g_Image.ImageSource.Width, g_Image.ImageSource.Height)
                Else
                    ' Colours are stored as strings and parsed by the WPF converter. They are then
                    ' copied channel by channel into GDI colours for the pixel work.
                    Dim cForeColor As System.Windows.Media.Color = System.Windows.Media.ColorConverter.ConvertFromString(Geology.ForegroundColor)
                    Dim cBackColor As System.Windows.Media.Color = System.Windows.Media.ColorConverter.ConvertFromString(Geology.BackgroundColor)

                    Dim bmp As System.Drawing.Bitmap, R As Integer, C As Integer
                    Dim b1 As System.Drawing.Color, c_ForeColor As System.Drawing.Color, c_BackColor As System.Drawing.Color
                    ' HatchStyle names a pattern file under the Hatch\Hsch folder beside the
                    ' application.
                    bmp = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath & "\Hatch\Hsch\" & Geology.HatchStyle)

                    c_ForeColor = New System.Drawing.Color
                    c_ForeColor = System.Drawing.Color.FromArgb(cForeColor.A, cForeColor.R, cForeColor.G, cForeColor.B)
                    c_BackColor = New System.Drawing.Color
                    c_BackColor = System.Drawing.Color.FromArgb(cBackColor.A, cBackColor.R, cBackColor.G, cBackColor.B)
                    For R = 0 To bmp.Width - 1
                        For C = 0 To bmp.Height - 1
                            b1 = bmp.GetPixel(R, C)
                            ' Only the red channel decides: a pixel with red 0, such as black,
                            ' takes the foreground colour, and a pixel like white (255,255,255)
                            ' takes the background colour.
                            If b1.R = 0 Then
                                bmp.SetPixel(R, C, c_ForeColor)
                            Else
                                bmp.SetPixel(R, C, c_BackColor)
                            End If
                        Next
                    Next

                    ' The GDI bitmap is converted before it is disposed, since the conversion
                    ' reads its pixels.
                    Dim bm As Media.Imaging.BitmapSource = ToBitmapSource(bmp)
                    bmp.Dispose()

                    g_Image.ImageSource = bm
                    g_Image.Viewport = New Rect(0, 0, g_Image.ImageSource.Width, g_Image.ImageSource.Height)
                    ' The border colour is set only for generated patterns.
                    g_Border.Color = System.Windows.Media.ColorConverter.ConvertFromString(Geology.ForegroundColor)
                End If

                ' Rotation applies in both branches. HatchRotation must convert to a number, or
                ' the catch reports the error.
                g_Rotation.Angle = Convert.ToDouble(Geology.HatchRotation)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
