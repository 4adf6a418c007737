' Ribbon click handlers in the main window pass editing commands to the active plot, set its
' column widths, open helper windows and files, and export a plot as a raster image. Most handlers
' read the shared field myActivePlot and do nothing when it is Nothing. The two export handlers
' also accept myActive2DPlot and prefer myActivePlot when both are set. Each export asks for a
' file name, picks a bitmap encoder from the extension, renders its target at the screen's DPI
' into a RenderTargetBitmap, and writes one frame to the chosen file. The full export renders the
' plot's paper, while the visible-part export renders the plot control itself.
Imports System.IO
Imports System.Globalization
Imports System
Imports System.Runtime
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Markup
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects


Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow


#Region "methods_Heat_Map_Creation"
    ''' <summary>
    ''' Adds a heat map column to the active plot; like the other column handlers below, a click
    ''' with no active plot is ignored and shows no message.
    ''' </summary>
    Private Sub Plot_Add_HeatMap_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Plotter_Add_HeatMapScheme()
    End Sub
#End Region


#Region "methods_Images_Column_Creation"
    Private Sub Plot_Add_ImagesColumn_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Plotter_Add_ImagesScheme()
    End Sub
#End Region


#Region "methods_Text_Column_Creation"
    Private Sub Plot_Add_TextColumn_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Plotter_Add_TextScheme()
    End Sub
#End Region


#Region "methods_Structural_Column_Creation"
    Private Sub Plot_Add_StructuralColumn_Click(sender As Object, e As RoutedEventArgs)
        ' The structural column button calls the plot's tectonical scheme method.
        If Not IsNothing(myActivePlot) Then myActivePlot.Plotter_Add_TectonicalScheme()
    End Sub
#End Region


#Region "methods_TimeSeries_Column_Creation"
    Private Sub Plot_Add_TimeSeriesColumn_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Plotter_Add_TimeSeriesScheme()
    End Sub
#End Region


#Region "Methods_Body_ColumnsSize_ByContent"
    ''' <summary>
    ''' Sets every body column to Auto, so each column takes the width of its widest content, and a
    ''' column with no content collapses to zero width.
    ''' </summary>
    Private Sub rb_Body_ColumnsSize_ByContent_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            For i As Integer = 0 To myActivePlot.Plot_Body_Grid.ColumnDefinitions.Count - 1
                myActivePlot.Plot_Body_Grid.ColumnDefinitions(i).Width = GridLength.Auto
            Next i
        End If
    End Sub
#End Region


