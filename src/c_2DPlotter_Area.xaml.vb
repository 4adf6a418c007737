' Code-behind for a plot page editor: it sizes the paper from centimetre dimensions and a DPI, and
' clears the header and footer content. It rebuilds the body grid's rows and columns, zooms with
' the mouse wheel, and adds elements to the body grid. Style commands (background, border, margin,
' width) go through every body-grid child and change only the c_2D_Section and c_2D_GeoLegend
' instances. Plot_Paper can be snapshotted into a full-screen window or sent to a printer.
' PlotWidth, PlotHeight and PlotDPI must be set before Plot_ResizePaper is called.
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows

Public Class c_2DPlotter_Area

    ''' <summary>
    ''' Paper size in centimetres, because Plot_ResizePaper divides it by 2.54 to get inches;
    ''' nothing else in this class reads these three fields.
    ''' </summary>
    Public PlotWidth As Decimal
    Public PlotHeight As Decimal
    Public PlotDPI As Decimal

#Region "Plotter Base Functions"

    Public Sub Plot_ResizePaper()
        Try
            ' Centimetres to inches to device units, e.g. 21 cm at 96 DPI gives 21 / 2.54 * 96 ≈
            ' 793.7.
            Plot_Paper.Width = PlotWidth / 2.54 * PlotDPI
            Plot_Paper.Height = PlotHeight / 2.54 * PlotDPI
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Empties both the header's grid children and its rich text box, so the header is left blank.
    ''' </summary>
    Sub Plot_Header_ClearContent()
        Plot_HeaderContent.myGrid.Children.Clear()
        Plot_HeaderContent.myRichTextBox.Clear()
    End Sub

    Sub Plot_Footer_ClearContent()
        Plot_FooterContent.myGrid.Children.Clear()
        Plot_FooterContent.myRichTextBox.Clear()
    End Sub

    ''' <summary>
    ''' The dialog starts at the current row count; on apply every row definition is replaced by
    ''' that many default rows, which share the height equally.
    ''' </summary>
    Sub Plot_Body_AddRows()
        Try
            Dim myDialog As New WinBodyColumnDefinition
            myDialog.Title = "Plot Body Rows Definition"
            myDialog.lbl_Des.Content = "Set the number of rows."
            myDialog.up_ColumnNumber.Value = Plot_Body_Grid.RowDefinitions.Count
            myDialog.ShowDialog()
            If myDialog.IsApply Then
                Plot_Body_Grid.RowDefinitions.Clear()
                ' A value of 0 makes the loop run from 0 to -1, so no rows are added and the grid
                ' falls back to a single implicit row.
                For i = 0 To myDialog.up_ColumnNumber.Value - 1
                    Dim myRow As New RowDefinition
                    Plot_Body_Grid.RowDefinitions.Add(myRow)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Plot_Body_AddRows, applied to column definitions; the dialog's numeric field
    ''' holds the column count here.
    ''' </summary>
    Sub Plot_Body_AddColumns()
        Try
            Dim myDialog As New WinBodyColumnDefinition
            myDialog.up_ColumnNumber.Value = Plot_Body_Grid.ColumnDefinitions.Count
            myDialog.ShowDialog()
            If myDialog.IsApply Then
                Plot_Body_Grid.ColumnDefinitions.Clear()
                For i = 0 To myDialog.up_ColumnNumber.Value - 1
                    Dim myColumn As New ColumnDefinition
                    Plot_Body_Grid.ColumnDefinitions.Add(myColumn)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#Region "Zoom Event + Zoom Toolbar"

    ''' <summary>
    ''' Each wheel notch multiplies Zoom by 1.1 (up) or 0.9 (down). A step that would pass 200 or
    ''' fall below 0.05 is skipped, not clamped, so at Zoom 190 scrolling up gives 209 &gt; 200 and
    ''' Zoom stays 190.
    ''' </summary>
    Private Sub ZoomControl_MouseWheel(ByVal sender As Object, ByVal e As MouseWheelEventArgs)

        Try
            If e.Delta > 0 Then
                If myZoom.Zoom + (myZoom.Zoom * 0.1) <= 200 Then myZoom.Zoom = myZoom.Zoom + (myZoom.Zoom * 0.1)
            Else
                If myZoom.Zoom - (myZoom.Zoom * 0.1) >= 0.05 Then myZoom.Zoom = myZoom.Zoom - (myZoom.Zoom * 0.1)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

#End Region

#End Region

