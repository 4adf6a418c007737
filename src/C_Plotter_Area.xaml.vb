' Drives one plot page: a paper border sized from centimetres and DPI, a header, a footer, and a
' body grid whose columns hold scheme controls of several types. Each add method shows a modal
' dialog, finds the chosen record by ID in an application-wide list, builds the control, places it
' in row 1 of the chosen column of Plot_Body_Grid, and redraws it around a forced Arrange. The
' formatting methods walk Plot_Body_Grid.Children once per scheme type, cast with TryCast, set a
' value on the control and on its AttachedLegend, and usually call RedrawScheme. MaxDepth is the
' shared state: new schemes copy it, and Plot_SetMaximalDepth changes it and pushes it to existing
' schemes. Most actions catch exceptions and show them in a message box instead of passing them
' on.
Imports System.Windows.Markup
Imports OxyPlot.Series
Imports myPrintLib
Imports System.Windows.Media.Effects
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Class containing methods for dealing with Plotter model of WellPlotter software..
''' </summary>
Partial Public Class c_Plotter_Area
    ''' <summary>
    ''' Max depth of all data on this plot, need for common scale.
    ''' </summary>
    Public MaxDepth As Decimal
    ''' <summary>
    ''' Paper width. Plot_ResizePaper divides it by 2.54 and multiplies by PlotDPI, so it is read as
    ''' centimetres. Changing it has no visible effect until that method runs again.
    ''' </summary>
    Public PlotWidth As Decimal
    ''' <summary>
    ''' Paper height. Plot_ResizePaper converts it to the pixel height of Plot_Paper in the same way
    ''' as PlotWidth.
    ''' </summary>
    Public PlotHeight As Decimal
    ''' <summary>
    ''' Dots per inch for the centimetre-to-pixel conversion. The paper's pixel size grows in direct
    ''' proportion to it, so doubling it doubles both dimensions of Plot_Paper.
    ''' </summary>
    Public PlotDPI As Decimal


    Private Sub c_Plotter_Area_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

    End Sub


    ''' <summary>
    ''' Resize paper if any setting was changed.
    ''' </summary>
    Public Sub Plot_ResizePaper()
        ' Dividing by 2.54 turns centimetres into inches, and multiplying by PlotDPI turns inches
        ' into pixels. Example: a width of 21 at 96 DPI gives 21 / 2.54 ≈ 8.268 inches, times 96 ≈
        ' 793.7 pixels. A zero size or zero DPI collapses the paper to nothing in that direction.
        Plot_Paper.Width = (CDec(PlotWidth) / 2.54) * PlotDPI
        Plot_Paper.Height = (CDec(PlotHeight) / 2.54) * PlotDPI
    End Sub

    ''' <summary>
    ''' Clear header content of the plot.
    ''' </summary>
    Public Sub Plot_Header_ClearContent()
        ' Clears both the grid children and the rich text box, so header layout and typed text go
        ' together. The Plot_HeaderContent control itself stays on the page.
        Plot_HeaderContent.myGrid.Children.Clear()
        Plot_HeaderContent.myRichTextBox.Clear()
    End Sub


    ''' <summary>
    ''' Clear footer content of the plot.
    ''' </summary>
    Public Sub Plot_Footer_ClearContent()
        ' Performs the same two-step clear as the header, applied to Plot_FooterContent.
        Plot_FooterContent.myGrid.Children.Clear()
        Plot_FooterContent.myRichTextBox.Clear()
    End Sub


    ''' <summary>
    ''' Add columns to the body plot content.
    ''' </summary>
    Public Sub Plot_Body_AddColumns()
        ' Asks for a column count and rebuilds the body grid's columns from scratch. The dialog
        ' starts with the current count, so applying it unchanged recreates the same number of
        ' columns but resets any custom column widths.
        Try

            Dim myDialog As WinBodyColumnDefinition
            Dim myColumn As ColumnDefinition

            myDialog = New WinBodyColumnDefinition
            ' Pre-fills the dialog with the existing number of columns, so the user edits a count
            ' rather than starting from the dialog's own default.
            myDialog.up_ColumnNumber.Value = Plot_Body_Grid.ColumnDefinitions.Count

            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                ' Clearing and recreating gives every column the WPF default width of one star, so
                ' the columns share the width equally. Children already in the grid keep their
                ' Grid.Column value. WPF puts a child whose column index is past the new count
                ' into the last column. For example, shrinking from 4 columns to 2 stacks the
                ' elements of indexes 2 and 3 into index 1.
                Plot_Body_Grid.ColumnDefinitions.Clear()
                ' The loop runs Value times: 5 gives i = 0 to 4 and five columns. A value of 0
                ' runs no iteration and leaves the grid without definitions, which WPF treats as a
                ' single column covering the whole grid.
                For i = 0 To myDialog.up_ColumnNumber.Value - 1 Step 1
                    myColumn = New ColumnDefinition
                    Plot_Body_Grid.ColumnDefinitions.Add(myColumn)
                Next

            End If

        Catch ex As Exception
            ' Any exception from the dialog or the grid update is shown to the user here. It is
            ' not passed on, so callers cannot tell that the operation failed.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Zoom-in or Zoom-out plot content.
    ''' </summary>
    Private Sub ZoomControl_MouseWheel(sender As System.Object, e As System.Windows.Input.MouseWheelEventArgs)
        ' Each wheel notch changes the zoom by 10 percent of its current value, so steps grow with
        ' the zoom level. Zooming in goes 1 → 1.1 → 1.21, and zooming out goes 1 → 0.9 → 0.81. Out
        ' then in does not return to the start: 1 → 0.9 → 0.99.
        Try
            If e.Delta > 0 Then
                ' The step is applied only if the result stays at or below 200. Otherwise the zoom
                ' is left as it is rather than clamped, so from 190 (next value 209) it stays at
                ' 190.
                If myZoom.Zoom + myZoom.Zoom * 0.1 <= 200 Then
                    myZoom.Zoom = myZoom.Zoom + myZoom.Zoom * 0.1
                End If
            ElseIf myZoom.Zoom - myZoom.Zoom * 0.1 >= 0.05 Then
                myZoom.Zoom = myZoom.Zoom - myZoom.Zoom * 0.1
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Set maximal depth for all charts on the plot.
    ''' </summary>
    Public Sub Plot_SetMaximalDepth()
        ' Prompts for a new common depth, stores it in MaxDepth, and pushes it to the schemes
        ' already in the body so all columns share one vertical scale. Schemes added later copy
        ' MaxDepth when they are created, so they pick up the same value.
        Try
            Dim myAnswer As String = ""
            ' myWidth holds the parsed depth here, not a width. Its ActualWidth starting value is
            ' always replaced by TryParse below.
            Dim myWidth As Decimal = ActualWidth

            ' Offers the current MaxDepth as the default answer. InputBox returns an empty string
            ' when the user cancels, and the next check treats that as no change.
            myAnswer = InputBox("Type max depth value for this plot.", "Max Depth", MaxDepth)
            If myAnswer <> "" Then
                ' TryParse writes zero into myWidth when the text is not a number, so input such
                ' as letters gives 0. The positive check then rejects it and leaves MaxDepth
                ' unchanged. Parsing follows the current culture, so the accepted decimal
                ' separator depends on system settings.
                Decimal.TryParse(myAnswer, myWidth)
                ' Zero and negative depths are refused without a message. Only a strictly positive
                ' value reaches MaxDepth and the schemes.
                If myWidth > 0 Then
                    MaxDepth = myWidth
                    ' Each scheme type gets its own pass over the children, matched with TryCast
                    ' so elements of other types are skipped. The depth is assigned before
                    ' RedrawScheme so the redraw can use it. No pass here visits
                    ' c_Plotter_CustomText children.
                    For Each myO As Object In Plot_Body_Grid.Children
                        Dim myGeologicalScheme = TryCast(myO, c_Plotter_GeologicalScheme)
                        If IsNothing(myGeologicalScheme) = False Then
                            myGeologicalScheme.PlotMaxDepth = myWidth
                            myGeologicalScheme.RedrawScheme()

                        End If
                    Next
                    For Each myO As Object In Plot_Body_Grid.Children
                        Dim myHeatMap = TryCast(myO, c_Plotter_HeatMap)
                        If IsNothing(myHeatMap) = False Then
                            myHeatMap.PlotMaxDepth = myWidth
                            myHeatMap.RedrawScheme()

                        End If
                    Next

                    For Each myO As Object In Plot_Body_Grid.Children
                        Dim myImages = TryCast(myO, c_Plotter_Images)
                        If IsNothing(myImages) = False Then
                            myImages.PlotMaxDepth = myWidth
                            myImages.RedrawScheme()
                        End If
                    Next

                    ' Numeric plots also refresh their legend axis after redrawing, unlike the
                    ' other types in this method.
                    For Each myO As Object In Plot_Body_Grid.Children
                        Dim myNumericPlot = TryCast(myO, c_Plotter_NumericPlot)
                        If IsNothing(myNumericPlot) = False Then
                            myNumericPlot.PlotMaxDepth = myWidth
                            myNumericPlot.RedrawScheme()
                            myNumericPlot.RefreshLegendAxis()
                        End If
                    Next

                    For Each myO As Object In Plot_Body_Grid.Children
                        Dim myTectonicScheme = TryCast(myO, c_Plotter_TectonicScheme)
                        If IsNothing(myTectonicScheme) = False Then
                            myTectonicScheme.PlotMaxDepth = myWidth
                            myTectonicScheme.RedrawScheme()

                        End If
                    Next

                    For Each myO As Object In Plot_Body_Grid.Children
                        Dim myTechnicalScheme = TryCast(myO, c_Plotter_TechnicalScheme)
                        If IsNothing(myTechnicalScheme) = False Then
                            myTechnicalScheme.PlotMaxDepth = myWidth
                            myTechnicalScheme.RedrawScheme()

                        End If
                    Next

                    For Each myO As Object In Plot_Body_Grid.Children
                        Dim myText = TryCast(myO, c_Plotter_Text)
                        If IsNothing(myText) = False Then
                            myText.PlotMaxDepth = myWidth
                            myText.RedrawScheme()

                        End If
                    Next

                    For Each myO As Object In Plot_Body_Grid.Children
                        Dim myTimeSeries = TryCast(myO, c_Plotter_TimeSeries)
                        If IsNothing(myTimeSeries) = False Then
                            myTimeSeries.PlotMaxDepth = myWidth
                            myTimeSeries.RedrawScheme()

                        End If
                    Next

                End If
            End If

        Catch ex As Exception
            ' The passes run one after another, so an exception in one pass leaves the earlier
            ' types updated and the later types on the old depth. MaxDepth itself has already
            ' changed by then.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Add technical scheme to the plot body grid.
    ''' </summary>
    Public Sub Plotter_Add_TechnicalScheme()
        ' Adds a technical scheme for one chosen record. Columns are offered as 1-based numbers,
        ' but the 0-based selected index becomes the Grid column, so picking "1" places the scheme
        ' in column 0.
        Try

            Dim myDialog As Win_Plotter_Add_TechnicalScheme
            Dim myColumnNumbers As List(Of Integer)
            Dim myScheme As myDataClass.KeyValueString

            myDialog = New Win_Plotter_Add_TechnicalScheme
            myColumnNumbers = New List(Of Integer)

            ' Three body columns give the list {1, 2, 3}. With no column definitions the list is
            ' empty and the dialog has no column to offer.
            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumnNumbers.Add(i)
            Next
            myDialog.cb_Column.ItemsSource = myColumnNumbers
            ' Preselecting index 0 makes the first column the default choice.
            myDialog.cb_Column.SelectedIndex = 0


            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                ' The selection is only a key-value pair; the full record is found below by
                ' matching its ID. If nothing is selected and the list below is not empty, reading
                ' myScheme.ID raises an exception that the Catch reports.
                myScheme = myDialog.cb_WellItem.SelectedItem

                ' Searches the list by ID from the start. Exit For keeps only the first match, so
                ' later entries with the same ID are ignored. An ID with no match adds nothing and
                ' shows no message.
                For i = 0 To My.MyWpfExtension.Application.TechnicalScheme_List.Count - 1 Step 1
                    If My.MyWpfExtension.Application.TechnicalScheme_List(i).ID = myScheme.ID Then
                        Dim myPlotterGeologicalScheme As c_Plotter_TechnicalScheme
                        myPlotterGeologicalScheme = New c_Plotter_TechnicalScheme
                        ' Configures the control completely before it joins the grid: log-plot
                        ' mode, a starting width of 200, the shared MaxDepth, and the data source.
                        myPlotterGeologicalScheme.IsInLogPlot = True

                        myPlotterGeologicalScheme.Width = 200

                        myPlotterGeologicalScheme.PlotMaxDepth = MaxDepth
                        ' Unlike the other scheme types, the technical scheme receives the whole
                        ' record through well, as well as its WellID, instead of an ItemID.
                        myPlotterGeologicalScheme.well = My.MyWpfExtension.Application.TechnicalScheme_List(i)
                        myPlotterGeologicalScheme.WellID = My.MyWpfExtension.Application.TechnicalScheme_List(i).WellID

                        ' IsChecked is a nullable Boolean. An indeterminate (Nothing) state does
                        ' not equal True, so it hides the axis just like an unchecked box.
                        If myDialog.IsDepthAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = False
                        End If
                        If myDialog.IsAltitudeAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = False
                        End If


                        ' Sets both axis widths to 40 whatever the visibility choices above are.
                        myPlotterGeologicalScheme.DepthAxisWidth = 40
                        myPlotterGeologicalScheme.AltitudeAxisWidth = 40
                        Plot_Body_Grid.Children.Add(myPlotterGeologicalScheme)

                        ' Places the scheme in row 1 of the body grid and in the chosen column.
                        ' The add methods do not check whether that cell already holds an element,
                        ' so several elements can share one cell.
                        Grid.SetRow(myPlotterGeologicalScheme, 1)
                        Grid.SetColumn(myPlotterGeologicalScheme, myDialog.cb_Column.SelectedIndex)
                        ' Redraws, arranges at DesiredSize, then redraws again. This way the
                        ' second redraw runs after the element has an arranged size instead of
                        ' waiting for the grid's next layout pass.
                        myPlotterGeologicalScheme.RedrawScheme()
                        myPlotterGeologicalScheme.Arrange(New Rect(myPlotterGeologicalScheme.DesiredSize))
                        myPlotterGeologicalScheme.RedrawScheme()
                        Exit For

                    End If
                Next

            End If

        Catch ex As Exception
            ' Errors from the dialog, the lookup or the new control end the add without leaving a
            ' partly configured scheme outside the grid, unless the failure happened after
            ' Children.Add.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as Plotter_Add_TechnicalScheme, with three differences: the record
    ''' comes from GeologicalSchemes_List, the starting width is 250 instead of 200, and the
    ''' record's ID goes into ItemID instead of the record itself.
    ''' </summary>
    Public Sub Plotter_Add_GeologicalScheme()
        Try

            Dim myDialog As Win_Plotter_Add_GeologicalScheme
            Dim myColumnNumbers As List(Of Integer)
            Dim myScheme As myDataClass.KeyValueString

            myDialog = New Win_Plotter_Add_GeologicalScheme
            myColumnNumbers = New List(Of Integer)

            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumnNumbers.Add(i)
            Next
            myDialog.cb_Column.ItemsSource = myColumnNumbers
            myDialog.cb_Column.SelectedIndex = 0


            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                ' As with the other single-item add methods, an empty selection fails on the ID
                ' comparison below and is reported by the Catch.
                myScheme = myDialog.cb_WellItem.SelectedItem

                For i = 0 To My.MyWpfExtension.Application.GeologicalSchemes_List.Count - 1 Step 1
                    ' Only the first record with the matching ID is used; the Exit For below stops
                    ' the search.
                    If My.MyWpfExtension.Application.GeologicalSchemes_List(i).ID = myScheme.ID Then
                        Dim myPlotterGeologicalScheme As c_Plotter_GeologicalScheme
                        myPlotterGeologicalScheme = New c_Plotter_GeologicalScheme
                        myPlotterGeologicalScheme.IsInLogPlot = True

                        ' This width holds only until Schemes_Width sets one common width for
                        ' every scheme in the body.
                        myPlotterGeologicalScheme.Width = 250
                        myPlotterGeologicalScheme.PlotMaxDepth = MaxDepth
                        myPlotterGeologicalScheme.WellID = My.MyWpfExtension.Application.GeologicalSchemes_List(i).WellID
                        myPlotterGeologicalScheme.ItemID = My.MyWpfExtension.Application.GeologicalSchemes_List(i).ID

                        If myDialog.IsDepthAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = False
                        End If
                        If myDialog.IsAltitudeAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = False
                        End If



                        myPlotterGeologicalScheme.DepthAxisWidth = 40
                        myPlotterGeologicalScheme.AltitudeAxisWidth = 40

                        Plot_Body_Grid.Children.Add(myPlotterGeologicalScheme)

                        Grid.SetRow(myPlotterGeologicalScheme, 1)
                        Grid.SetColumn(myPlotterGeologicalScheme, myDialog.cb_Column.SelectedIndex)
                        ' Here Arrange runs before the first RedrawScheme, the reverse of the
                        ' other add methods, and the scheme is then redrawn twice in a row.
                        myPlotterGeologicalScheme.Arrange(New Rect(myPlotterGeologicalScheme.DesiredSize))
                        myPlotterGeologicalScheme.RedrawScheme()

                        myPlotterGeologicalScheme.RedrawScheme()
                        Exit For

                    End If
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a tectonic scheme. Its record is looked up in OtherData_List, the same list the images
    ''' and text schemes use, so the dialog's item list decides which records can be chosen. Only
    ''' the ID and WellID are copied to the control.
    ''' </summary>
    Public Sub Plotter_Add_TectonicalScheme()
        Try

            Dim myDialog As Win_Plotter_Add_TectonicalScheme
            Dim myColumnNumbers As List(Of Integer)
            Dim myScheme As myDataClass.KeyValueString

            myDialog = New Win_Plotter_Add_TectonicalScheme
            myColumnNumbers = New List(Of Integer)

            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumnNumbers.Add(i)
            Next
            myDialog.cb_Column.ItemsSource = myColumnNumbers
            myDialog.cb_Column.SelectedIndex = 0


            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                myScheme = myDialog.cb_WellItem.SelectedItem

                ' Searches OtherData_List for the first record with the selected ID. No match
                ' leaves the plot unchanged and shows no message.
                For i = 0 To My.MyWpfExtension.Application.OtherData_List.Count - 1 Step 1
                    If My.MyWpfExtension.Application.OtherData_List(i).ID = myScheme.ID Then
                        Dim myPlotterGeologicalScheme As c_Plotter_TectonicScheme
                        myPlotterGeologicalScheme = New c_Plotter_TectonicScheme
                        myPlotterGeologicalScheme.IsInLogPlot = True

                        myPlotterGeologicalScheme.Width = 200

                        myPlotterGeologicalScheme.PlotMaxDepth = MaxDepth
                        myPlotterGeologicalScheme.WellID = My.MyWpfExtension.Application.OtherData_List(i).WellID
                        myPlotterGeologicalScheme.ItemID = My.MyWpfExtension.Application.OtherData_List(i).ID

                        If myDialog.IsDepthAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = False
                        End If
                        If myDialog.IsAltitudeAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = False
                        End If


                        myPlotterGeologicalScheme.DepthAxisWidth = 40
                        myPlotterGeologicalScheme.AltitudeAxisWidth = 40
                        Plot_Body_Grid.Children.Add(myPlotterGeologicalScheme)

                        Grid.SetRow(myPlotterGeologicalScheme, 1)
                        Grid.SetColumn(myPlotterGeologicalScheme, myDialog.cb_Column.SelectedIndex)
                        ' Uses the same redraw, arrange and redraw sequence as the technical
                        ' scheme, so the final redraw sees an arranged size.
                        myPlotterGeologicalScheme.RedrawScheme()
                        myPlotterGeologicalScheme.Arrange(New Rect(myPlotterGeologicalScheme.DesiredSize))
                        myPlotterGeologicalScheme.RedrawScheme()
                        Exit For

                    End If
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an images scheme. It is identical to the tectonic add apart from the dialog and the
    ''' control type: same OtherData_List lookup, width 200, and axis settings.
    ''' </summary>
    Public Sub Plotter_Add_ImagesScheme()
        Try

            Dim myDialog As Win_Plotter_Add_ImagesScheme
            Dim myColumnNumbers As List(Of Integer)
            Dim myScheme As myDataClass.KeyValueString

            myDialog = New Win_Plotter_Add_ImagesScheme
            myColumnNumbers = New List(Of Integer)

            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumnNumbers.Add(i)
            Next
            myDialog.cb_Column.ItemsSource = myColumnNumbers
            myDialog.cb_Column.SelectedIndex = 0


            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                myScheme = myDialog.cb_WellItem.SelectedItem

                ' Takes the first OtherData_List record whose ID equals the selection. Records of
                ' any kind in that list can match, because only the ID is compared.
                For i = 0 To My.MyWpfExtension.Application.OtherData_List.Count - 1 Step 1
                    If My.MyWpfExtension.Application.OtherData_List(i).ID = myScheme.ID Then
                        Dim myPlotterGeologicalScheme As c_Plotter_Images
                        myPlotterGeologicalScheme = New c_Plotter_Images
                        myPlotterGeologicalScheme.IsInLogPlot = True

                        myPlotterGeologicalScheme.Width = 200

                        myPlotterGeologicalScheme.PlotMaxDepth = MaxDepth
                        myPlotterGeologicalScheme.WellID = My.MyWpfExtension.Application.OtherData_List(i).WellID
                        myPlotterGeologicalScheme.ItemID = My.MyWpfExtension.Application.OtherData_List(i).ID

                        If myDialog.IsDepthAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = False
                        End If
                        If myDialog.IsAltitudeAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = False
                        End If


                        myPlotterGeologicalScheme.DepthAxisWidth = 40
                        myPlotterGeologicalScheme.AltitudeAxisWidth = 40

                        ' Adds the element to the grid before its row and column are set. The
                        ' Grid.SetRow and Grid.SetColumn calls that follow then move it into
                        ' place.
                        Plot_Body_Grid.Children.Add(myPlotterGeologicalScheme)

                        Grid.SetRow(myPlotterGeologicalScheme, 1)
                        Grid.SetColumn(myPlotterGeologicalScheme, myDialog.cb_Column.SelectedIndex)
                        myPlotterGeologicalScheme.RedrawScheme()
                        myPlotterGeologicalScheme.Arrange(New Rect(myPlotterGeologicalScheme.DesiredSize))
                        myPlotterGeologicalScheme.RedrawScheme()
                        Exit For


                    End If
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a text scheme from an OtherData_List record, using the same steps and defaults as the
    ''' tectonic and images adds.
    ''' </summary>
    Public Sub Plotter_Add_TextScheme()
        Try

            Dim myDialog As Win_Plotter_Add_TextScheme
            Dim myColumnNumbers As List(Of Integer)
            Dim myScheme As myDataClass.KeyValueString

            myDialog = New Win_Plotter_Add_TextScheme
            myColumnNumbers = New List(Of Integer)

            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumnNumbers.Add(i)
            Next
            myDialog.cb_Column.ItemsSource = myColumnNumbers
            myDialog.cb_Column.SelectedIndex = 0


            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                myScheme = myDialog.cb_WellItem.SelectedItem

                For i = 0 To My.MyWpfExtension.Application.OtherData_List.Count - 1 Step 1
                    If My.MyWpfExtension.Application.OtherData_List(i).ID = myScheme.ID Then
                        ' Creates the control in its declaration here, unlike the other add
                        ' methods, which declare it and then assign it; the result is the same.
                        Dim myPlotterGeologicalScheme As c_Plotter_Text = New c_Plotter_Text
                        myPlotterGeologicalScheme.IsInLogPlot = True

                        myPlotterGeologicalScheme.Width = 200

                        myPlotterGeologicalScheme.PlotMaxDepth = MaxDepth
                        myPlotterGeologicalScheme.WellID = My.MyWpfExtension.Application.OtherData_List(i).WellID
                        myPlotterGeologicalScheme.ItemID = My.MyWpfExtension.Application.OtherData_List(i).ID

                        If myDialog.IsDepthAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = False
                        End If
                        If myDialog.IsAltitudeAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = False
                        End If


                        myPlotterGeologicalScheme.DepthAxisWidth = 40
                        myPlotterGeologicalScheme.AltitudeAxisWidth = 40

                        Plot_Body_Grid.Children.Add(myPlotterGeologicalScheme)

                        Grid.SetRow(myPlotterGeologicalScheme, 1)
                        Grid.SetColumn(myPlotterGeologicalScheme, myDialog.cb_Column.SelectedIndex)
                        myPlotterGeologicalScheme.RedrawScheme()
                        myPlotterGeologicalScheme.Arrange(New Rect(myPlotterGeologicalScheme.DesiredSize))
                        myPlotterGeologicalScheme.RedrawScheme()
                        Exit For


                    End If
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the single-item add methods, the time-series dialog allows several items to be
    ''' checked and the well to be chosen separately. One control therefore gathers many item IDs
    ''' for one well.
    ''' </summary>
    Public Sub Plotter_Add_TimeSeriesScheme()
        Try

            Dim myDialog As Win_Plotter_Add_TimeSeriesScheme
            Dim myColumnNumbers As List(Of Integer)

            myDialog = New Win_Plotter_Add_TimeSeriesScheme
            myColumnNumbers = New List(Of Integer)

            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumnNumbers.Add(i)
            Next
            myDialog.cb_Column.ItemsSource = myColumnNumbers
            myDialog.cb_Column.SelectedIndex = 0


            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                Dim mySelectedItems As List(Of myDataClass.KeyValueString)
                mySelectedItems = New List(Of myDataClass.KeyValueString)

                ' Copies the checked items out of the dialog into mySelectedItems so the matching
                ' loop below works on its own list.
                For i = 0 To myDialog.cb_WellItem.CheckedItems.Count - 1 Step 1
                    mySelectedItems.Add(myDialog.cb_WellItem.CheckedItems.Item(i))
                Next

                Dim myPlotterGeologicalScheme As c_Plotter_TimeSeries = New c_Plotter_TimeSeries
                myPlotterGeologicalScheme.IsInLogPlot = True

                myPlotterGeologicalScheme.Width = 200

                myPlotterGeologicalScheme.PlotMaxDepth = MaxDepth
                ' If no well is selected, the cast gives Nothing and reading ID raises an
                ' exception that the Catch reports. In that case nothing is added to the grid.
                Dim myPlotWell = CType(myDialog.cb_Well.SelectedItem, myDataClass.KeyValueString)
                myPlotterGeologicalScheme.WellID = myPlotWell.ID

                If myDialog.IsDepthAxisVisible.IsChecked = True Then
                    myPlotterGeologicalScheme.IsVisibleDepthAxis = True
                Else
                    myPlotterGeologicalScheme.IsVisibleDepthAxis = False
                End If
                If myDialog.IsAltitudeAxisVisible.IsChecked = True Then
                    myPlotterGeologicalScheme.IsVisibleAltitudeAxis = True
                Else
                    myPlotterGeologicalScheme.IsVisibleAltitudeAxis = False
                End If


                myPlotterGeologicalScheme.DepthAxisWidth = 40
                myPlotterGeologicalScheme.AltitudeAxisWidth = 40

                ' Keeps each checked item only if its ID is found in OtherData_List; Exit For
                ' stops at the first match for that item. Example: checking three items of which
                ' two exist in the list leaves ItemsID with two IDs. The control is still added
                ' when no item matches and ItemsID stays empty.
                For i = 0 To mySelectedItems.Count - 1 Step 1
                    For j = 0 To My.MyWpfExtension.Application.OtherData_List.Count - 1 Step 1
                        If My.MyWpfExtension.Application.OtherData_List(j).ID = mySelectedItems.Item(i).ID Then
                            myPlotterGeologicalScheme.ItemsID.Add(My.MyWpfExtension.Application.OtherData_List(j).ID)
                            Exit For
                        End If
                    Next
                Next

                ' There is no record search guarding this step, so the control is added whenever
                ' the dialog was applied and the well lookup succeeded.
                Plot_Body_Grid.Children.Add(myPlotterGeologicalScheme)

                Grid.SetRow(myPlotterGeologicalScheme, 1)
                Grid.SetColumn(myPlotterGeologicalScheme, myDialog.cb_Column.SelectedIndex)
                myPlotterGeologicalScheme.RedrawScheme()
                myPlotterGeologicalScheme.Arrange(New Rect(myPlotterGeologicalScheme.DesiredSize))
                myPlotterGeologicalScheme.RedrawScheme()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a heat map. Its record comes from HeatMap_List, matched by ID like the other
    ''' single-item adds, and the ID and WellID are copied to the control.
    ''' </summary>
    Public Sub Plotter_Add_HeatMapScheme()
        Try

            Dim myDialog As Win_Plotter_Add_HeatMapScheme
            Dim myColumnNumbers As List(Of Integer)
            Dim myScheme As myDataClass.KeyValueString

            myDialog = New Win_Plotter_Add_HeatMapScheme
            myColumnNumbers = New List(Of Integer)

            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumnNumbers.Add(i)
            Next
            myDialog.cb_Column.ItemsSource = myColumnNumbers
            myDialog.cb_Column.SelectedIndex = 0


            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                myScheme = myDialog.cb_WellItem.SelectedItem

                ' Takes the first HeatMap_List entry whose ID equals the selection. An unknown ID
                ' adds nothing.
                For i = 0 To My.MyWpfExtension.Application.HeatMap_List.Count - 1 Step 1
                    If My.MyWpfExtension.Application.HeatMap_List(i).ID = myScheme.ID Then
                        Dim myPlotterGeologicalScheme As c_Plotter_HeatMap
                        myPlotterGeologicalScheme = New c_Plotter_HeatMap
                        myPlotterGeologicalScheme.IsInLogPlot = True

                        myPlotterGeologicalScheme.Width = 200

                        myPlotterGeologicalScheme.PlotMaxDepth = MaxDepth
                        myPlotterGeologicalScheme.WellID = My.MyWpfExtension.Application.HeatMap_List(i).WellID
                        myPlotterGeologicalScheme.ItemID = My.MyWpfExtension.Application.HeatMap_List(i).ID

                        If myDialog.IsDepthAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleDepthAxis = False
                        End If
                        If myDialog.IsAltitudeAxisVisible.IsChecked = True Then
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = True
                        Else
                            myPlotterGeologicalScheme.IsVisibleAltitudeAxis = False
                        End If


                        myPlotterGeologicalScheme.DepthAxisWidth = 40
                        myPlotterGeologicalScheme.AltitudeAxisWidth = 40

                        Plot_Body_Grid.Children.Add(myPlotterGeologicalScheme)

                        Grid.SetRow(myPlotterGeologicalScheme, 1)
                        Grid.SetColumn(myPlotterGeologicalScheme, myDialog.cb_Column.SelectedIndex)
                        ' Uses the same redraw, arrange and redraw sequence as the other schemes
                        ' so the last redraw runs with an arranged size.
                        myPlotterGeologicalScheme.RedrawScheme()
                        myPlotterGeologicalScheme.Arrange(New Rect(myPlotterGeologicalScheme.DesiredSize))
                        myPlotterGeologicalScheme.RedrawScheme()
                        Exit For


                    End If
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Adds a numeric plot without looking up any record, so the control starts with only its
    ''' layout settings. Only depth axis visibility and width are set; there is no altitude axis
    ''' option for this type.
    ''' </summary>
    Public Sub Plotter_Add_NumericPlot()
        Try
            Dim myDialog As Win_Plotter_Add_NumericPlotScheme
            Dim myColumnNumbers As List(Of Integer)

            myDialog = New Win_Plotter_Add_NumericPlotScheme
            myColumnNumbers = New List(Of Integer)
            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumnNumbers.Add(i)
            Next
            myDialog.cb_Column.ItemsSource = myColumnNumbers
            myDialog.cb_Column.SelectedIndex = 0

            myDialog.ShowDialog()

            If myDialog.IsApply = True Then
                Dim myNumericPlotScheme = New c_Plotter_NumericPlot
                myNumericPlotScheme.IsInLogPlot = True

                myNumericPlotScheme.Width = 200

                myNumericPlotScheme.PlotMaxDepth = MaxDepth
                ' The first entry of cb_ValueAxis selects a linear value axis. Any other index,
                ' including -1 when nothing is selected, sets IsLinear to False.
                If myDialog.cb_ValueAxis.SelectedIndex = 0 Then
                    myNumericPlotScheme.IsLinear = True
                Else
                    myNumericPlotScheme.IsLinear = False
                End If

                If myDialog.IsDepthAxisVisible.IsChecked = True Then
                    myNumericPlotScheme.IsVisibleDepthAxis = True
                Else
                    myNumericPlotScheme.IsVisibleDepthAxis = False
                End If


                myNumericPlotScheme.DepthAxisWidth = 40
                Plot_Body_Grid.Children.Add(myNumericPlotScheme)
                Grid.SetRow(myNumericPlotScheme, 1)
                Grid.SetColumn(myNumericPlotScheme, myDialog.cb_Column.SelectedIndex)
                myNumericPlotScheme.RedrawScheme()
                myNumericPlotScheme.Arrange(New Rect(myNumericPlotScheme.DesiredSize))
                myNumericPlotScheme.RedrawScheme()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Add custom text scheme to the plot.
    ''' </summary>
    Public Sub Plotter_Add_CustomText()
        ' Adds a custom text element. Unlike the other add methods, it checks for columns first:
        ' with no column definitions it returns without showing a dialog. It uses the generic
        ' WinSetColumn dialog because custom text needs no record or axis options.
        Try
            Dim myColumn As Grid
            Dim myDialog As WinSetColumn
            Dim myColumnNumbers As List(Of Integer)


            myDialog = New WinSetColumn
            myColumnNumbers = New List(Of Integer)
            myColumn = Me.Plot_Body_Grid
            If myColumn.ColumnDefinitions.Count > 0 Then
                For i = 0 To myColumn.ColumnDefinitions.Count - 1 Step 1
                    myColumnNumbers.Add(i + 1)
                Next
                myDialog.cb_Column.ItemsSource = myColumnNumbers
                ' The default is the column this plotter area occupies in its own parent Grid (0
                ' if never set), not a column of the body grid. The two only coincide when those
                ' indexes happen to match.
                myDialog.cb_Column.SelectedIndex = Grid.GetColumn(Me)
                myDialog.ShowDialog()
                If myDialog.IsApply = True Then
                    ' Custom text gets no PlotMaxDepth here, and Plot_SetMaximalDepth does not
                    ' update it later.
                    Dim myCustomText = New c_Plotter_CustomText
                    myCustomText.IsInLogPlot = True

                    myCustomText.Width = 200

                    Plot_Body_Grid.Children.Add(myCustomText)
                    Grid.SetRow(myCustomText, 1)
                    Grid.SetColumn(myCustomText, myDialog.cb_Column.SelectedIndex)
                    myCustomText.RedrawScheme()
                    myCustomText.Arrange(New Rect(myCustomText.DesiredSize))
                    myCustomText.RedrawScheme()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clear plot body.
    ''' </summary>
    Public Sub Plot_Body_ClearContent()
        ' Removes every child of the body grid but keeps the ColumnDefinitions, so the column
        ' layout survives and new schemes can be added straight away.
        Plot_Body_Grid.Children.Clear()
    End Sub

    ''' <summary>
    ''' Removes elements by column. The dialog lists 1-based column numbers, and each checked number
    ''' is converted back to a 0-based grid index.
    ''' </summary>
    Public Sub Plotter_DeleteSelectedScheme()
        Try
            Dim myColumns As List(Of Integer)
            myColumns = New List(Of Integer)
            For i = 1 To Plot_Body_Grid.ColumnDefinitions.Count Step 1
                myColumns.Add(i)
            Next
            Dim new_form As New Win_Plotter_DeleteSelectedScheme
            new_form.cb_Columns.ItemsSource = myColumns
            new_form.ShowDialog()
            If new_form.isApply = True Then
                For i = 0 To new_form.cb_Columns.CheckedItems.Count - 1 Step 1
                    ' Example: checking "3" gives column index 2.
                    Dim myColumnNum As Integer = new_form.cb_Columns.CheckedItems.Item(i) - 1
                    ' Each scan removes the first child found in the column. Exit For right after
                    ' Remove stops the enumeration, so the loop never goes on over the changed
                    ' collection.
                    For Each myObj In Plot_Body_Grid.Children
                        If Grid.GetColumn(myObj) = myColumnNum Then
                            Plot_Body_Grid.Children.Remove(myObj)
                            Exit For
                        End If
                    Next
                    ' A second scan of the same column removes one more child, so at most two
                    ' children leave per checked column. A column that held three elements keeps
                    ' one.
                    For Each myObj In Plot_Body_Grid.Children
                        If Grid.GetColumn(myObj) = myColumnNum Then
                            Plot_Body_Grid.Children.Remove(myObj)
                            Exit For
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Applies one chosen color as the background of every scheme and its legend. A new
    ''' SolidColorBrush is built for each assignment, so no two elements share a brush instance.
    ''' </summary>
    Public Sub Schemes_Background_SolidColor()
        Try
            Dim myDialog As WinColor
            myDialog = New WinColor
            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                ' Each scheme type has its own pass, matched with TryCast, and children of other
                ' types are skipped. No RedrawScheme call follows a background change. If a
                ' matched scheme's AttachedLegend is Nothing, the exception ends the method and
                ' the later passes are not applied.
                For Each myObj In Plot_Body_Grid.Children
                    Dim myCustomText = TryCast(myObj, c_Plotter_CustomText)
                    If IsNothing(myCustomText) = False Then
                        myCustomText.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myCustomText.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myGeologicalScheme = TryCast(myObj, c_Plotter_GeologicalScheme)
                    If IsNothing(myGeologicalScheme) = False Then
                        myGeologicalScheme.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myGeologicalScheme.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myHeatMap = TryCast(myObj, c_Plotter_HeatMap)
                    If IsNothing(myHeatMap) = False Then
                        myHeatMap.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myHeatMap.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myImage = TryCast(myObj, c_Plotter_Images)
                    If IsNothing(myImage) = False Then
                        myImage.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myImage.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myNumericPlot = TryCast(myObj, c_Plotter_NumericPlot)
                    If IsNothing(myNumericPlot) = False Then
                        myNumericPlot.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myNumericPlot.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTectonicScheme = TryCast(myObj, c_Plotter_TectonicScheme)
                    If IsNothing(myTectonicScheme) = False Then
                        myTectonicScheme.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myTectonicScheme.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTechnicalScheme = TryCast(myObj, c_Plotter_TechnicalScheme)
                    If IsNothing(myTechnicalScheme) = False Then
                        myTechnicalScheme.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myTechnicalScheme.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTimeSeries = TryCast(myObj, c_Plotter_TimeSeries)
                    If IsNothing(myTimeSeries) = False Then
                        myTimeSeries.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myTimeSeries.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myText = TryCast(myObj, c_Plotter_Text)
                    If IsNothing(myText) = False Then
                        myText.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myText.AttachedLegend.Background = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                    End If
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Assigns the gradient brush from the dialog's preview element as is, so every scheme and
    ''' legend refers to that same brush object. Passes run per type, in the same order as the
    ''' solid-color method.
    ''' </summary>
    Public Sub Schemes_Backgound_LinearGradient()
        Try
            Dim myDialog As WinLinearBackground
            myDialog = New WinLinearBackground
            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                ' Sets both the scheme and its legend so the legend matches the scheme it belongs
                ' to. No redraw is requested afterwards.
                For Each myObj In Plot_Body_Grid.Children
                    Dim myCustomText = TryCast(myObj, c_Plotter_CustomText)
                    If IsNothing(myCustomText) = False Then
                        myCustomText.Background = myDialog.myGradient.Background
                        myCustomText.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myGeologicalScheme = TryCast(myObj, c_Plotter_GeologicalScheme)
                    If IsNothing(myGeologicalScheme) = False Then
                        myGeologicalScheme.Background = myDialog.myGradient.Background
                        myGeologicalScheme.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myHeatMap = TryCast(myObj, c_Plotter_HeatMap)
                    If IsNothing(myHeatMap) = False Then
                        myHeatMap.Background = myDialog.myGradient.Background
                        myHeatMap.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myImage = TryCast(myObj, c_Plotter_Images)
                    If IsNothing(myImage) = False Then
                        myImage.Background = myDialog.myGradient.Background
                        myImage.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myNumericPlot = TryCast(myObj, c_Plotter_NumericPlot)
                    If IsNothing(myNumericPlot) = False Then
                        myNumericPlot.Background = myDialog.myGradient.Background
                        myNumericPlot.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTectonicScheme = TryCast(myObj, c_Plotter_TectonicScheme)
                    If IsNothing(myTectonicScheme) = False Then
                        myTectonicScheme.Background = myDialog.myGradient.Background
                        myTectonicScheme.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTechnicalScheme = TryCast(myObj, c_Plotter_TechnicalScheme)
                    If IsNothing(myTechnicalScheme) = False Then
                        myTechnicalScheme.Background = myDialog.myGradient.Background
                        myTechnicalScheme.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myText = TryCast(myObj, c_Plotter_Text)
                    If IsNothing(myText) = False Then
                        myText.Background = myDialog.myGradient.Background
                        myText.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTimeSeries = TryCast(myObj, c_Plotter_TimeSeries)
                    If IsNothing(myTimeSeries) = False Then
                        myTimeSeries.Background = myDialog.myGradient.Background
                        myTimeSeries.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Works the same way as the linear gradient method: the dialog's preview background brush is
    ''' shared by all schemes and legends, one pass per type.
    ''' </summary>
    Public Sub Schemes_Background_RadialGradient()
        Try
            Dim myDialog As WinRadialBackgroundDialog
            myDialog = New WinRadialBackgroundDialog
            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                ' Each TryCast pass picks out one scheme type. Elements that match none of the
                ' nine types keep their background.
                For Each myObj In Plot_Body_Grid.Children
                    Dim myCustomText = TryCast(myObj, c_Plotter_CustomText)
                    If IsNothing(myCustomText) = False Then
                        myCustomText.Background = myDialog.myGradient.Background
                        myCustomText.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myGeologicalScheme = TryCast(myObj, c_Plotter_GeologicalScheme)
                    If IsNothing(myGeologicalScheme) = False Then
                        myGeologicalScheme.Background = myDialog.myGradient.Background
                        myGeologicalScheme.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myHeatMap = TryCast(myObj, c_Plotter_HeatMap)
                    If IsNothing(myHeatMap) = False Then
                        myHeatMap.Background = myDialog.myGradient.Background
                        myHeatMap.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myImage = TryCast(myObj, c_Plotter_Images)
                    If IsNothing(myImage) = False Then
                        myImage.Background = myDialog.myGradient.Background
                        myImage.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myNumericPlot = TryCast(myObj, c_Plotter_NumericPlot)
                    If IsNothing(myNumericPlot) = False Then
                        myNumericPlot.Background = myDialog.myGradient.Background
                        myNumericPlot.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTectonicScheme = TryCast(myObj, c_Plotter_TectonicScheme)
                    If IsNothing(myTectonicScheme) = False Then
                        myTectonicScheme.Background = myDialog.myGradient.Background
                        myTectonicScheme.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTechnicalScheme = TryCast(myObj, c_Plotter_TechnicalScheme)
                    If IsNothing(myTechnicalScheme) = False Then
                        myTechnicalScheme.Background = myDialog.myGradient.Background
                        myTechnicalScheme.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myText = TryCast(myObj, c_Plotter_Text)
                    If IsNothing(myText) = False Then
                        myText.Background = myDialog.myGradient.Background
                        myText.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTimeSeries = TryCast(myObj, c_Plotter_TimeSeries)
                    If IsNothing(myTimeSeries) = False Then
                        myTimeSeries.Background = myDialog.myGradient.Background
                        myTimeSeries.AttachedLegend.Background = myDialog.myGradient.Background
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sets one border color for all schemes. Each scheme stores it as a Color in PlotBorderColor
    ''' and is then redrawn. Each legend gets a new SolidColorBrush of that color as its
    ''' BorderBrush.
    ''' </summary>
    Public Sub Schemes_BorderColor()
        Try
            Dim myDialog As WinColor
            myDialog = New WinColor
            myDialog.ShowDialog()
            If myDialog.IsApply = True Then
                ' Visits geological schemes first here, before custom text. The order only matters
                ' when an exception stops the method partway through.
                For Each myObj In Plot_Body_Grid.Children
                    Dim myGeologicalScheme = TryCast(myObj, c_Plotter_GeologicalScheme)
                    If IsNothing(myGeologicalScheme) = False Then
                        myGeologicalScheme.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myGeologicalScheme.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myGeologicalScheme.RedrawScheme()
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myCustomText = TryCast(myObj, c_Plotter_CustomText)
                    If IsNothing(myCustomText) = False Then
                        myCustomText.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myCustomText.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myCustomText.RedrawScheme()
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myHeatMap = TryCast(myObj, c_Plotter_HeatMap)
                    If IsNothing(myHeatMap) = False Then
                        myHeatMap.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myHeatMap.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myHeatMap.RedrawScheme()
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myImage = TryCast(myObj, c_Plotter_Images)
                    If IsNothing(myImage) = False Then
                        myImage.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myImage.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myImage.RedrawScheme()

                    End If
                Next

                For Each myObj In Plot_Body_Grid.Children
                    Dim myNumericPlot = TryCast(myObj, c_Plotter_NumericPlot)
                    If IsNothing(myNumericPlot) = False Then
                        myNumericPlot.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myNumericPlot.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myNumericPlot.RedrawScheme()
                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTectonicScheme = TryCast(myObj, c_Plotter_TectonicScheme)
                    If IsNothing(myTectonicScheme) = False Then
                        myTectonicScheme.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myTectonicScheme.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myTectonicScheme.RedrawScheme()

                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTechnicalScheme = TryCast(myObj, c_Plotter_TechnicalScheme)
                    If IsNothing(myTechnicalScheme) = False Then
                        myTechnicalScheme.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myTechnicalScheme.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myTechnicalScheme.RedrawScheme()

                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myText = TryCast(myObj, c_Plotter_Text)
                    If IsNothing(myText) = False Then
                        myText.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myText.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myText.RedrawScheme()

                    End If
                Next
                For Each myObj In Plot_Body_Grid.Children
                    Dim myTimeSeries = TryCast(myObj, c_Plotter_TimeSeries)
                    If IsNothing(myTimeSeries) = False Then
                        myTimeSeries.PlotBorderColor = myDialog.myColorCanvas.SelectedColor
                        myTimeSeries.AttachedLegend.BorderBrush = New SolidColorBrush(myDialog.myColorCanvas.SelectedColor)
                        myTimeSeries.RedrawScheme()

                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts for one margin and applies it to every scheme and legend. The default answer is 0.
    ''' </summary>
    Public Sub Schemes_Margin()
        Dim myAnswer As String = ""
        Dim myWidth As Decimal = 0
        Try
            myAnswer = InputBox("Type margin value.", "Margin", 0)
            If myAnswer <> "" Then
                ' TryParse gives 0 for text that is not a number. Zero passes the check below, so
                ' such input resets all margins to zero. Example: "5" gives each scheme a margin
                ' of 5 on all sides.
                Decimal.TryParse(myAnswer, myWidth)

                ' Negative values are refused without a message; zero is accepted.
                If myWidth >= 0 Then
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myCustomText = TryCast(myObj, c_Plotter_CustomText)
                        If IsNothing(myCustomText) = False Then
                            myCustomText.Margin = New Thickness(myWidth)
                            ' The legend gets the same margin except a bottom of zero. With 5
                            ' entered it becomes left 5, top 5, right 5, bottom 0.
                            myCustomText.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myCustomText.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myGeologicalScheme = TryCast(myObj, c_Plotter_GeologicalScheme)
                        If IsNothing(myGeologicalScheme) = False Then
                            myGeologicalScheme.Margin = New Thickness(myWidth)
                            myGeologicalScheme.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myGeologicalScheme.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myHeatMap = TryCast(myObj, c_Plotter_HeatMap)
                        If IsNothing(myHeatMap) = False Then
                            myHeatMap.Margin = New Thickness(myWidth)
                            myHeatMap.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myHeatMap.RedrawScheme()
                            ' Heat maps, like numeric plots further down, also refresh their
                            ' legend axis after the margin change.
                            myHeatMap.RefreshLegendAxis()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myImage = TryCast(myObj, c_Plotter_Images)
                        If IsNothing(myImage) = False Then
                            myImage.Margin = New Thickness(myWidth)

                            myImage.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myImage.RedrawScheme()

                        End If
                    Next

                    For Each myObj In Plot_Body_Grid.Children
                        Dim myNumericPlot = TryCast(myObj, c_Plotter_NumericPlot)
                        If IsNothing(myNumericPlot) = False Then
                            myNumericPlot.Margin = New Thickness(myWidth)

                            myNumericPlot.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myNumericPlot.RedrawScheme()
                            myNumericPlot.RefreshLegendAxis()


                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTectonicScheme = TryCast(myObj, c_Plotter_TectonicScheme)
                        If IsNothing(myTectonicScheme) = False Then
                            myTectonicScheme.Margin = New Thickness(myWidth)
                            myTectonicScheme.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myTectonicScheme.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTechnicalScheme = TryCast(myObj, c_Plotter_TechnicalScheme)
                        If IsNothing(myTechnicalScheme) = False Then
                            myTechnicalScheme.Margin = New Thickness(myWidth)
                            myTechnicalScheme.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myTechnicalScheme.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myText = TryCast(myObj, c_Plotter_Text)
                        If IsNothing(myText) = False Then
                            myText.Margin = New Thickness(myWidth)

                            myText.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myText.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTimeSeries = TryCast(myObj, c_Plotter_TimeSeries)
                        If IsNothing(myTimeSeries) = False Then
                            myTimeSeries.Margin = New Thickness(myWidth)

                            myTimeSeries.AttachedLegend.Margin = New Thickness(myWidth, myWidth, myWidth, 0)
                            myTimeSeries.RedrawScheme()

                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts for one border width and applies it to every scheme and its legend.
    ''' </summary>
    Public Sub Schemes_BorderWidth()
        Dim myAnswer As String = ""
        ' The starting value 1 is always overwritten: TryParse stores the parsed number, or 0 when
        ' the text is not a number, so bad input sets all borders to zero.
        Dim myWidth As Decimal = 1
        Try

            myAnswer = InputBox("Type border width value.", "Border Width", 0)

            If myAnswer <> "" Then
                Decimal.TryParse(myAnswer, myWidth)

                If myWidth >= 0 Then

                    For Each myObj In Plot_Body_Grid.Children
                        Dim myCustomText = TryCast(myObj, c_Plotter_CustomText)
                        If IsNothing(myCustomText) = False Then
                            ' CInt rounds to the nearest integer, with halves going to the even
                            ' neighbour. Entering 2.5 gives a scheme border of 2, and 3.5 gives 4.
                            ' The legend thickness on the next line keeps the unrounded 2.5.
                            myCustomText.PlotBorderThickness = CInt(myWidth)

                            myCustomText.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myCustomText.RedrawScheme()
                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myGeologicalScheme = TryCast(myObj, c_Plotter_GeologicalScheme)
                        If IsNothing(myGeologicalScheme) = False Then
                            myGeologicalScheme.PlotBorderThickness = CInt(myWidth)
                            myGeologicalScheme.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myGeologicalScheme.RedrawScheme()
                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myHeatMap = TryCast(myObj, c_Plotter_HeatMap)
                        If IsNothing(myHeatMap) = False Then
                            myHeatMap.PlotBorderThickness = CInt(myWidth)
                            myHeatMap.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myHeatMap.RedrawScheme()
                            ' Heat maps and numeric plots refresh their legend axis after the
                            ' border change; the other types are only redrawn.
                            myHeatMap.RefreshLegendAxis()
                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myImage = TryCast(myObj, c_Plotter_Images)
                        If IsNothing(myImage) = False Then
                            myImage.PlotBorderThickness = CInt(myWidth)

                            myImage.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myImage.RedrawScheme()

                        End If
                    Next

                    For Each myObj In Plot_Body_Grid.Children
                        Dim myNumericPlot = TryCast(myObj, c_Plotter_NumericPlot)
                        If IsNothing(myNumericPlot) = False Then
                            myNumericPlot.PlotBorderThickness = CInt(myWidth)

                            myNumericPlot.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myNumericPlot.RedrawScheme()
                            myNumericPlot.RefreshLegendAxis()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTectonicScheme = TryCast(myObj, c_Plotter_TectonicScheme)
                        If IsNothing(myTectonicScheme) = False Then
                            myTectonicScheme.PlotBorderThickness = CInt(myWidth)

                            myTectonicScheme.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myTectonicScheme.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTechnicalScheme = TryCast(myObj, c_Plotter_TechnicalScheme)
                        If IsNothing(myTechnicalScheme) = False Then
                            myTechnicalScheme.PlotBorderThickness = CInt(myWidth)

                            myTechnicalScheme.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myTechnicalScheme.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myText = TryCast(myObj, c_Plotter_Text)
                        If IsNothing(myText) = False Then
                            myText.PlotBorderThickness = CInt(myWidth)

                            myText.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myText.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTimeSeries = TryCast(myObj, c_Plotter_TimeSeries)
                        If IsNothing(myTimeSeries) = False Then
                            myTimeSeries.PlotBorderThickness = CInt(myWidth)

                            myTimeSeries.AttachedLegend.BorderThickness = New Thickness(myWidth)
                            myTimeSeries.RedrawScheme()

                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Prompts for one width and applies it to every scheme and its legend. The default offered is
    ''' the ActualWidth of the whole plotter area, not the width of any scheme.
    ''' </summary>
    Public Sub Schemes_Width()
        Dim myAnswer As String = ""
        Dim myWidth As Decimal = ActualWidth
        Try

            myAnswer = InputBox("Type the width value.", "Width", ActualWidth)
            If myAnswer <> "" Then
                ' Text that is not a number parses to 0. Zero passes the check below, so every
                ' scheme and legend gets a width of 0.
                Decimal.TryParse(myAnswer, myWidth)
                If myWidth >= 0 Then
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myCustomText = TryCast(myObj, c_Plotter_CustomText)
                        If IsNothing(myCustomText) = False Then
                            ' Converts with CDbl because FrameworkElement.Width is a Double.
                            ' Scheme and legend get the same value, so they stay aligned in the
                            ' column.
                            myCustomText.Width = CDbl(myWidth)
                            myCustomText.AttachedLegend.Width = CDbl(myWidth)
                            myCustomText.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myGeologicalScheme = TryCast(myObj, c_Plotter_GeologicalScheme)
                        If IsNothing(myGeologicalScheme) = False Then
                            myGeologicalScheme.Width = CDbl(myWidth)
                            myGeologicalScheme.AttachedLegend.Width = CDbl(myWidth)
                            myGeologicalScheme.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myHeatMap = TryCast(myObj, c_Plotter_HeatMap)
                        If IsNothing(myHeatMap) = False Then
                            myHeatMap.Width = CDbl(myWidth)
                            myHeatMap.AttachedLegend.Width = CDbl(myWidth)
                            myHeatMap.RedrawScheme()
                            ' Heat maps and numeric plots refresh their legend axis after
                            ' resizing, as they do for margin and border width.
                            myHeatMap.RefreshLegendAxis()


                        End If
                    Next

                    For Each myObj In Plot_Body_Grid.Children
                        Dim myImage = TryCast(myObj, c_Plotter_Images)
                        If IsNothing(myImage) = False Then
                            myImage.Width = CDbl(myWidth)
                            myImage.AttachedLegend.Width = CDbl(myWidth)
                            myImage.RedrawScheme()

                        End If
                    Next

                    For Each myObj In Plot_Body_Grid.Children
                        Dim myNumericPlot = TryCast(myObj, c_Plotter_NumericPlot)
                        If IsNothing(myNumericPlot) = False Then
                            myNumericPlot.Width = CDbl(myWidth)
                            myNumericPlot.AttachedLegend.Width = CDbl(myWidth)
                            myNumericPlot.RedrawScheme()
                            myNumericPlot.RefreshLegendAxis()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTectonicScheme = TryCast(myObj, c_Plotter_TectonicScheme)
                        If IsNothing(myTectonicScheme) = False Then
                            myTectonicScheme.Width = CDbl(myWidth)
                            myTectonicScheme.AttachedLegend.Width = CDbl(myWidth)
                            myTectonicScheme.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTechnicalScheme = TryCast(myObj, c_Plotter_TechnicalScheme)
                        If IsNothing(myTechnicalScheme) = False Then
                            myTechnicalScheme.Width = CDbl(myWidth)
                            myTechnicalScheme.AttachedLegend.Width = CDbl(myWidth)
                            myTechnicalScheme.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myText = TryCast(myObj, c_Plotter_Text)
                        If IsNothing(myText) = False Then
                            myText.Width = CDbl(myWidth)
                            myText.AttachedLegend.Width = CDbl(myWidth)
                            myText.RedrawScheme()

                        End If
                    Next
                    For Each myObj In Plot_Body_Grid.Children
                        Dim myTimeSeries = TryCast(myObj, c_Plotter_TimeSeries)
                        If IsNothing(myTimeSeries) = False Then
                            myTimeSeries.Width = CDbl(myWidth)
                            myTimeSeries.AttachedLegend.Width = CDbl(myWidth)
                            myTimeSeries.RedrawScheme()

                        End If
                    Next

                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Shows a snapshot of Plot_Paper as a bitmap in a modal full-screen window. Because the image
    ''' is a copy, later changes to the plot do not appear in it.
    ''' </summary>
    Private Sub FullScreen_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try

            Dim new_form As New FoolScreen
            Dim rtb As Border = Plot_Paper


            If rtb IsNot Nothing Then
                ' Rendering at 96 DPI gives one bitmap pixel per device-independent unit, so an
                ' 800 × 1100 paper becomes an 800 × 1100 bitmap. CInt rounds fractional sizes.
                ' Pbgra32 keeps transparency.
                Dim rtb_image As New RenderTargetBitmap(CInt(rtb.ActualWidth), CInt(rtb.ActualHeight), 96, 96, PixelFormats.Pbgra32)
                rtb_image.Render(rtb)

                ' Add the image of the selected text to the new form.
                Dim image As New Image
                image.Source = rtb_image
                ' Sizes the Image to the paper's size so the snapshot appears at 1:1 inside the
                ' zoomable content.
                image.Width = rtb.ActualWidth
                image.Height = rtb.ActualHeight
                new_form.myZoom.Content = image

                ' Display the result.
                new_form.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
                ' Sizes the window from the primary screen's bounds from Windows Forms, which are
                ' in pixels, and uses those numbers directly as WPF width and height. It is placed
                ' at the top-left corner, 0, 0.
                new_form.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
                new_form.Left = 0
                new_form.Top = 0
                new_form.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub
    ''' <summary>
    ''' Prints Plot_Paper as a visual, only if the user confirms the print dialog. ShowDialog
    ''' returns a nullable Boolean, and Cancel gives False. The text argument names the print job.
    ''' PrintVisual sends the element at its current size without fitting it to the page.
    ''' </summary>
    Private Sub PrintPlot_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim myPrint As New PrintDialog
            If (myPrint.ShowDialog() = True) Then
                myPrint.PrintVisual(Plot_Paper, "Printing WellPlotter Plot")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