#Region "Methods_Body_Gridlines_ColumnsSize_Uniform"
    ''' <summary>
    ''' Gives every body column one star unit, so the grid width is split equally; for example,
    ''' three columns in a 900-pixel-wide grid get 300 pixels each. Any Auto widths set earlier are
    ''' replaced.
    ''' </summary>
    Private Sub rb_Body_Gridlines_ColumnsSize_Uniform_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            For i As Integer = 0 To myActivePlot.Plot_Body_Grid.ColumnDefinitions.Count - 1
                myActivePlot.Plot_Body_Grid.ColumnDefinitions(i).Width = New GridLength(1, GridUnitType.Star)
            Next i
        End If
    End Sub
#End Region


#Region "Methods_CustomText_Column_Creation"
    Private Sub Plot_Add_CustomTextColumn_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Plotter_Add_CustomText()
    End Sub
#End Region


#Region "Methods_ClearSelectedPlot"
    Private Sub rb_Plot_Body_ClearSelected_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Plotter_DeleteSelectedScheme()
    End Sub
#End Region


#Region "Methods_ActivePlot_SchemeItem_Width"
    ''' <summary>
    ''' The width, margin, background and border handlers that follow pass no value, so whatever is
    ''' applied is chosen inside the plot's own method.
    ''' </summary>
    Private Sub rb_Plot_Item_Width_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Schemes_Width()
    End Sub
#End Region

#Region "Methods_ActivePlot_SchemeItem_Margin"
    Private Sub rb_Plot_Item_Margin_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Schemes_Margin()
    End Sub
#End Region


#Region "Methods_ActivePlot_SchemesItem_Background_SolidColor"
    Private Sub rb_Plot_Item_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Schemes_Background_SolidColor()
    End Sub
#End Region

#Region "Methods_ActivePlot_SchemesItem_Background_LinearGradient"
    Private Sub rb_Plot_Item_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Schemes_Backgound_LinearGradient()
    End Sub
#End Region

#Region "Methods_ActivePlot_SchemesItem_Background_RadialGradient"
    Private Sub rb_Plot_Item_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Schemes_Background_RadialGradient()
    End Sub
#End Region


#Region "Methods_ActivePlot_SchemesItem_BorderColor"
    Private Sub rb_Plot_Item_BorderColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Schemes_BorderColor()
    End Sub
#End Region


#Region "Methods_ActivePlot_SchemesItem_BorderWidth"
    Private Sub rb_Plot_Item_BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then myActivePlot.Schemes_BorderWidth()
    End Sub
#End Region


#Region "3D ToolBar"
    ''' <summary>
    ''' Each click creates and shows a separate non-modal 3D window, so several can be open at once;
    ''' nothing here links it to the active plot.
    ''' </summary>
    Private Sub rb_3DView_Click(sender As Object, e As RoutedEventArgs)
        Dim Activ_3DPlot = New _3DView()
        Activ_3DPlot.Show()
    End Sub
#End Region


#Region "Export_VectorImage"
    Private Sub rb_ActivePlot_Export_Click(sender As Object, e As RoutedEventArgs)
        ' Either active plot is enough to continue; with neither set, only an info box is shown.
        If Not IsNothing(myActivePlot) Or Not IsNothing(myActive2DPlot) Then
            ' The cursor is reset after the Try block, so it returns to the arrow even when an
            ' exception is caught and reported.
            Me.Cursor = Cursors.Wait
            Try
            Dim plotsave_FileDialog As New Forms.SaveFileDialog
            plotsave_FileDialog.Filter = ""
            plotsave_FileDialog.DefaultExt = ".png"
            plotsave_FileDialog.CheckPathExists = True
            ' The default name has no extension; DefaultExt appends .png when the user types none.
            plotsave_FileDialog.FileName = "WellPloter_Diagram"
            plotsave_FileDialog.Title = "WellPloter Diagram"
            ' The user is asked before an existing file is replaced; File.Create below then
            ' truncates it.
            plotsave_FileDialog.OverwritePrompt = True
            plotsave_FileDialog.Filter = "BMP Image (.bmp)|*.bmp|JPG Image (.jpg)|*.jpg|JPEG Image (.jpeg)|*.jpeg|PNG Image (.png)|*.png|GIF Image (.gif)|*.gif|TIF Image (.tif)|*.tif|TIFF Image (.tiff)|*.tiff|WDP Image (.wdp)|*.wdp"
            If (plotsave_FileDialog.ShowDialog = Forms.DialogResult.OK) Then
                Dim SaveFileName As New FileInfo(plotsave_FileDialog.FileName)
                ' Lower-casing with the invariant culture lets ".PNG" and ".png" reach the same
                ' case.
                Dim extension As String = SaveFileName.Extension.ToLower(CultureInfo.InvariantCulture)
                Dim encoder As BitmapEncoder = Nothing
                Select Case extension
                    Case ".bmp"
                        encoder = New BmpBitmapEncoder()
                    Case ".jpg", ".jpeg"
                        encoder = New JpegBitmapEncoder()
                    Case ".png"
                        encoder = New PngBitmapEncoder()
                    Case ".gif"
                        encoder = New GifBitmapEncoder()
                    Case ".tif", ".tiff"
                        encoder = New TiffBitmapEncoder()
                    Case ".wdp"
                        encoder = New WmpBitmapEncoder()
                    ' Any other extension, such as ".xyz" typed by hand, still gets BMP data
                    ' written under that name.
                    Case Else
                        ' The file type was not found.
                        encoder = New BmpBitmapEncoder()
                End Select

                ' When both plots are set, this branch wins and the 2D plot is not exported.
                If Not IsNothing(myActivePlot) Then
                    ' Typed as Object so that ActualWidth, ActualHeight and the Render argument
                    ' below resolve at run time.
                    Dim p As Object = myActivePlot.Plot_Paper

                    ' PresentationSource is Nothing when the window is not shown, and in that case
                    ' the 96 DPI defaults stay.
                    Dim source As PresentationSource = PresentationSource.FromVisual(Me)

                    Dim dpiX As Decimal = 96
                    Dim dpiY As Decimal = 96

                    If Not IsNothing(source) Then
                        ' M11 and M22 are the device scale factors; at 150% display scaling both
                        ' are 1.5, so dpiX and dpiY become 144.
                        dpiX = 96 * source.CompositionTarget.TransformToDevice.M11
                        dpiY = 96 * source.CompositionTarget.TransformToDevice.M22
                    End If

                    ' Late binding on Object reads ActualWidth and ActualHeight at run time and
                    ' rounds them to whole pixels. The pixel count is the layout size scaled by
                    ' the screen DPI. A paper that has never been laid out has zero
                    ' size, which the RenderTargetBitmap constructor rejects.
                    Dim rtb As New RenderTargetBitmap(CInt(p.ActualWidth * dpiX / 96), CInt(p.ActualHeight * dpiY / 96), dpiX, dpiY, PixelFormats.Pbgra32)
                    ' With the 1.5 scale above, an 800 by 600 paper becomes a 1200 by 900 pixel
                    ' image, matching the on-screen sharpness rather than 96 DPI.
                    rtb.Render(p)
                    ' Only one frame is added, so multi-frame formats such as TIFF or GIF still
                    ' hold a single image.
                    encoder.Frames.Add(BitmapFrame.Create(rtb))
                    ' The Using block closes the stream even if Save throws.
                    Using stm As Stream = File.Create(plotsave_FileDialog.FileName)
                        encoder.Save(stm)
                        stm.Close()
                    End Using
                ElseIf Not IsNothing(myActive2DPlot) Then
                    ' Same steps as the branch above, applied to the 2D plot's paper.
                    Dim p2d As Object = myActive2DPlot.Plot_Paper

                    Dim source As PresentationSource = PresentationSource.FromVisual(Me)

                    Dim dpiX2d As Decimal = 96
                    Dim dpiY2d As Decimal = 96

                    If Not IsNothing(source) Then
                        dpiX2d = 96 * source.CompositionTarget.TransformToDevice.M11
                        dpiY2d = 96 * source.CompositionTarget.TransformToDevice.M22
                    End If

                    Dim rtb2d As New RenderTargetBitmap(CInt(p2d.ActualWidth * dpiX2d / 96), CInt(p2d.ActualHeight * dpiY2d / 96), dpiX2d, dpiY2d, PixelFormats.Pbgra32)
                    rtb2d.Render(p2d)
                    encoder.Frames.Add(BitmapFrame.Create(rtb2d))
                    Using stm As Stream = File.Create(plotsave_FileDialog.FileName)
                        encoder.Save(stm)
                        stm.Close()
                    End Using
                End If
            End If
            Catch ex As Exception
                ' Any failure, whether in sizing, encoding or file access, is shown as its
                ' message, and the method then goes on to reset the cursor.
                System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
            Me.Cursor = Cursors.Arrow
        Else
            ' Reached only when neither plot is set, so nothing is written.
            Forms.MessageBox.Show("Select the plot, that you want to export from program.", "Info", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Asterisk)
        End If
    End Sub
#End Region


#Region "Export_VectorImage_VisiblePart"
    ''' <summary>
    ''' Uses the same dialog and encoder choice as the full export; only the rendered object
    ''' differs.
    ''' </summary>
    Private Sub rb_ActivePlot_ExportVisiblePart_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Or Not IsNothing(myActive2DPlot) Then
            Me.Cursor = Cursors.Wait

            Try
                Dim plotsave_FileDialog As New Forms.SaveFileDialog
                plotsave_FileDialog.Filter = ""
                plotsave_FileDialog.DefaultExt = ".png"
                plotsave_FileDialog.CheckPathExists = True
                plotsave_FileDialog.FileName = "WellPloter_Diagram"
                plotsave_FileDialog.Title = "WellPloter Diagram"
                plotsave_FileDialog.OverwritePrompt = True
                plotsave_FileDialog.Filter = "BMP Image (.bmp)|*.bmp|JPG Image (.jpg)|*.jpg|JPEG Image (.jpeg)|*.jpeg|PNG Image (.png)|*.png|GIF Image (.gif)|*.gif|TIF Image (.tif)|*.tif|TIFF Image (.tiff)|*.tiff|WDP Image (.wdp)|*.wdp"
                If (plotsave_FileDialog.ShowDialog = Forms.DialogResult.OK) Then
                    Dim SaveFileName As New FileInfo(plotsave_FileDialog.FileName)
                    Dim extension As String = SaveFileName.Extension.ToLower(CultureInfo.InvariantCulture)
                    Dim encoder As BitmapEncoder = Nothing
                    Select Case extension
                        Case ".bmp"
                            encoder = New BmpBitmapEncoder()
                        Case ".jpg", ".jpeg"
                            encoder = New JpegBitmapEncoder()
                        Case ".png"
                            encoder = New PngBitmapEncoder()
                        Case ".gif"
                            encoder = New GifBitmapEncoder()
                        Case ".tif", ".tiff"
                            encoder = New TiffBitmapEncoder()
                        Case ".wdp"
                            encoder = New WmpBitmapEncoder()
                        Case Else
                            ' The file type was not found.
                            encoder = New BmpBitmapEncoder()
                    End Select

                    If Not IsNothing(myActivePlot) Then
                        ' The plot control itself is rendered, not its paper, so the bitmap covers
                        ' only the control's own laid-out size and what it currently shows.
                        Dim p As Object = myActivePlot

                        Dim source As PresentationSource = PresentationSource.FromVisual(Me)

                        Dim dpiX As Decimal = 96
                        Dim dpiY As Decimal = 96

                        If Not IsNothing(source) Then
                            dpiX = 96 * source.CompositionTarget.TransformToDevice.M11
                            dpiY = 96 * source.CompositionTarget.TransformToDevice.M22
                        End If

                        ' Sizing follows the same DPI rule as the full export; a control with zero
                        ' ActualWidth or ActualHeight makes the constructor throw, which the Catch
                        ' below reports.
                        Dim rtb As New RenderTargetBitmap(CInt(p.ActualWidth * dpiX / 96), CInt(p.ActualHeight * dpiY / 96), dpiX, dpiY, PixelFormats.Pbgra32)
                        rtb.Render(p)
                        encoder.Frames.Add(BitmapFrame.Create(rtb))
                        Using stm As Stream = File.Create(plotsave_FileDialog.FileName)
                            encoder.Save(stm)
                            stm.Close()
                        End Using
                    ElseIf Not IsNothing(myActive2DPlot) Then
                        ' The 2D branch likewise renders the control rather than its paper.
                        Dim p2d As Object = myActive2DPlot

                        Dim source As PresentationSource = PresentationSource.FromVisual(Me)

                        Dim dpiX2d As Decimal = 96
                        Dim dpiY2d As Decimal = 96

                        If Not IsNothing(source) Then
                            dpiX2d = 96 * source.CompositionTarget.TransformToDevice.M11
                            dpiY2d = 96 * source.CompositionTarget.TransformToDevice.M22
                        End If

                        Dim rtb2d As New RenderTargetBitmap(CInt(p2d.ActualWidth * dpiX2d / 96), CInt(p2d.ActualHeight * dpiY2d / 96), dpiX2d, dpiY2d, PixelFormats.Pbgra32)
                        rtb2d.Render(p2d)
                        encoder.Frames.Add(BitmapFrame.Create(rtb2d))
                        Using stm As Stream = File.Create(plotsave_FileDialog.FileName)
                            encoder.Save(stm)
                            stm.Close()
                        End Using
                    End If
                End If
            Catch ex As Exception
                System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
            Me.Cursor = Cursors.Arrow
        Else
            Forms.MessageBox.Show("Select the plot, that you want to export from program.", "Info", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Asterisk)
        End If

    End Sub


#End Region

#Region "ObmeVikOnline"
    Private Sub rb_ObmeVikOnline_Click(sender As Object, e As RoutedEventArgs)
        Me.Cursor = Cursors.Wait
        ' The address is opened through the shell in the default browser; the wait cursor is shown
        ' only until Process.Start returns.
        System.Diagnostics.Process.Start("http://obmevik.org")
        Me.Cursor = Cursors.Arrow
    End Sub
#End Region

#Region "Help Subroutine"
    Private Sub rb_Help_Click(sender As Object, e As RoutedEventArgs)
        Me.Cursor = Cursors.Wait
        ' The manual is looked up beside the executable under a fixed file name.
        Dim sHelpFileLoc As String = My.Application.Info.DirectoryPath & "\WellPlotter 1.0.pdf"
        If IO.File.Exists(sHelpFileLoc) Then
            ' Starting a document path opens it with the program the system associates with its
            ' type.
            System.Diagnostics.Process.Start(sHelpFileLoc)
        Else
            ' When the file is missing, the user is told where to get it instead.
            Forms.MessageBox.Show("User manual is not available. You can download it on the project website (http://obmevik.org).", "Error", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error)
        End If
        Me.Cursor = Cursors.Arrow
    End Sub
#End Region

#Region "System"

    Private Sub rb_Close_Click(sender As Object, e As RoutedEventArgs)
        ' The dialog's result is stored in a String and compared with 6 below; only a matching
        ' reply shuts the application down, and any other reply leaves it running.
        Dim msgreplay As String = Forms.MessageBox.Show("Can you really close WellPlotter application?", "Control Question", Forms.MessageBoxButtons.YesNo, Forms.MessageBoxIcon.Question)
        If msgreplay = 6 Then
            ' Shutdown ends the whole application, not just this window.
            My.Application.Shutdown()
        End If
    End Sub


#End Region

End Class