#Region "Plot Body Menu"
#Region "General"

    Sub Plot_Body_ClearContent()
        ' The MessageBox result is stored as a string and then compared with vbYes.
        Dim myAnswer As String = MessageBox.Show("Can you really delete all content from body part of plot?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Question)
        ' Only a Yes answer clears the body. Every child goes, including sections, legends, images
        ' and text boxes added by the methods below.
        If myAnswer = vbYes Then Plot_Body_Grid.Children.Clear()
    End Sub

#End Region

    ''' <summary>
    ''' The new element gets no Grid.Row or Grid.Column, so it lands in cell 0,0 on top of anything
    ''' already there.
    ''' </summary>
    Sub AddGeologicalScheme()
        Dim myScheme As New c_2D_Section
        Plot_Body_Grid.Children.Add(myScheme)
    End Sub

    Sub AddGeologicalLegend()
        Dim myScheme As New c_2D_GeoLegend
        Plot_Body_Grid.Children.Add(myScheme)
    End Sub


#Region "Add Elements"

    ''' <summary>
    ''' Like the other Add methods, this appends to Plot_Body_Grid with default grid placement.
    ''' </summary>
    Sub AddImage()
        Dim myImage As New ExtImage
        Plot_Body_Grid.Children.Add(myImage)
    End Sub

    Sub Add_Text()
        Dim myText As New ExtTextBox
        Plot_Body_Grid.Children.Add(myText)
    End Sub

#End Region

#Region "Schemes"

    ''' <summary>
    ''' A fresh SolidColorBrush is built for each matching child. Sections are handled in the first
    ''' pass and legends in the second; images, text and other children are left unchanged.
    ''' </summary>
    Sub Schemes_Background_SolidColor()
        Dim myColorDialog As New WinColor
        myColorDialog.ShowDialog()
        If myColorDialog.IsApply Then
            For Each i In Plot_Body_Grid.Children
                Dim myScheme = TryCast(i, c_2D_Section)
                If Not IsNothing(myScheme) Then myScheme.Background = New SolidColorBrush(myColorDialog.myColorCanvas.SelectedColor)
            Next

            For Each i In Plot_Body_Grid.Children
                Dim myScheme = TryCast(i, c_2D_GeoLegend)
                If Not IsNothing(myScheme) Then myScheme.Background = New SolidColorBrush(myColorDialog.myColorCanvas.SelectedColor)
            Next
        End If
    End Sub

    Sub Schemes_Backgound_LinearGradient()
        Dim myGradientDialog As New WinLinearBackground
        myGradientDialog.ShowDialog()
        If myGradientDialog.IsApply Then
            For Each i In Plot_Body_Grid.Children
                Dim myScheme = TryCast(i, c_2D_Section)
                ' All matching children get the same brush object taken from the dialog's preview
                ' element, not a copy.
                If Not IsNothing(myScheme) Then myScheme.Background = myGradientDialog.myGradient.Background
            Next

            For Each i In Plot_Body_Grid.Children
                Dim myScheme = TryCast(i, c_2D_GeoLegend)
                If Not IsNothing(myScheme) Then myScheme.Background = myGradientDialog.myGradient.Background
            Next
        End If
    End Sub

    Sub Schemes_Background_RadialGradient()
        Dim myGradientDialog As New WinRadialBackgroundDialog
        myGradientDialog.ShowDialog()
        If myGradientDialog.IsApply Then
            For Each i In Plot_Body_Grid.Children
                Dim myScheme = TryCast(i, c_2D_Section)
                If Not IsNothing(myScheme) Then myScheme.Background = myGradientDialog.myGradient.Background
            Next

            For Each i In Plot_Body_Grid.Children
                Dim myScheme = TryCast(i, c_2D_GeoLegend)
                If Not IsNothing(myScheme) Then myScheme.Background = myGradientDialog.myGradient.Background
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets the border colour only. The border stays invisible until Schemes_BorderWidth gives it a
    ''' non-zero thickness.
    ''' </summary>
    Sub Schemes_BorderColor()
        Dim myBorderColorDialog As New WinColor
        myBorderColorDialog.ShowDialog()
        If myBorderColorDialog.IsApply Then
            For Each i In Plot_Body_Grid.Children
                Dim myScheme = TryCast(i, c_2D_Section)
                If Not IsNothing(myScheme) Then myScheme.BorderBrush = New SolidColorBrush(myBorderColorDialog.myColorCanvas.SelectedColor)
            Next

            For Each i In Plot_Body_Grid.Children
                Dim myScheme = TryCast(i, c_2D_GeoLegend)
                If Not IsNothing(myScheme) Then myScheme.BorderBrush = New SolidColorBrush(myBorderColorDialog.myColorCanvas.SelectedColor)
            Next
        End If
    End Sub

    Sub Schemes_Margin()
        Try
            Dim myMargin As Decimal
            ' InputBox returns an empty string on Cancel, and that skips everything.
            Dim myAnswer As String = InputBox("Type margin value.", "Margin", 0)
            If myAnswer <> "" Then
                ' On unparseable text TryParse leaves myMargin at 0, so input like "abc" applies a
                ' zero margin to all four sides.
                Decimal.TryParse(myAnswer, myMargin)
                ' Negative values are ignored, so "-5" changes nothing.
                If myMargin >= 0.0 Then
                    For Each i In Plot_Body_Grid.Children
                        Dim myScheme = TryCast(i, c_2D_Section)
                        If Not IsNothing(myScheme) Then myScheme.Margin = New Thickness(myMargin)
                    Next

                    For Each i In Plot_Body_Grid.Children
                        Dim myScheme = TryCast(i, c_2D_GeoLegend)
                        If Not IsNothing(myScheme) Then myScheme.Margin = New Thickness(myMargin)
                    Next
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a uniform border thickness on every section and legend in the body grid.
    ''' </summary>
    Sub Schemes_BorderWidth()

        Try
            Dim myBorderWidth As Decimal = 1.0
            Dim myAnswer As String = InputBox("Type border width value.", "Border Width", 0)
            If myAnswer <> "" Then
                ' A failed parse sets myBorderWidth to 0, because TryParse overwrites the initial
                ' 1.0, so bad text removes the borders.
                Decimal.TryParse(myAnswer, myBorderWidth)
                If myBorderWidth >= 0.0 Then
                    For Each i In Plot_Body_Grid.Children
                        Dim myScheme = TryCast(i, c_2D_Section)
                        If Not IsNothing(myScheme) Then myScheme.BorderThickness = New Thickness(myBorderWidth)
                    Next

                    For Each i In Plot_Body_Grid.Children
                        Dim myScheme = TryCast(i, c_2D_GeoLegend)
                        If Not IsNothing(myScheme) Then myScheme.BorderThickness = New Thickness(myBorderWidth)
                    Next
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Sub Schemes_Width()

        Try
            ' The default and the prompt use this whole control's ActualWidth, not the width of
            ' any one section or legend.
            Dim myWidth As Decimal = ActualWidth
            Dim myAnswer As String = InputBox("Type the width value.", "Width", ActualWidth)
            If myAnswer <> "" Then
                Decimal.TryParse(myAnswer, myWidth)
                ' A width of 0 passes this check and collapses the matching children; only
                ' negatives are rejected.
                If myWidth >= 0.0 Then
                    For Each i In Plot_Body_Grid.Children
                        Dim myScheme = TryCast(i, c_2D_Section)
                        If Not IsNothing(myScheme) Then myScheme.Width = myWidth
                    Next

                    For Each i In Plot_Body_Grid.Children
                        Dim myScheme = TryCast(i, c_2D_GeoLegend)
                        If Not IsNothing(myScheme) Then myScheme.Width = myWidth
                    Next
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Shows a static snapshot rather than a live view, so later edits to the plot are not
    ''' reflected in the window.
    ''' </summary>
    Private Sub FullScreen_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim myNewWindow As New FoolScreen
            Dim myPlotPaper As Border = Plot_Paper
            If Not (myPlotPaper Is Nothing) Then
                Const dpi As Double = 96.0
                ' The bitmap uses Plot_Paper's current rendered size, rounded by CInt, at 96 DPI.
                ' If the paper has not been laid out yet, a zero size makes this constructor throw
                ' and the catch shows the message.
                Dim rtb As New System.Windows.Media.Imaging.RenderTargetBitmap(CInt(myPlotPaper.ActualWidth), CInt(myPlotPaper.ActualHeight), dpi, dpi, PixelFormats.Pbgra32)

                rtb.Render(myPlotPaper)

                Dim myImage As New Image
                myImage.Source = rtb
                myImage.Width = myPlotPaper.ActualWidth
                myImage.Height = myPlotPaper.ActualHeight

                myNewWindow.myZoom.Content = myImage
                ' The window is sized to the primary screen's bounds and placed at its top-left
                ' corner before it is shown modally.
                myNewWindow.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
                myNewWindow.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
                myNewWindow.Left = 0
                myNewWindow.Top = 0
                myNewWindow.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Prints Plot_Paper as it is currently rendered, with the given job description. Cancelling
    ''' the dialog prints nothing.
    ''' </summary>
    Private Sub PrintPlot_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim myPrintDialog As New PrintDialog
            If myPrintDialog.ShowDialog() = True Then
                myPrintDialog.PrintVisual(Plot_Paper, "Printing WellPlotter Plot")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


End Class
