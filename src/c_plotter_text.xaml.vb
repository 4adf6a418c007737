' Draws a vertical strip of text labels and images for one well item, each placed by depth, with
' optional OxyPlot depth and altitude axes beside it and, inside a log plot, a small legend in the
' same grid column. RedrawScheme does all the drawing. It reads the well's altitude and the item's
' label records from application-wide lists, rebuilds every child of myCanvas, and scales each
' depth by PlotMaxDepth to the canvas height. The click handlers, reached from the control's menu,
' change a public setting, apply the same change to AttachedLegend where it fits, and call
' RedrawScheme again, so the public fields are the state the handlers and the drawing share.
Imports System.Data.SqlClient
Imports myDataClass
Imports System.Windows
Imports System.Windows.Controls
Imports OxyPlot
Imports OxyPlot.Wpf

Public Class c_Plotter_Text
    ''' <summary>
    ''' Rebuilt on every RedrawScheme from My.Application.LabelData_Item, holding only the records
    ''' whose ItemID equals ItemID.
    ''' </summary>
    Public TextItems As New List(Of LabelData)
    ''' <summary>
    ''' Keys matched against the IDs in My.Application.WellsList and the ItemIDs in LabelData_Item;
    ''' nothing is drawn for an ItemID that no record carries.
    ''' </summary>
    Public WellID, ItemID As String
    ''' <summary>
    ''' Created once by RedrawScheme when IsInLogPlot is True; while it is set, the background,
    ''' border, margin, width and column handlers apply the same change to it.
    ''' </summary>
    Public AttachedLegend As c_Plotter_Legend

    Public IsInLogPlot As Boolean = False
    Public PlotBorderThickness As Integer = 1
    Public PlotBorderColor As System.Windows.Media.Color = System.Windows.Media.Colors.Transparent
    ''' <summary>
    ''' Bottom of the depth scale: every vertical position is depth / PlotMaxDepth times the canvas
    ''' height. While it keeps its default of -1, each item with a depth of zero or more fails the
    ''' range check in RedrawScheme and is skipped, and the depth axis maximum is left as it is.
    ''' </summary>
    Public PlotMaxDepth As Decimal = -1
    Public IsVisibleDepthAxis As Boolean = True
    Public DepthAxisWidth As Decimal = 60
    Public AltitudeAxisWidth As Decimal = 60
    Public IsVisibleAltitudeAxis As Boolean = False
    ''' <summary>
    ''' Overwritten from the Z of the well whose ID equals WellID on each redraw, and kept at its
    ''' previous value if no well matches; it becomes the top of the altitude axis.
    ''' </summary>
    Public AltitudeStart As Decimal = 0

    ''' <summary>
    ''' RedrawScheme tests only for "Labels"; any other value, such as "TextArea", selects editable
    ''' rich text boxes.
    ''' </summary>
    Public DisplayMode As String = "Labels"

    ''' <summary>
    ''' Font settings applied to every label or text box at the next redraw; FontStyle_Click and
    ''' FontColor_Click change them.
    ''' </summary>
    Public lbFontColor As System.Windows.Media.Color = System.Windows.Media.Colors.Black
    Public lbFontSize As Decimal = 10
    Public lbFonBold As Boolean = False
    Public lbFontStyle As New System.Windows.Media.FontFamily


    ''' <summary>
    ''' Rebuilds the whole view from the current fields. The order matters: the altitude is read
    ''' before the altitude axis uses it, the axes are set and refreshed before the canvas size is
    ''' read, and the canvas is cleared before items are added, so repeated calls do not stack old
    ''' elements. Any exception stops drawing at that point and shows its message; elements already
    ''' added stay on the canvas.
    ''' </summary>
    Public Sub RedrawScheme()
        Try
            ' Linear scan; the first well with a matching ID supplies the altitude.
            For index = 0 To My.Application.WellsList.Count - 1
                If My.Application.WellsList.Item(index).ID = WellID Then
                    AltitudeStart = My.Application.WellsList.Item(index).Z
                    Exit For
                End If
            Next
            ' Clearing first keeps records from piling up across redraws.
            TextItems.Clear()
            For index = 0 To My.Application.LabelData_Item.Count - 1
                If My.Application.LabelData_Item.Item(index).ItemID = ItemID Then
                    TextItems.Add(My.Application.LabelData_Item.Item(index))
                End If
            Next
            If IsInLogPlot = True Then
                ' The legend is built only once, so the item count written into it is the count at
                ' that moment; later redraws do not update it.
                If IsNothing(AttachedLegend) Then
                    Dim myLegend As New c_Plotter_Legend
                    myLegend.Width = Me.Width
                    ' Hiding the legend's plot and list leaves only its text box, which shows a
                    ' heading and the item count.
                    myLegend.MyPlot.Visibility = Windows.Visibility.Collapsed
                    myLegend.MyList.Visibility = Windows.Visibility.Collapsed
                    Dim doc As New System.Windows.Documents.FlowDocument
                    Dim p As New System.Windows.Documents.Paragraph
                    p.FontSize = 14
                    p.Padding = New Thickness(0)
                    p.Margin = New Thickness(0)
                    p.FontWeight = Windows.FontWeights.ExtraBold
                    p.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                    p.Inlines.Add("Labels")
                    doc.Blocks.Add(p)
                    Dim pr As New System.Windows.Documents.Paragraph
                    pr.FontSize = 10
                    pr.Padding = New Thickness(0)
                    pr.Margin = New Thickness(0)
                    pr.FontWeight = Windows.FontWeights.Normal
                    pr.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                    ' Singular or plural wording, e.g. "1 item" or "3 items".
                    If TextItems.Count = 1 Then
                        pr.Inlines.Add(CStr(TextItems.Count) & " item")
                    Else
                        pr.Inlines.Add(CStr(TextItems.Count) & " items")
                    End If

                    doc.Blocks.Add(pr)
                    myLegend.MyText.Document = doc
                    ' The parent is converted to Grid without a check; if it is not a Grid the
                    ' conversion throws and the catch below reports it.
                    Dim mygrid As Grid = Me.Parent
                    ' Same left, top and right margin as this control, with no bottom margin, and
                    ' the same grid column, so the legend sits in the same column as the text
                    ' strip.
                    myLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                    mygrid.Children.Add(myLegend)
                    Grid.SetColumn(myLegend, Grid.GetColumn(Me))
                    AttachedLegend = myLegend
                End If
            End If
            ' Border settings are applied here rather than in their handlers, which is why the
            ' border handlers call RedrawScheme.
            Me.BorderThickness = New System.Windows.Thickness(PlotBorderThickness)
            Me.BorderBrush = New Windows.Media.SolidColorBrush(PlotBorderColor)
            myCanvas.Children.Clear()
            If IsVisibleDepthAxis = True Then
                Me.myDepthPlot.Visibility = Windows.Visibility.Visible
                Me.myDepthPlot.Width = DepthAxisWidth
                ' The maximum changes only when PlotMaxDepth is positive, so with the default of
                ' -1 the axis keeps its own range.
                If PlotMaxDepth > 0 Then
                    Me.myDepthAxis.Maximum = PlotMaxDepth
                End If
                Me.myDepthAxis.AbsoluteMinimum = 0
                ' A start of 1 and an end of 0 reverse the axis, so zero depth is at the top and
                ' depth grows downward, matching the canvas placement below.
                Me.myDepthAxis.EndPosition = 0
                Me.myDepthAxis.StartPosition = 1
                Me.myDepthAxis.IsPanEnabled = False
                Me.myDepthAxis.IsZoomEnabled = False
                Me.myDepthAxis.IsAxisVisible = IsVisibleDepthAxis
                Me.myDepthAxis.Position = OxyPlot.Axes.AxisPosition.Left
            Else
                Me.myDepthPlot.Visibility = Windows.Visibility.Collapsed
            End If
            If IsVisibleAltitudeAxis = True Then
                Me.myAltitudePlot.Visibility = Windows.Visibility.Visible
                Me.myAltitudePlot.Width = AltitudeAxisWidth
                Me.myAltAxis.IsPanEnabled = False
                Me.myAltAxis.IsZoomEnabled = False
                Me.myAltAxis.IsAxisVisible = IsVisibleAltitudeAxis
                Me.myAltAxis.Position = OxyPlot.Axes.AxisPosition.Left
                Me.myAltAxis.PositionTier = 1
                ' The altitude axis runs from the well's altitude at the top down by the depth
                ' axis range; e.g. Z = 120 and a depth maximum of 1000 give 120 down to -880. It
                ' reads myDepthAxis.Maximum, which was updated above only if the depth axis is
                ' visible and PlotMaxDepth is positive.
                Me.myAltAxis.Maximum = AltitudeStart
                Me.myAltAxis.Minimum = AltitudeStart - Me.myDepthAxis.Maximum
                Me.myAltAxis.AxislineColor = Windows.Media.Colors.Black
                Me.myAltAxis.AxislineStyle = LineStyle.Solid
            Else
                Me.myAltitudePlot.Visibility = Windows.Visibility.Collapsed
            End If
            myDepthPlot.RefreshPlot(True)
            myAltitudePlot.RefreshPlot(True)
            ' ActualWidth and ActualHeight come from the last completed layout pass, so a canvas
            ' that has not been laid out yet gives zero sizes and every item is placed at the top.
            Dim myCanvasWidth As Decimal = Me.myCanvas.ActualWidth
            Dim myCanvasHeight As Decimal = Me.myCanvas.ActualHeight

            For index = 0 To TextItems.Count - 1
                ' Items that reach below PlotMaxDepth are left out rather than drawn past the
                ' canvas; e.g. with a maximum of 1000, an item with DepthTo 1050 is skipped even
                ' if its DepthIn is in range.
                If TextItems.Item(index).DepthTo > PlotMaxDepth Or TextItems.Item(index).DepthIn > PlotMaxDepth Then Continue For
                ' A positive DepthIn marks a point item centred on that depth; otherwise the item
                ' is an interval drawn from DepthFrom to DepthTo.
                If TextItems.Item(index).DepthIn > 0 Then
                    If DisplayMode = "Labels" Then
                        Dim Cnt As New ImgLabel
                        Cnt.Lbl.Content = TextItems.Item(index).Label
                        Cnt.Background = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Transparent)
                        If lbFonBold = False Then
                            Cnt.Lbl.FontWeight = Windows.FontWeights.Regular
                        Else
                            Cnt.Lbl.FontWeight = Windows.FontWeights.Bold
                        End If
                        Cnt.Lbl.Foreground = New Windows.Media.SolidColorBrush(lbFontColor)
                        Cnt.Lbl.FontSize = lbFontSize
                        Cnt.Lbl.FontFamily = lbFontStyle

                        ' The image loads only if the file exists, from an absolute path;
                        ' otherwise the image part is collapsed and the text stands alone.
                        If System.IO.File.Exists(TextItems.Item(index).FileName) Then
                            Dim bimg As New Windows.Media.Imaging.BitmapImage
                            bimg.BeginInit()
                            bimg.UriSource = New Uri(TextItems(index).FileName, UriKind.Absolute)
                            bimg.EndInit()
                            Cnt.Img.Source = bimg
                        Else
                            Cnt.Img.Visibility = Windows.Visibility.Collapsed
                        End If

                        ' Measuring with unlimited height and arranging at the desired size gives
                        ' the label an ActualHeight before it is placed, and the centring below
                        ' needs that height.
                        Cnt.Measure(New System.Windows.Size(myCanvasWidth, Double.PositiveInfinity))
                        Cnt.Arrange(New Windows.Rect(Cnt.DesiredSize))
                        Cnt.Width = myCanvasWidth
                        myCanvas.Children.Add(Cnt)
                        ' Centres the label on its depth: DepthIn 250, PlotMaxDepth 1000 and a
                        ' canvas 800 high give 200, so a label 30 high gets a top of 185.
                        Canvas.SetTop(Cnt, (TextItems.Item(index).DepthIn / PlotMaxDepth) * myCanvasHeight - Cnt.ActualHeight / 2)
                    Else
                        ' Text-area mode for a point item: the ImgLabel's label is replaced by a
                        ' rich text box that holds the same text and uses the lb font settings.
                        Dim newTextNode As New ImgLabel
                        newTextNode.Width = myCanvasWidth
                        Dim myTextCanvas As New RichTextBox
                        myTextCanvas.BorderBrush = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Gray)
                        myTextCanvas.Padding = New Thickness(0)
                        myTextCanvas.Background = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.White)
                        newTextNode.Background = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.White)
                        myTextCanvas.Margin = New Thickness(0, 2, 0, 2)
                        Dim doc As New System.Windows.Documents.FlowDocument
                        Dim p As New System.Windows.Documents.Paragraph
                        p.FontSize = lbFontSize
                        p.Padding = New Thickness(0)
                        p.Margin = New Thickness(0)
                        If lbFonBold = False Then
                            p.FontWeight = Windows.FontWeights.Regular
                        Else
                            p.FontWeight = Windows.FontWeights.Bold
                        End If
                        p.Foreground = New Windows.Media.SolidColorBrush(lbFontColor)
                        p.FontFamily = lbFontStyle

                        p.Inlines.Add(TextItems.Item(index).Label.ToString)
                        doc.Blocks.Add(p)
                        myTextCanvas.Document = doc
                        ' The format bar lets the user restyle the text in place. Nothing in this
                        ' class reads the edited text back, and the next redraw rebuilds it from
                        ' the record's Label.
                        Dim myFmt As New Microsoft.Windows.Controls.RichTextBoxFormatBar
                        Microsoft.Windows.Controls.RichTextBoxFormatBarManager.SetFormatBar(myTextCanvas, myFmt)
                        If System.IO.File.Exists(TextItems.Item(index).FileName) Then
                            Dim bimg As New Windows.Media.Imaging.BitmapImage
                            bimg.BeginInit()
                            bimg.UriSource = New Uri(TextItems(index).FileName, UriKind.Absolute)
                            bimg.EndInit()
                            newTextNode.Img.Source = bimg
                        Else
                            newTextNode.Img.Visibility = Windows.Visibility.Collapsed
                        End If

                        ' The rich text box takes the label's place in column 1 of the ImgLabel's
                        ' grid, beside the image.
                        newTextNode.mygrid.Children.Remove(newTextNode.Lbl)
                        newTextNode.mygrid.Children.Add(myTextCanvas)
                        Grid.SetColumn(myTextCanvas, 1)

                        newTextNode.Measure(New System.Windows.Size(myCanvasWidth, Double.PositiveInfinity))
                        newTextNode.Arrange(New Windows.Rect(newTextNode.DesiredSize))
                        newTextNode.Width = myCanvasWidth
                        myCanvas.Children.Add(newTextNode)
                        ' Centred on DepthIn in the same way as a point label, using the height
                        ' from the measure above.
                        Canvas.SetTop(newTextNode, (TextItems.Item(index).DepthIn / PlotMaxDepth) * myCanvasHeight - newTextNode.ActualHeight / 2)
                    End If
                Else
                    ' Interval in label mode: a wrapping TextBlock replaces the label, so long
                    ' text breaks across lines inside the box.
                    If DisplayMode = "Labels" Then
                        Dim myImgLbl As New ImgLabel
                        Dim myText As New TextBlock
                        myText.Text = TextItems.Item(index).Label
                        myText.TextWrapping = TextWrapping.WrapWithOverflow
                        myText.VerticalAlignment = Windows.VerticalAlignment.Center
                        myImgLbl.Background = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Transparent)
                        If lbFonBold = False Then
                            myText.FontWeight = Windows.FontWeights.Regular
                        Else
                            myText.FontWeight = Windows.FontWeights.Bold
                        End If
                        myText.Foreground = New Windows.Media.SolidColorBrush(lbFontColor)
                        myText.FontSize = lbFontSize
                        myText.FontFamily = lbFontStyle
                        myText.Margin = New Thickness(0, 2, 2, 2)
                        myImgLbl.mygrid.Children.Remove(myImgLbl.Lbl)
                        myImgLbl.mygrid.Children.Add(myText)
                        Grid.SetColumn(myText, 1)
                        If System.IO.File.Exists(TextItems.Item(index).FileName) Then
                            Dim bimg As New Windows.Media.Imaging.BitmapImage
                            bimg.BeginInit()
                            bimg.UriSource = New Uri(TextItems(index).FileName, UriKind.Absolute)
                            bimg.EndInit()
                            myImgLbl.Img.Source = bimg
                        Else
                            myImgLbl.Img.Visibility = Windows.Visibility.Collapsed
                        End If
                        myImgLbl.Width = myCanvasWidth
                        ' Box height is the interval's share of the canvas: DepthFrom 100, DepthTo
                        ' 300, PlotMaxDepth 1000 and a canvas 800 high give 160.
                        myImgLbl.Height = ((TextItems.Item(index).DepthTo - TextItems.Item(index).DepthFrom) / PlotMaxDepth) * myCanvasHeight
                        myImgLbl.BorderBrush = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Gray)
                        myImgLbl.BorderThickness = New Thickness(1)
                        myCanvas.Children.Add(myImgLbl)
                        ' This element has not been measured, so its ActualHeight is still zero
                        ' here and the top is the scaled DepthFrom; with the numbers above, 80.
                        Canvas.SetTop(myImgLbl, (TextItems.Item(index).DepthFrom / PlotMaxDepth) * myCanvasHeight - myImgLbl.ActualHeight / 2)
                    Else
                        ' Interval in text-area mode: the rich text box has no border of its own,
                        ' and the gray border goes on the surrounding node.
                        Dim newTextNode As New ImgLabel
                        newTextNode.Width = myCanvasWidth
                        Dim myTextCanvas As New RichTextBox
                        myTextCanvas.BorderBrush = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Transparent)
                        myTextCanvas.Padding = New Thickness(0)
                        myTextCanvas.Background = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.White)
                        newTextNode.Background = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.White)
                        myTextCanvas.Margin = New Thickness(0, 2, 0, 2)
                        Dim doc As New System.Windows.Documents.FlowDocument
                        Dim p As New System.Windows.Documents.Paragraph
                        p.FontSize = lbFontSize
                        p.Padding = New Thickness(0)
                        p.Margin = New Thickness(0)
                        If lbFonBold = False Then
                            p.FontWeight = Windows.FontWeights.Regular
                        Else
                            p.FontWeight = Windows.FontWeights.Bold
                        End If
                        p.Foreground = New Windows.Media.SolidColorBrush(lbFontColor)
                        p.FontFamily = lbFontStyle

                        p.Inlines.Add(TextItems.Item(index).Label.ToString)
                        doc.Blocks.Add(p)
                        myTextCanvas.Document = doc
                        ' This margin replaces the one set above, giving 2 on all sides.
                        myTextCanvas.Margin = New Thickness(2, 2, 2, 2)
                        Dim myFmt As New Microsoft.Windows.Controls.RichTextBoxFormatBar
                        Microsoft.Windows.Controls.RichTextBoxFormatBarManager.SetFormatBar(myTextCanvas, myFmt)

                        If System.IO.File.Exists(TextItems.Item(index).FileName) Then
                            Dim bimg As New Windows.Media.Imaging.BitmapImage
                            bimg.BeginInit()
                            bimg.UriSource = New Uri(TextItems(index).FileName, UriKind.Absolute)
                            bimg.EndInit()
                            newTextNode.Img.Source = bimg
                        Else
                            newTextNode.Img.Visibility = Windows.Visibility.Collapsed
                        End If

                        newTextNode.mygrid.Children.Remove(newTextNode.Lbl)
                        newTextNode.mygrid.Children.Add(myTextCanvas)

                        Grid.SetColumn(myTextCanvas, 1)

                        newTextNode.Width = myCanvasWidth
                        ' Same height rule as the interval label above: the interval's share of
                        ' the canvas height.
                        newTextNode.Height = ((TextItems.Item(index).DepthTo - TextItems.Item(index).DepthFrom) / PlotMaxDepth) * myCanvasHeight
                        newTextNode.BorderBrush = New Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Gray)
                        newTextNode.BorderThickness = New Thickness(1)
                        myCanvas.Children.Add(newTextNode)
                        ' The top is the scaled DepthFrom without centring, so the box spans from
                        ' DepthFrom down to DepthTo.
                        Canvas.SetTop(newTextNode, (TextItems.Item(index).DepthFrom / PlotMaxDepth) * myCanvasHeight)
                    End If
                End If
            Next
        Catch ex As Exception
            ' Reports the failure; drawing stops where the exception was thrown.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    'Background section
    'We're able to set following backgrounds only - SolidColor, LinearGradientBrush, RadialGradientBrush

    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        'Opens a color picker
        Dim win As New WinColor
        win.ShowDialog()
        If win.IsApply Then
            ' RedrawScheme never sets Background, so no redraw is needed; the legend gets the same
            ' colour so both read as one column.
            Me.Background = New Windows.Media.SolidColorBrush(win.myColorCanvas.SelectedColor)
            If Not IsNothing(AttachedLegend) Then
                AttachedLegend.Background = New Windows.Media.SolidColorBrush(win.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    Private Sub Backgound_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        'Opens a LinearGradientBrush editor
        Dim win As New WinLinearBackground
        win.ShowDialog()
        If win.IsApply Then
            ' The brush built in the dialog is read from its preview element and applied to this
            ' control and to the legend.
            Me.Background = win.myGradient.Background
            If Not IsNothing(AttachedLegend) Then
                AttachedLegend.Background = win.myGradient.Background
            End If
        End If
    End Sub

    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        'Opens a RadialGradientBrush editor
        Dim win As New WinRadialBackgroundDialog
        win.ShowDialog()
        If win.IsApply Then
            ' Same as the linear gradient: the dialog's preview brush goes to both this control
            ' and the legend.
            Me.Background = win.myGradient.Background
            If Not IsNothing(AttachedLegend) Then
                AttachedLegend.Background = win.myGradient.Background
            End If
        End If
    End Sub

    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New WinColor
        ' The picker opens on the current border colour. Only the field changes here, and
        ' RedrawScheme applies it to this control; the legend's brush is set directly.
        win.myColorCanvas.SelectedColor = PlotBorderColor
        win.ShowDialog()
        If win.IsApply Then
            PlotBorderColor = win.myColorCanvas.SelectedColor
            If Not IsNothing(AttachedLegend) Then
                AttachedLegend.BorderBrush = New Windows.Media.SolidColorBrush(win.myColorCanvas.SelectedColor)
            End If
            RedrawScheme()
        End If
    End Sub

    Private Sub SchemeMargin_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim val As New Decimal(Me.Margin.Left)
            ' Text that is not a number, which includes Cancel, changes nothing. The single value
            ' becomes a uniform margin.
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", Me.Margin.Left), val) Then Exit Sub
            ' Zero is accepted; negative values and an unchanged value are ignored.
            If val >= 0 And val <> Me.Margin.Left Then
                Me.Margin = New Thickness(val)
                If Not IsNothing(AttachedLegend) Then
                    ' The legend takes the new left, top and right margin with a bottom of 0, as
                    ' when RedrawScheme created it.
                    AttachedLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                End If
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim val As New Decimal(PlotBorderThickness)
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", PlotBorderThickness), val) Then Exit Sub
            ' PlotBorderThickness is an Integer, so the Decimal is rounded to even on assignment:
            ' 2.5 becomes 2 and 3.5 becomes 4. The legend gets the unrounded value.
            If val >= 0 And val <> PlotBorderThickness Then
                PlotBorderThickness = val
                If Not IsNothing(AttachedLegend) Then
                    ' The legend gets its thickness directly because RedrawScheme sets only this
                    ' control's border.
                    AttachedLegend.BorderThickness = New Thickness(val)
                End If
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub DepthAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleDepthAxis = True
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleDepthAxis = False
        RedrawScheme()
    End Sub

    Private Sub AltitudeAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleAltitudeAxis = True
        RedrawScheme()
    End Sub

    Private Sub AltitudeAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleAltitudeAxis = False
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim val As New Decimal(Me.myDepthAxis.IntervalLength)
            ' Cancel or text that is not a number leaves the interval unchanged.
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", Me.myDepthAxis.IntervalLength), val) Then Exit Sub
            ' The interval is kept only on the axis object, not in a field.
            If val >= 0 And val <> Me.myDepthAxis.IntervalLength Then
                Me.myDepthAxis.IntervalLength = val
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub DepttAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim val As Decimal = DepthAxisWidth
            ' A width of 0 is accepted and leaves the axis strip no width; the value takes effect
            ' only while the depth axis is visible, since RedrawScheme applies it only then.
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", DepthAxisWidth), val) Then Exit Sub
            If val >= 0 And val <> DepthAxisWidth Then
                DepthAxisWidth = val
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim val As New Decimal(Me.myAltAxis.IntervalLength)
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", Me.myAltAxis.IntervalLength), val) Then Exit Sub
            ' The interval is kept only on the axis object, not in a field.
            If val >= 0 And val <> Me.myAltAxis.IntervalLength Then
                Me.myAltAxis.IntervalLength = val
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim val As Decimal = AltitudeAxisWidth
            ' Same rules as the depth axis width, applied only while the altitude axis is visible.
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", AltitudeAxisWidth), val) Then Exit Sub
            If val >= 0 And val <> AltitudeAxisWidth Then
                AltitudeAxisWidth = val
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetColumn_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim pgrid As Grid = TryCast(Me.Parent, Grid)
            If Not IsNothing(pgrid) Then
                ' Column changes are offered only when the parent is the grid named
                ' Plot_Body_Grid.
                If pgrid.Name = "Plot_Body_Grid" Then
                    Dim win As New WinSetColumn
                    Dim myList As New List(Of Integer)
                    ' With no column definitions nothing happens and no message is shown.
                    If pgrid.ColumnDefinitions.Count > 0 Then
                        For index = 0 To pgrid.ColumnDefinitions.Count - 1
                            ' Columns are shown numbered from 1, while SelectedIndex stays 0-based
                            ' and equals the column index; e.g. a control in column 2 opens with
                            ' "3" selected, and choosing "1" moves it to column 0.
                            myList.Add(index + 1)
                        Next
                        win.cb_Column.ItemsSource = myList
                        win.cb_Column.SelectedIndex = Grid.GetColumn(Me)
                        win.ShowDialog()
                        If win.IsApply Then
                            Grid.SetColumn(Me, win.cb_Column.SelectedIndex)
                            If Not IsNothing(AttachedLegend) Then
                                ' The legend moves along so it stays in the same column as the
                                ' strip.
                                Grid.SetColumn(AttachedLegend, win.cb_Column.SelectedIndex)
                            End If
                        End If
                    End If
                Else
                    MessageBox.Show("This function is active only if this scheme is displayed in the plot.", "Info", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else
                MessageBox.Show("This function is active only if this scheme is displayed in the plot.", "Info", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myWidth As New Decimal(Me.ActualWidth)
            Dim strVal As String = InputBox("Type the width value.", "Width", Me.ActualWidth)
            ' Cancel returns an empty string and changes nothing.
            If strVal <> "" Then
                ' A failed parse leaves myWidth at zero, so text that is not a number falls into
                ' the branch below, as does a zero or negative value.
                Decimal.TryParse(strVal, myWidth)
                If myWidth > 0 Then
                    Me.Width = CDbl(myWidth)
                    If Not IsNothing(AttachedLegend) Then
                        AttachedLegend.Width = CDbl(myWidth)
                    End If
                    RedrawScheme()
                Else
                    ' NaN removes the fixed width, so the layout sizes the control and the legend
                    ' again.
                    Me.Width = Double.NaN
                    If Not IsNothing(AttachedLegend) Then
                        AttachedLegend.Width = Double.NaN
                    End If
                    RedrawScheme()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Mode_Labels_Click(sender As Object, e As RoutedEventArgs)
        ' RedrawScheme tests only for "Labels", so this string selects plain labels and text
        ' blocks.
        Me.DisplayMode = "Labels"
        RedrawScheme()
    End Sub

    Private Sub Mode_TextAreas_Click(sender As Object, e As RoutedEventArgs)
        ' "TextArea" works only because it differs from "Labels"; RedrawScheme never tests for it.
        Me.DisplayMode = "TextArea"
        RedrawScheme()
    End Sub

    Private Sub FontStyle_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim winFont As New System.Windows.Forms.FontDialog
            If Me.lbFonBold = True Then
                ' The dialog opens on the current family, size and weight, with the size given in
                ' points.
                winFont.Font = New System.Drawing.Font(Me.lbFontStyle.ToString, Me.lbFontSize, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
            Else
                winFont.Font = New System.Drawing.Font(Me.lbFontStyle.ToString, Me.lbFontSize, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            End If
            If winFont.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Only the family, size and bold setting come back from the dialog; other styles
                ' picked there, such as italic, are dropped.
                Me.lbFontStyle = New System.Windows.Media.FontFamily(winFont.Font.FontFamily.Name)
                Me.lbFontSize = winFont.Font.Size
                If winFont.Font.Bold Then
                    Me.lbFonBold = True
                Else
                    Me.lbFonBold = False
                End If
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub FontColor_Click(sender As Object, e As RoutedEventArgs)
        Dim winColor As New WinColor
        winColor.ShowDialog()
        If winColor.IsApply Then
            ' Only the colour field changes, and the redraw applies it to every item.
            Me.lbFontColor = winColor.myColorCanvas.SelectedColor
            RedrawScheme()
        End If
    End Sub
End Class
