' Draws one well-log column of pictures on a canvas, with each picture placed by depth, beside
' optional OxyPlot depth and altitude axes. It also provides context-menu handlers that restyle
' the column. RedrawScheme is the one rendering path: it reads the well altitude and the matching
' image records from application-wide lists, builds a header legend once when shown in a log plot,
' configures the axes and lays out the images. Each handler first changes a public field or the
' control itself and then calls RedrawScheme, so a setting reaches the drawing only if it is
' stored where RedrawScheme reads it. Appearance changes are copied onto the attached legend
' whenever one exists.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media

''' <summary>
''' The public fields hold the column's settings, and only RedrawScheme reads them. WellID, ItemID,
''' IsInLogPlot and a positive PlotMaxDepth need to be set before the first redraw. SampleImage is a
''' template whose alignment and stretch replace each record's own values while UseUnifiedProperties
''' is True. AttachedLegend is created at most once, by the first log-plot redraw, and the handlers
''' below keep it in step with this control.
''' </summary>
Public Class c_Plotter_Images
    ''' <summary>
    ''' Контейнер со ссылками на объекты аннотаций
    ''' </summary>
    ''' <remarks></remarks>
    Public ImageItems As New List(Of myDataClass.ImageData)
    ''' <summary>
    ''' Идентификатор скважины (присваивается в тот момент, когда создается колонка)
    ''' </summary>
    ''' <remarks></remarks>
    Public WellID As String
    ''' <summary>
    ''' Идентификатор элементов (изображения выбираются по одинаковым элементам)
    ''' </summary>
    ''' <remarks></remarks>
    Public ItemID As String
    ''' <summary>
    ''' Легенда, прикрепленная к заголовку колонки (в лог-плоте)
    ''' </summary>
    ''' <remarks></remarks>
    Public AttachedLegend As c_Plotter_Legend
    ''' <summary>
    ''' Идентификатор режима, в котором отображается результат
    ''' </summary>
    ''' <remarks></remarks>
    Public IsInLogPlot As Boolean = False
    ''' <summary>
    ''' Образец свойств изображения, к Которому необходимо привести все остальные изображения, если используется унифицированная схема отображения 
    ''' </summary>
    ''' <remarks></remarks>
    Public SampleImage As New myDataClass.ImageData("LL", "oo", Nothing, Nothing, Nothing, Nothing)
    ''' <summary>
    ''' Ширина рамки области отображения схемы
    ''' </summary>
    ''' <remarks></remarks>
    Public PlotBorderThickness As Integer = 1
    ''' <summary>
    ''' Цвет рамки области отображения схемы
    ''' </summary>
    ''' <remarks></remarks>
    Public PlotBorderColor As Color = Colors.Transparent
    ''' <summary>
    ''' Максимальная отображаемая глубина
    ''' </summary>
    ''' <remarks></remarks>
    Public PlotMaxDepth As Decimal = -1
    ''' <summary>
    ''' Идентификатор видимости оси глубины
    ''' </summary>
    ''' <remarks></remarks>
    Public IsVisibleDepthAxis As Boolean = True
    ''' <summary>
    ''' Ширина оси глубины
    ''' </summary>
    ''' <remarks></remarks>
    Public DepthAxisWidth As Decimal = 60
    ''' <summary>
    ''' Ширина оси альтитуды
    ''' </summary>
    ''' <remarks></remarks>
    Public AltitudeAxisWidth As Decimal = 60
    ''' <summary>
    ''' Идентификатор видимости оси альтитуды (его необходимо настраивать если используется лог-плот)
    ''' </summary>
    ''' <remarks></remarks>
    Public IsVisibleAltitudeAxis As Boolean = False
    ''' <summary>
    ''' Альтитуда начала вывода шкалы
    ''' </summary>
    ''' <remarks></remarks>
    Public AltitudeStart As Decimal = 0
    ''' <summary>
    ''' Идентификатор режима использования унифицированных свойств границ изображения 
    ''' </summary>
    ''' <remarks></remarks>
    Public UseUnifiedProperties As Boolean = False
    ''' <summary>
    ''' Переотрисовка схемы
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RedrawScheme()
        ' Any exception in the steps below stops the redraw and is shown in a message box. This
        ' includes one thrown partway through the image loop, in which case the images already
        ' added to the canvas stay there.
        Try
            ''Присваиваем значение альтитуды начала (абс. высоты) вывода колонки
            For i = 0 To My.Application.WellsList.Count - 1
                ' The first well whose ID matches supplies the altitude. With no match,
                ' AltitudeStart keeps its previous value, which starts at 0.
                If My.Application.WellsList(i).ID = WellID Then
                    AltitudeStart = My.Application.WellsList(i).Z
                    Exit For
                End If
            Next
            '' Очищаем контейнер
            ImageItems.Clear()

            ' ImageItems is rebuilt from scratch on every redraw. It holds the shared records
            ' whose ItemID equals this column's ItemID, in list order, so edits to those records
            ' appear on the next redraw.
            For i2 = 0 To My.Application.ImageData_Item.Count - 1
                ''Двигаемся по контейнеру комментариев и отбираем те, у которых ID равен требуемому
                If My.Application.ImageData_Item.Item(i2).ItemID = ItemID Then
                    ImageItems.Add(My.Application.ImageData_Item.Item(i2))
                End If
            Next
            ''Общая логика работы метода: Удаляем все шкалы, затем задаем им свойства и добавляем
            ''Задаем свойства рамки области отображения
            ''За рамку считаем сам UserControl
            ''Проверяем, если в лог-плоте, то создаем (если его нет) и настраиваем легенду

            If IsInLogPlot = True AndAlso IsNothing(AttachedLegend) = True Then
                ' The legend is built only when none is attached yet. Its text, including the
                ' image count, reflects the items found during this first log-plot redraw, and
                ' later redraws skip this block and do not refresh it.
                Dim NewLegend As c_Plotter_Legend
                Dim AttachedFlowDocument As FlowDocument
                Dim AttachedParagraph As Paragraph
                NewLegend = New c_Plotter_Legend

                NewLegend.Width = Me.Width
                ' Only the legend's text box carries the header; its plot and list areas are
                ' hidden.
                NewLegend.MyPlot.Visibility = Windows.Visibility.Hidden
                NewLegend.MyList.Visibility = Windows.Visibility.Hidden

                ''Для отрисовки текстового заголовка используем свойство Document текстового бокса
                AttachedFlowDocument = New FlowDocument
                AttachedParagraph = New Paragraph
                AttachedParagraph.FontSize = 14
                AttachedParagraph.Padding = New Thickness(0)
                AttachedParagraph.Margin = New Thickness(0)
                AttachedParagraph.FontWeight = FontWeights.ExtraBold
                AttachedParagraph.Foreground = New SolidColorBrush(Colors.SteelBlue)
                AttachedParagraph.Inlines.Add("Image Data")
                AttachedFlowDocument.Blocks.Add(AttachedParagraph)
                AttachedParagraph = New Paragraph
                AttachedParagraph.FontSize = 10
                AttachedParagraph.Padding = New Thickness(0)
                AttachedParagraph.Margin = New Thickness(0)
                AttachedParagraph.FontWeight = FontWeights.Normal
                AttachedParagraph.Foreground = New SolidColorBrush(Colors.Black)
                ' The singular form is used only for exactly one image, so zero images reads "0
                ' images".
                If ImageItems.Count = 1 Then
                    AttachedParagraph.Inlines.Add((CType(ImageItems.Count, String) + " image"))
                Else
                    AttachedParagraph.Inlines.Add((CType(ImageItems.Count, String) + " images"))
                End If

                AttachedFlowDocument.Blocks.Add(AttachedParagraph)
                NewLegend.MyText.Document = AttachedFlowDocument

                ' The parent must be a Grid. Another parent type makes DirectCast throw, and no
                ' parent leaves AttachedGrid as Nothing so Children.Add throws. Both cases land in
                ' the Catch below.
                Dim AttachedGrid = DirectCast(Me.Parent, Grid)
                ' The legend copies this column's left, top and right margins with a zero bottom
                ' margin and is put into the same grid column.
                NewLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                AttachedGrid.Children.Add(NewLegend)
                Grid.SetColumn(NewLegend, Grid.GetColumn(Me))
                AttachedLegend = NewLegend
            End If

            ' Border settings are reapplied from the fields on each redraw, which is how
            ' BorderColor_Click and BorderWidth_Click take effect.
            Me.BorderThickness = New Thickness(PlotBorderThickness)
            Me.BorderBrush = New SolidColorBrush(PlotBorderColor)
            ' Previously drawn images are removed so repeated redraws do not stack duplicate
            ' copies.
            myCanvas.Children.Clear()

            If IsVisibleDepthAxis = True Then
                myDepthPlot.Visibility = Windows.Visibility.Visible
                myDepthPlot.Width = DepthAxisWidth
                ' The axis maximum changes only when PlotMaxDepth is positive; the default -1
                ' leaves the axis's current maximum in place.
                If PlotMaxDepth > 0 Then myDepthAxis.Maximum = CType(PlotMaxDepth, Double)
                myDepthAxis.AbsoluteMinimum = 0
                ' With StartPosition 1 and EndPosition 0 the vertical axis is reversed, putting
                ' depth 0 at the top with depth growing downward. This matches the canvas layout
                ' below, where the top offset grows with depth.
                myDepthAxis.EndPosition = 0
                myDepthAxis.StartPosition = 1

                ' Pan and zoom are disabled because the image positions are computed from
                ' PlotMaxDepth, not from the axis, and a moved axis range would no longer line up
                ' with them.
                myDepthAxis.IsPanEnabled = False
                myDepthAxis.IsZoomEnabled = False
                myDepthAxis.IsAxisVisible = IsVisibleDepthAxis
                myDepthAxis.Position = OxyPlot.Axes.AxisPosition.Left
            Else
                ' Hidden rather than Collapsed, so the plot keeps its layout slot.
                myDepthPlot.Visibility = Windows.Visibility.Hidden
            End If

            ''Задаем свойства оси альтитуды. Для этого в самом первом цикле получаем значение альтитуды
            '' скважины
            If IsVisibleAltitudeAxis = True Then
                myAltitudePlot.Visibility = Windows.Visibility.Visible
                myAltitudePlot.Width = AltitudeAxisWidth
                ' Pan and zoom are off for the same reason as on the depth axis.
                myAltAxis.IsPanEnabled = False
                myAltAxis.IsZoomEnabled = False
                myAltAxis.IsAxisVisible = IsVisibleAltitudeAxis
                myAltAxis.Position = OxyPlot.Axes.AxisPosition.Left
                myAltAxis.PositionTier = 1
                ' The altitude scale spans the same vertical range as the depth axis and reads
                ' myDepthAxis.Maximum even while the depth axis is hidden. With a well Z of 150
                ' and a depth maximum of 1000, it runs from 150 down to -850.
                myAltAxis.Maximum = AltitudeStart
                myAltAxis.Minimum = AltitudeStart - myDepthAxis.Maximum
                myAltAxis.AxislineColor = Colors.Black
                myAltAxis.AxislineStyle = OxyPlot.LineStyle.Solid
            Else
                myAltitudePlot.Visibility = Windows.Visibility.Hidden
            End If
            ''В контейнере содержатся все изображения, относящиеся к требуемой колонке
            ''Добавляем их в виде изображений

            ''Сперва обновляем ось отображения и саму область
            myDepthPlot.RefreshPlot(True)
            ' Both plots are refreshed with a data update so the axis settings above are drawn.
            myAltitudePlot.RefreshPlot(True)

            ''Задаем ширину и высоту изображения зависимости от ширины элемента
            Dim MyImageWidth As Decimal = (myCanvas.ActualWidth)
            ' Sizes come from the canvas's last layout pass. A canvas that has not been laid out
            ' yet yields zero, which gives images zero size and offset.
            Dim MyImageHeight As Decimal = (myCanvas.ActualHeight)
            For i = 0 To ImageItems.Count - 1
                ' An item is skipped when either DepthTo or DepthIn exceeds PlotMaxDepth. While
                ' PlotMaxDepth is still at its default -1, any item with a DepthTo or DepthIn of 0
                ' or more is skipped, so nothing is drawn until a positive maximum is set.
                If ImageItems.Item(i).DepthTo > PlotMaxDepth Or ImageItems.Item(i).DepthIn > PlotMaxDepth Then
                    Continue For
                End If
                ''Если задана глубина точки, то изображение выводим, как точку
                If (ImageItems.Item(i).DepthIn > 0) Then
                    ' A positive DepthIn selects this branch, which draws the item as a square
                    ' centred on that single depth.
                    Dim myImg As New ImageExt
                    ' A missing file still produces an empty bordered frame at its position.
                    ' FileName must be an absolute path: a relative one makes the Uri constructor
                    ' throw, which aborts the rest of the redraw.
                    If IO.File.Exists(ImageItems.Item(i).FileName) = True Then
                        Dim ImageSource As New System.Windows.Media.Imaging.BitmapImage
                        ' BitmapImage properties such as UriSource must be set between BeginInit
                        ' and EndInit.
                        ImageSource.BeginInit()
                        ImageSource.UriSource = New Uri(ImageItems.Item(i).FileName, UriKind.Absolute)
                        ImageSource.EndInit()
                        myImg.img.Source = ImageSource
                    End If
                    myImg.BorderThickness = New Thickness(1)
                    myImg.BorderBrush = New SolidColorBrush(Colors.Gray)


                    ''Проверяем, используются ли унифицированные настройки границ изображений
                    If UseUnifiedProperties = False Then
                        ' Each record's own alignment and stretch are used unless unified mode
                        ' substitutes SampleImage's values.
                        myImg.img.HorizontalAlignment = ImageItems.Item(i).HorizontalAlignment
                        myImg.img.VerticalAlignment = ImageItems.Item(i).VerticalAlignment
                        myImg.img.Stretch = ImageItems.Item(i).Stretch
                    Else
                        myImg.img.HorizontalAlignment = SampleImage.HorizontalAlignment
                        myImg.img.VerticalAlignment = SampleImage.VerticalAlignment
                        myImg.img.Stretch = SampleImage.Stretch
                    End If
                    ''Задаем  параметры размещения изображения
                    myImg.Width = CType(MyImageWidth, Double)
                    ' Height is also taken from the canvas width, making the frame a square as
                    ' wide as the column.
                    myImg.Height = CType(MyImageWidth, Double)

                    ''Добавляем изображение на рисовальную поверхность
                    myCanvas.Children.Add(myImg)
                    ' The top is the depth's fraction of PlotMaxDepth scaled to canvas height,
                    ' minus half the frame size so the square is centred on the depth. For
                    ' example, DepthIn 250 with maximum 1000, canvas height 800 and width 100
                    ' gives 200 - 50 = 150.
                    Canvas.SetTop(myImg, (CType(((ImageItems.Item(i).DepthIn / PlotMaxDepth) * MyImageHeight), Double)) - (myImg.Width / 2))
                Else
                    ' Interval branch, taken whenever DepthIn is 0 or negative; it spans DepthFrom
                    ' to DepthTo.
                    Dim myImg As New ImageExt
                    If IO.File.Exists(ImageItems.Item(i).FileName) = True Then
                        Dim ImageSource As New System.Windows.Media.Imaging.BitmapImage
                        ImageSource.BeginInit()
                        ImageSource.UriSource = New Uri(ImageItems.Item(i).FileName, UriKind.Absolute)
                        ImageSource.EndInit()
                        myImg.img.Source = ImageSource
                    End If
                    myImg.BorderThickness = New Thickness(1)
                    myImg.BorderBrush = New SolidColorBrush(Colors.Gray)

                    ''Проверяем, используются ли унифицированные настройки границ изображений
                    If UseUnifiedProperties = False Then
                        myImg.img.HorizontalAlignment = ImageItems.Item(i).HorizontalAlignment
                        myImg.img.VerticalAlignment = ImageItems.Item(i).VerticalAlignment
                        myImg.img.Stretch = ImageItems.Item(i).Stretch
                    Else
                        myImg.img.HorizontalAlignment = SampleImage.HorizontalAlignment
                        myImg.img.VerticalAlignment = SampleImage.VerticalAlignment
                        myImg.img.Stretch = SampleImage.Stretch
                    End If

                    ''Задаем  параметры размещения изображения
                    myImg.Width = CType(MyImageWidth, Double)
                    ' Only the inner image's height is set here, to the interval's share of canvas
                    ' height; the outer frame's Height is not set. For example, DepthFrom 100 to
                    ' DepthTo 300 with maximum 1000 and canvas height 800 gives 160.
                    myImg.img.Height = CType(((ImageItems.Item(i).DepthTo - ImageItems.Item(i).DepthFrom) / PlotMaxDepth) * MyImageHeight, Double)
                    ''Добавляем изображение на рисовальную поверхность
                    myCanvas.Children.Add(myImg)
                    ' The top edge sits at DepthFrom's share of canvas height, so 100 of 1000 over
                    ' 800 gives 80.
                    Canvas.SetTop(myImg, (CType(((ImageItems.Item(i).DepthFrom / PlotMaxDepth) * MyImageHeight), Double)))
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#Region "Context menu"
    ''' <summary>
    ''' Only when the dialog is applied do this column and its legend receive the chosen colour,
    ''' each as its own brush. The background is not stored in a field, so RedrawScheme neither
    ''' needs nor overwrites it.
    ''' </summary>
    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myWinColor As New WinColor
            myWinColor.ShowDialog()
            If (myWinColor.IsApply) Then
                Me.Background = New SolidColorBrush(myWinColor.myColorCanvas.SelectedColor)
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = New SolidColorBrush(myWinColor.myColorCanvas.SelectedColor)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Backgound_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim LinearBackgroundChange As New WinLinearBackground
            LinearBackgroundChange.ShowDialog()
            If LinearBackgroundChange.IsApply Then
                ' The same gradient brush instance from the dialog is assigned to both this column
                ' and the legend.
                Me.Background = LinearBackgroundChange.myGradient.Background
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = LinearBackgroundChange.myGradient.Background
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim RadialBackgroundChange As New WinRadialBackgroundDialog
            RadialBackgroundChange.ShowDialog()
            If RadialBackgroundChange.IsApply Then
                ' As with the linear gradient, one radial brush instance is shared by the column
                ' and the legend.
                Me.Background = RadialBackgroundChange.myGradient.Background
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = RadialBackgroundChange.myGradient.Background
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myWinColor As New WinColor
            ' The dialog is seeded with the current border colour. The result goes into
            ' PlotBorderColor because RedrawScheme rebuilds the column's border from it, while the
            ' legend, which RedrawScheme does not restyle, gets its brush directly.
            myWinColor.myColorCanvas.SelectedColor = PlotBorderColor
            myWinColor.ShowDialog()
            If (myWinColor.IsApply) Then
                PlotBorderColor = myWinColor.myColorCanvas.SelectedColor
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.BorderBrush = New SolidColorBrush(myWinColor.myColorCanvas.SelectedColor)
                End If
                ''Перерисовываем график
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SchemeMargin_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim NewMargin As Decimal = Me.Margin.Left
            ' A cancelled InputBox returns an empty string. Unreadable or cancelled input fails to
            ' parse and changes nothing. The same holds for the border width, interval and axis
            ' width prompts.
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", Me.Margin.Left), NewMargin) Then Exit Sub
            ' Only a non-negative value that differs from the current left margin is applied. It
            ' becomes a uniform margin on all four sides, replacing any unequal margins.
            If NewMargin >= 0 And NewMargin <> CType(Me.Margin.Left, Decimal) Then

                Me.Margin = New Thickness(NewMargin)
                If Not IsNothing(AttachedLegend) Then
                    ' The legend copies the new margin but keeps a zero bottom, as when it was
                    ' created.
                    AttachedLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                End If
                ''Перерисовываем график
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim NewMargin As Decimal = CType(PlotBorderThickness, Decimal)
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", PlotBorderThickness), NewMargin) Then Exit Sub
            ' The decimal goes into the Integer field through an implicit conversion that rounds
            ' to the nearest integer, with ties to even, so 2.5 becomes 2; the legend receives the
            ' value as a Double.
            If NewMargin >= 0 And NewMargin <> CType(PlotBorderThickness, Decimal) Then
                PlotBorderThickness = NewMargin
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.BorderThickness = New Thickness(CType(NewMargin, Double))
                End If
                ''Перерисовываем график
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The four visibility handlers only flip the flag that RedrawScheme reads, then redraw.
    ''' </summary>
    Private Sub DepthAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleDepthAxis = True
        ''Перерисовываем график
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleDepthAxis = False
        ''Перерисовываем график
        RedrawScheme()

    End Sub

    Private Sub AltitudeAxis_IsVisible_True_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleAltitudeAxis = True
        ''Перерисовываем график
        RedrawScheme()
    End Sub

    Private Sub AltitudeAxis_IsVisible_False_Click(sender As Object, e As RoutedEventArgs)
        IsVisibleAltitudeAxis = False
        ''Перерисовываем график
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim NewValue As Decimal = CType(myDepthAxis.IntervalLength, Decimal)
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", myDepthAxis.IntervalLength), NewValue) Then Exit Sub
            ' Zero passes this check. IntervalLength is set on the OxyPlot axis itself rather than
            ' in a field, and RedrawScheme never resets it, so it survives later redraws.
            If NewValue >= 0 And NewValue <> CType(myDepthAxis.IntervalLength, Decimal) Then
                myDepthAxis.IntervalLength = NewValue
                ''Перерисовываем график
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub DepttAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim NewValue As Decimal = DepthAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", DepthAxisWidth), NewValue) Then Exit Sub
            ' The width is stored in DepthAxisWidth, and RedrawScheme applies it to the depth plot
            ' only while that axis is visible.
            If NewValue >= 0 And NewValue <> DepthAxisWidth Then
                DepthAxisWidth = NewValue
                ''Перерисовываем график
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim NewValue As Decimal = CType(myAltAxis.IntervalLength, Decimal)
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", myAltAxis.IntervalLength), NewValue) Then Exit Sub
            ' The altitude axis interval follows the same rules as the depth axis interval: any
            ' non-negative value that differs is set directly on the axis.
            If NewValue >= 0 And NewValue <> CType(myAltAxis.IntervalLength, Decimal) Then
                myAltAxis.IntervalLength = NewValue
                ''Перерисовываем график
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim NewValue As Decimal = AltitudeAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", AltitudeAxisWidth), NewValue) Then Exit Sub
            ' Stored in AltitudeAxisWidth and applied by RedrawScheme only while the altitude axis
            ' is visible.
            If NewValue >= 0 And NewValue <> AltitudeAxisWidth Then
                AltitudeAxisWidth = NewValue
                ''Перерисовываем график
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetColumn_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The column can be moved only while it sits directly in the Grid named
            ' Plot_Body_Grid. Any other parent, or none, only shows the info message.
            Dim MyParent = TryCast(Me.Parent, Grid)
            If Not IsNothing(MyParent) Then
                If MyParent.Name = "Plot_Body_Grid" Then
                    Dim ChangeColumnForm As New WinSetColumn
                    Dim myItemsList As New List(Of Integer)
                    ' A grid without column definitions shows no dialog.
                    If MyParent.ColumnDefinitions.Count > 0 Then
                        ' The dialog lists 1-based column numbers while SelectedIndex stays
                        ' 0-based, so the index equals the grid column. With three columns the
                        ' list reads 1, 2, 3, and picking "2" is index 1, grid column 1.
                        For i = 0 To MyParent.ColumnDefinitions.Count - 1
                            myItemsList.Add(i + 1)
                        Next
                        ChangeColumnForm.cb_Column.ItemsSource = myItemsList
                        ChangeColumnForm.cb_Column.SelectedIndex = Grid.GetColumn(Me)
                        ChangeColumnForm.ShowDialog()
                        If ChangeColumnForm.IsApply Then
                            Grid.SetColumn(Me, ChangeColumnForm.cb_Column.SelectedIndex)
                            ''Если прикреплена легенда, то перетаскиваем ее тоже
                            If Not IsNothing(AttachedLegend) Then
                                ' The legend is moved with the column so the header stays in the
                                ' same grid column.
                                Grid.SetColumn(AttachedLegend, ChangeColumnForm.cb_Column.SelectedIndex)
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
        Dim ColWidth As Decimal
        ''Если задана пустая строка, то устанавливаем автоматическую ширину
        Try
            ColWidth = CType(Me.ActualWidth, Decimal)
            ' The prompt is pre-filled with the current rendered width. Cancelling returns an
            ' empty string and changes nothing.
            Dim myResult As String = InputBox("Type the width value.", "Width", Me.ActualWidth)
            If myResult <> "" Then
                ' Text that fails to parse makes TryParse set ColWidth to 0. Like an entered 0 or
                ' negative number, it then falls to the Else branch, which switches the column and
                ' its legend to automatic width (NaN).
                Decimal.TryParse(myResult, ColWidth)
                If ColWidth > 0 Then
                    Me.Width = CType(ColWidth, Double)
                    ''Если прикреплена легенда, то изменяем и ее тоже
                    If Not IsNothing(AttachedLegend) Then
                        AttachedLegend.Width = CType(ColWidth, Double)
                    End If
                    RedrawScheme()
                Else
                    Me.Width = Double.NaN
                    ''Если прикреплена легенда, то изменяем и ее тоже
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

    Private Sub EditImage_Click(sender As Object, e As RoutedEventArgs)
        ''Выставляем значения по умолчанию
        Try
            Dim myForm As New WinEditImageExt
            ' These three Select blocks map SampleImage's current values to dialog list positions,
            ' and the same index order is used when reading the choices back. Both tables must
            ' therefore match the dialog's item order. Stretch.UniformToFill has no position, so
            ' for it the stretch list keeps its initial selection.
            Select Case SampleImage.HorizontalAlignment
                Case HorizontalAlignment.Left
                    myForm.cb_HorizontalAlignment.SelectedIndex = 0
                Case HorizontalAlignment.Center
                    myForm.cb_HorizontalAlignment.SelectedIndex = 1
                Case HorizontalAlignment.Right
                    myForm.cb_HorizontalAlignment.SelectedIndex = 2
                Case HorizontalAlignment.Stretch
                    myForm.cb_HorizontalAlignment.SelectedIndex = 3
            End Select
            Select Case SampleImage.VerticalAlignment
                Case VerticalAlignment.Top
                    myForm.cb_VerticalAlignment.SelectedIndex = 0
                Case VerticalAlignment.Center
                    myForm.cb_VerticalAlignment.SelectedIndex = 1
                Case VerticalAlignment.Bottom
                    myForm.cb_VerticalAlignment.SelectedIndex = 2
                Case VerticalAlignment.Stretch
                    myForm.cb_VerticalAlignment.SelectedIndex = 3
            End Select
            Select Case SampleImage.Stretch
                Case Media.Stretch.None
                    myForm.cb_Stretch.SelectedIndex = 0
                Case Media.Stretch.Fill
                    myForm.cb_Stretch.SelectedIndex = 1
                Case Media.Stretch.Uniform
                    myForm.cb_Stretch.SelectedIndex = 2
            End Select
            ''Выводим окно
            myForm.ShowDialog()
            ''Проверяем состояние
            If myForm.isApply = True Then
                ' Applying updates only SampleImage. The drawn images change only while
                ' UseUnifiedProperties is True, and an index outside the listed cases leaves that
                ' property unchanged.
                Select Case myForm.cb_HorizontalAlignment.SelectedIndex
                    Case 0
                        SampleImage.HorizontalAlignment = HorizontalAlignment.Left
                    Case 1
                        SampleImage.HorizontalAlignment = HorizontalAlignment.Center
                    Case 2
                        SampleImage.HorizontalAlignment = HorizontalAlignment.Right
                    Case 3
                        SampleImage.HorizontalAlignment = HorizontalAlignment.Stretch
                End Select
                Select Case myForm.cb_VerticalAlignment.SelectedIndex
                    Case 0
                        SampleImage.VerticalAlignment = VerticalAlignment.Top
                    Case 1
                        SampleImage.VerticalAlignment = VerticalAlignment.Center
                    Case 2
                        SampleImage.VerticalAlignment = VerticalAlignment.Bottom
                    Case 3
                        SampleImage.VerticalAlignment = VerticalAlignment.Stretch
                End Select
                Select Case myForm.cb_Stretch.SelectedIndex
                    Case 0
                        SampleImage.Stretch = Media.Stretch.None
                    Case 1
                        SampleImage.Stretch = Media.Stretch.Fill
                    Case 2
                        SampleImage.Stretch = Media.Stretch.Uniform
                End Select
                ''Перерисовываем график
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Switches drawing to SampleImage's alignment and stretch for every image; the handler below
    ''' switches back to each record's own values.
    ''' </summary>
    Private Sub useUnifiedPropTrue_Click(sender As Object, e As RoutedEventArgs)
        UseUnifiedProperties = True
        ''Перерисовываем график
        RedrawScheme()
    End Sub

    Private Sub useUnifiedPropFalse_Click(sender As Object, e As RoutedEventArgs)
        UseUnifiedProperties = False
        RedrawScheme()
    End Sub

#End Region

End Class
