' Draws a geological scheme as a WPF user control: a column of lithology units stacked by depth,
' each shown as a hatch block, a text box, or both, beside optional OxyPlot depth and altitude
' axes. RedrawScheme is the single rendering path. It reloads the wellhead altitude and the units
' of group ItemID from application-wide lists, creates a companion legend in the parent Grid when
' needed, configures the axes, then rebuilds every child of myCanvas from scratch. Each click
' handler changes one setting, such as DisplayMode, TextMode, HatchRatio, a border or an axis
' width, and then calls RedrawScheme so the change shows. Settings that RedrawScheme does not
' reapply, such as background, margin, column and the legend's border, are pushed to both the
' scheme and AttachedLegend inside the handlers so the two stay matched.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media

''' <summary>
''' The public fields are the whole state of a scheme. Callers set WellID, ItemID, PlotMaxDepth and
''' the display settings, then call RedrawScheme, which reads them afresh each time. GeoItems and
''' AltitudeStart are overwritten by every redraw, so values written to them directly do not survive
''' one.
''' </summary>
Public Class c_Plotter_GeologicalScheme
    ''' <summary>
    ''' List of all GeoItems which are attached to this scheme.
    ''' </summary>
    Public GeoItems As New List(Of myDataClass.GeologicalScheme_Item)

    ''' <summary>
    ''' ID of well to which this lithology item defined in this scheme belongs.
    ''' </summary>
    Public WellID As String

    ''' <summary>
    ''' ID of the geological scheme which is used for this plot. (GroupID)
    ''' </summary>
    Public ItemID As String

    ''' <summary>
    ''' Stores the data of the attached legend.
    ''' </summary>
    Public AttachedLegend As c_Plotter_Legend

    ''' <summary>
    ''' Identifies the state when the plot holding lithology scheme is in the log plot. In such case, it is displayed as a single plot with multiple columns.
    ''' Each column holds one lithology scheme from a single well.
    ''' </summary>
    Public IsInLogPlot As Boolean = False

    ''' <summary>
    ''' Defines thickness (width) of plot border.
    ''' </summary>
    Public PlotBorderThickness As Integer = 1

    ''' <summary>
    ''' Decfines the color of plot border.
    ''' </summary>
    Public PlotBorderColor As System.Windows.Media.Color = System.Windows.Media.Colors.Transparent

    ''' <summary>
    ''' Defines maximal depth of whole plot.
    ''' </summary>
    Public PlotMaxDepth As Decimal = -1

    ''' <summary>
    ''' Determines the visibility of depth axis.
    ''' </summary>
    Public IsVisibleDepthAxis As Boolean = True

    ''' <summary>
    ''' Holds display width of depth axis.
    ''' </summary>
    Public DepthAxisWidth As Decimal = 60

    ''' <summary>
    ''' Holds displayed width of altitude axis.
    ''' </summary>
    Public AltitudeAxisWidth As Decimal = 60

    ''' <summary>
    ''' Determines the visibility of altitude axis.
    ''' </summary>
    Public IsVisibleAltitudeAxis As Boolean = False

    ''' <summary>
    ''' Holds the altitude of wellhead.
    ''' </summary>
    Public AltitudeStart As Decimal = 0

    ''' <summary>
    ''' Determines if Hatch or Hatch + Text will be displayed.
    ''' </summary>
    Public DisplayMode As String = "Hatch"

    ''' <summary>
    ''' Holds the size of hatch.
    ''' </summary>
    Public HatchRatio As Decimal = 30

    ''' <summary>
    ''' Defines which data to show in the text.
    ''' </summary>
    Public TextMode As String = "ID"

    ''' <summary>
    ''' Draw lithology scheme
    ''' </summary>
    Public Sub RedrawScheme()
        ' Any exception ends the redraw early and is shown in a message box. This includes one
        ' from the parent Grid cast or the axis setup, so the canvas can be left cleared or partly
        ' filled.
        Try
            '############################## Determine AltitudeStart ################################################################################
            For i = 0 To My.Application.WellsList.Count - 1
                ' The first well whose ID equals WellID supplies the wellhead altitude. If none
                ' matches, AltitudeStart keeps its previous value, which is 0 on a new scheme.
                If My.Application.WellsList(i).ID = WellID Then
                    AltitudeStart = My.Application.WellsList(i).Z
                    Exit For
                End If
            Next
            '######################################################################################################################
            GeoItems.Clear() 'remove all GeoItems from list

            '##################################### Get all Lithological items ####################################################################################
            For i = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                ' GeoItems is emptied just before this loop, so each redraw collects the units of
                ' group ItemID afresh, in the order they appear in the application list. Without
                ' that clear, every redraw would append the same units again.
                If My.Application.GeologicalSchemes_Items(i).GroupID = ItemID Then 'If GroupID is same, then collect this item.
                    GeoItems.Add(My.Application.GeologicalSchemes_Items(i))
                End If
            Next
            '##################################################################################################################################################################
            If IsInLogPlot = True And IsNothing(AttachedLegend) Then 'if no legend is attached yet, then create it
                ' The legend is built at most once per scheme, and only when the scheme sits in a
                ' log plot. Later redraws find AttachedLegend set and skip this block, so the unit
                ' count written below reflects GeoItems as it was at that first redraw.
                Dim myLegend As New c_Plotter_Legend
                ' Width is NaN when the scheme is auto-sized, and the legend is then auto-sized
                ' too; SetWidth_Click later keeps both widths in step.
                myLegend.Width = Me.Width
                ' Only the text part of the legend is used; its plot and list parts are collapsed
                ' so they take no layout space.
                myLegend.MyPlot.Visibility = Windows.Visibility.Collapsed 'Hide not-necessary subelement
                myLegend.MyList.Visibility = Windows.Visibility.Collapsed 'Hide not-necessary subelement
                Dim MyDocument As New Documents.FlowDocument
                Dim MyTitleParagraph As New Documents.Paragraph
                MyTitleParagraph.FontSize = 14
                MyTitleParagraph.Padding = New Thickness(0)
                MyTitleParagraph.Margin = New Thickness(0)
                MyTitleParagraph.FontWeight = FontWeights.ExtraBold
                MyTitleParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                MyTitleParagraph.Inlines.Add("Geological Scheme")
                MyDocument.Blocks.Add(MyTitleParagraph)

                Dim MyPatameterParagraph As New Documents.Paragraph
                MyPatameterParagraph.FontSize = 10
                MyPatameterParagraph.Padding = New Thickness(0)
                MyPatameterParagraph.Margin = New Thickness(0)
                MyPatameterParagraph.FontWeight = FontWeights.Normal
                MyPatameterParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                ' The wording follows the count: 1 gives "1 geological unit", while 0 or 3 give "0
                ' geological units" or "3 geological units".
                If (GeoItems.Count = 1) Then
                    MyPatameterParagraph.Inlines.Add(GeoItems.Count & " geological unit")
                Else
                    MyPatameterParagraph.Inlines.Add(GeoItems.Count & " geological units")
                End If

                MyDocument.Blocks.Add(MyPatameterParagraph)
                myLegend.MyText.Document = MyDocument
                ' The scheme must sit directly in a Grid; otherwise the cast or the Children call
                ' throws and the Catch below reports it. The legend takes the scheme's left, top
                ' and right margins and a zero bottom margin.
                Dim ParentGrid As Grid = CType(Me.Parent, Grid)
                myLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                ParentGrid.Children.Add(myLegend)
                ' Putting the legend in the scheme's own column is what SetColumn_Click relies on
                ' when it moves both together.
                Grid.SetColumn(myLegend, Grid.GetColumn(Me))
                AttachedLegend = myLegend 'Set reference to legend.
            End If
            '######################################### Update border and background ##################################################################################
            Me.BorderThickness = New Thickness(PlotBorderThickness)
            ' The border is reapplied from the stored fields on every redraw, which is why
            ' BorderColor_Click and BorderWidth_Click only update the fields and then call
            ' RedrawScheme.
            Me.BorderBrush = New SolidColorBrush(PlotBorderColor)
            '##################################################################################################################
            myCanvas.Children.Clear()

            '############################################## Update Vertical Axis #################################################################
            If IsVisibleDepthAxis = True Then
                myDepthPlot.Visibility = Windows.Visibility.Visible
                ' DepthAxisWidth sizes the whole plot that hosts the axis, not just the axis line,
                ' so labels must fit inside this width.
                myDepthPlot.Width = DepthAxisWidth

                ' The maximum is only overwritten for a positive PlotMaxDepth; with 0 or a
                ' negative value the axis keeps whatever maximum it had before.
                If PlotMaxDepth > 0 Then
                    myDepthAxis.Maximum = PlotMaxDepth
                End If

                myDepthAxis.AbsoluteMinimum = 0 'to avoid the situation after render that minimum will be at first value and not necessary 0)
                myDepthAxis.EndPosition = 0
                ' StartPosition 1 and EndPosition 0 reverse the vertical axis so 0 is at the top
                ' and depth grows downward, which matches the canvas, where Canvas.Top also grows
                ' downward.
                myDepthAxis.StartPosition = 1
                ' Pan and zoom are turned off so the axis scale cannot move away from the fixed
                ' depth-to-pixel mapping used for the hatches below.
                myDepthAxis.IsPanEnabled = False
                myDepthAxis.IsZoomEnabled = False
                myDepthAxis.IsAxisVisible = IsVisibleDepthAxis
                myDepthAxis.Position = OxyPlot.Axes.AxisPosition.Left
            Else
                ' Collapsed rather than Hidden, so the axis plot takes no layout space while the
                ' axis is off.
                myDepthPlot.Visibility = Windows.Visibility.Collapsed
            End If
            '########################## Update Altitude Above Sea Axis ########################################################################
            If IsVisibleAltitudeAxis = True Then
                myAltitudePlot.Visibility = Windows.Visibility.Visible
                myAltitudePlot.Width = AltitudeAxisWidth
                myAltAxis.IsPanEnabled = False
                myAltAxis.IsZoomEnabled = False
                myAltAxis.IsAxisVisible = IsVisibleAltitudeAxis
                myAltAxis.Position = OxyPlot.Axes.AxisPosition.Left
                ' PositionTier 1 moves the altitude axis one tier outward from the left edge, so
                ' it does not overlap a left axis on tier 0.
                myAltAxis.PositionTier = 1
                myAltAxis.Maximum = AltitudeStart
                ' The altitude axis spans the same depth range measured down from the wellhead;
                ' for example, a wellhead at 250 and a depth maximum of 100 give an axis from 150
                ' to 250. It reads myDepthAxis.Maximum, so the depth-axis block above must run
                ' first, and when that block is skipped the maximum left from earlier is used.
                myAltAxis.Minimum = AltitudeStart - myDepthAxis.Maximum
                myAltAxis.AxislineColor = System.Windows.Media.Colors.Black
                myAltAxis.AxislineStyle = OxyPlot.LineStyle.Solid
            Else
                myAltitudePlot.Visibility = Windows.Visibility.Collapsed
            End If
            '###################################################################################################################################
            myDepthPlot.RefreshPlot(True) 'Redraw the plot, verticals axis... Zoom in plot must be at start (1:1).
            myAltitudePlot.RefreshPlot(True) 'Redraw the plot with both axes.
            '###################################################################################################################################

            '################## Values for orientation if mousedown a plot ###############################################################
            Dim mPlotWidth As Decimal = myCanvas.ActualWidth 'Width of my canvas.
            Dim mPlotHeight As Decimal = myCanvas.ActualHeight 'Height of my canvas.

            'Here we calculate the height and other parameters in order to draw the line at the righ position specified by data. 
            For i = 0 To GeoItems.Count - 1
                ' Units that end below PlotMaxDepth are skipped whole rather than clipped, while a
                ' unit ending exactly at PlotMaxDepth is drawn down to the bottom edge.
                If GeoItems(i)._To <= PlotMaxDepth Then
                    Dim MyGeoHatch As New c_SourceData_GeologyHatch
                    ' The hatch control gets a freshly constructed item, and only its colour and
                    ' hatch fields are copied from the unit. Depth is not passed because this
                    ' method positions the control on the canvas itself.
                    MyGeoHatch.Geology = New myDataClass.GeologicalScheme_Item("LL", "LL", 0, 0, Nothing, Nothing, Nothing, Nothing)
                    MyGeoHatch.Geology.BackgroundColor = GeoItems(i).BackgroundColor
                    MyGeoHatch.Geology.ForegroundColor = GeoItems(i).ForegroundColor
                    MyGeoHatch.Geology.HatchFile = GeoItems(i).HatchFile
                    MyGeoHatch.Geology.HatchRotation = GeoItems(i).HatchRotation
                    MyGeoHatch.Geology.HatchStyle = GeoItems(i).HatchStyle
                    If DisplayMode = "Hatch" Then
                        ' In Hatch mode the block fills the full canvas width, and Canvas.Left is
                        ' never set, so it sits at the left edge.
                        MyGeoHatch.Width = mPlotWidth
                        ' Depth maps linearly to pixels: height is the unit's thickness as a share
                        ' of PlotMaxDepth, times the canvas height. For example, PlotMaxDepth 100,
                        ' canvas height 500 and a unit from 20 to 35 give a height of 15/100*500 =
                        ' 75 and a top of 20/100*500 = 100.
                        MyGeoHatch.Height = ((GeoItems(i)._To - GeoItems(i)._From) / PlotMaxDepth) * mPlotHeight
                        myCanvas.Children.Add(MyGeoHatch)
                        ' Top uses the same scaling as height, so units whose depth ranges touch
                        ' also touch on screen, with no gap or overlap.
                        Canvas.SetTop(MyGeoHatch, (GeoItems(i)._From / PlotMaxDepth) * mPlotHeight)
                    ElseIf DisplayMode = "HatchText" Then
                        ' HatchText splits the width by HatchRatio percent. With ratio 30 and
                        ' canvas width 200, the hatch is 0.3*200-2 = 58 wide, and the text box
                        ' below starts at 60 and is 0.7*200 = 140 wide, leaving a 2-pixel gap
                        ' between them.
                        MyGeoHatch.Width = (HatchRatio / 100) * mPlotWidth - 2
                        MyGeoHatch.Height = ((GeoItems(i)._To - GeoItems(i)._From) / PlotMaxDepth) * mPlotHeight
                        myCanvas.Children.Add(MyGeoHatch)
                        Canvas.SetTop(MyGeoHatch, (GeoItems(i)._From / PlotMaxDepth) * mPlotHeight)

                        ' Each unit gets its own RichTextBox. The transparent background lets the
                        ' scheme background show through, and the gray border marks the unit's
                        ' depth extent.
                        Dim rt As New Controls.RichTextBox
                        rt.BorderBrush = New SolidColorBrush(Colors.Gray)
                        rt.Padding = New Thickness(0)
                        rt.Background = New SolidColorBrush(Colors.Transparent)

                        'Set text formatting
                        Dim MyDocument As New Documents.FlowDocument
                        ' TextMode selects which fields of the unit are written, and its strings
                        ' must match those set by the TextMode_ handlers; any other value leaves
                        ' the document empty. Header lines are bold SteelBlue and description
                        ' lines plain black, all at size 10 with no margin or padding.
                        Select Case TextMode
                            Case "ID"
                                Dim MyGeologyIDParagraph As New Documents.Paragraph
                                MyGeologyIDParagraph.FontSize = 10
                                MyGeologyIDParagraph.Padding = New Thickness(0)
                                MyGeologyIDParagraph.Margin = New Thickness(0)
                                MyGeologyIDParagraph.FontWeight = FontWeights.Bold
                                MyGeologyIDParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyGeologyIDParagraph.Inlines.Add(GeoItems(i).GeoID.ToString)
                                MyDocument.Blocks.Add(MyGeologyIDParagraph)
                            Case "Name"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)
                            Case "IDName"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                ' ID and name are joined with " - ", so an ID "Q1" and a name
                                ' "Sand" give "Q1 - Sand".
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).GeoID.ToString & " - " & GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)
                            ' The description modes add a second paragraph, so the description
                            ' starts on its own line under the bold header.
                            Case "IDNameDescription"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).GeoID.ToString & " - " & GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)

                                Dim MyDescriptionGeologyParagraph As New Documents.Paragraph
                                MyDescriptionGeologyParagraph.FontSize = 10
                                MyDescriptionGeologyParagraph.Padding = New Thickness(0)
                                MyDescriptionGeologyParagraph.Margin = New Thickness(0)
                                MyDescriptionGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                                MyDescriptionGeologyParagraph.Inlines.Add(GeoItems(i).Description.ToString)
                                MyDocument.Blocks.Add(MyDescriptionGeologyParagraph)
                            Case "NameDescription"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)

                                Dim MyDescriptionGeologyParagraph As New Documents.Paragraph
                                MyDescriptionGeologyParagraph.FontSize = 10
                                MyDescriptionGeologyParagraph.Padding = New Thickness(0)
                                MyDescriptionGeologyParagraph.Margin = New Thickness(0)
                                MyDescriptionGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                                MyDescriptionGeologyParagraph.Inlines.Add(GeoItems(i).Description.ToString)
                                MyDocument.Blocks.Add(MyDescriptionGeologyParagraph)
                            Case "IDNameDescriptionComment"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).GeoID.ToString & " - " & GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)

                                Dim MyDescriptionGeologyParagraph As New Documents.Paragraph
                                MyDescriptionGeologyParagraph.FontSize = 10
                                MyDescriptionGeologyParagraph.Padding = New Thickness(0)
                                MyDescriptionGeologyParagraph.Margin = New Thickness(0)
                                MyDescriptionGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                                ' The comment is appended in parentheses after the description, so
                                ' "Fine grained" with comment "wet" gives "Fine grained (wet)".
                                MyDescriptionGeologyParagraph.Inlines.Add(GeoItems(i).Description.ToString & " (" & GeoItems(i).Comment.ToString & ")")
                                MyDocument.Blocks.Add(MyDescriptionGeologyParagraph)
                        End Select

                        rt.Document = MyDocument
                        rt.Width = ((100 - HatchRatio) / 100) * mPlotWidth
                        ' The text box height uses the same scaling as the hatch, so the text
                        ' spans exactly the unit's depth interval.
                        rt.Height = ((GeoItems(i)._To - GeoItems(i)._From) / PlotMaxDepth) * mPlotHeight
                        ' A new RichTextBoxFormatBar is created for each text box and attached
                        ' through RichTextBoxFormatBarManager, giving each box its own formatting
                        ' toolbar.
                        Dim frmt As New Microsoft.Windows.Controls.RichTextBoxFormatBar
                        Microsoft.Windows.Controls.RichTextBoxFormatBarManager.SetFormatBar(rt, frmt)

                        myCanvas.Children.Add(rt)
                        Canvas.SetTop(rt, (GeoItems(i)._From / PlotMaxDepth) * mPlotHeight)
                        ' Canvas.Left equals the hatch share of the width, so the text begins
                        ' where the hatch area ends, just after its 2-pixel gap.
                        Canvas.SetLeft(rt, (HatchRatio / 100) * mPlotWidth)
                    ElseIf DisplayMode = "Text" Then
                        ' Text mode builds the same document as HatchText but draws no hatch
                        ' block; the text box takes the full canvas width and keeps the default
                        ' left edge.
                        Dim rt As New Controls.RichTextBox
                        rt.BorderBrush = New SolidColorBrush(Colors.Gray)
                        rt.Padding = New Thickness(0)
                        rt.Background = New SolidColorBrush(Colors.Transparent)

                        'Set text formatting
                        Dim MyDocument As New Documents.FlowDocument
                        ' These are the same TextMode choices as in the HatchText branch, so a
                        ' change to one branch has to be repeated here to keep the two modes
                        ' alike.
                        Select Case TextMode
                            Case "ID"
                                Dim MyGeologyIDParagraph As New Documents.Paragraph
                                MyGeologyIDParagraph.FontSize = 10
                                MyGeologyIDParagraph.Padding = New Thickness(0)
                                MyGeologyIDParagraph.Margin = New Thickness(0)
                                MyGeologyIDParagraph.FontWeight = FontWeights.Bold
                                MyGeologyIDParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyGeologyIDParagraph.Inlines.Add(GeoItems(i).GeoID.ToString)
                                MyDocument.Blocks.Add(MyGeologyIDParagraph)
                            Case "Name"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)
                            Case "IDName"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).GeoID.ToString & " - " & GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)
                            Case "IDNameDescription"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).GeoID.ToString & " - " & GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)

                                Dim MyDescriptionGeologyParagraph As New Documents.Paragraph
                                MyDescriptionGeologyParagraph.FontSize = 10
                                MyDescriptionGeologyParagraph.Padding = New Thickness(0)
                                MyDescriptionGeologyParagraph.Margin = New Thickness(0)
                                MyDescriptionGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                                MyDescriptionGeologyParagraph.Inlines.Add(GeoItems(i).Description.ToString)
                                MyDocument.Blocks.Add(MyDescriptionGeologyParagraph)
                            Case "NameDescription"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)

                                Dim MyDescriptionGeologyParagraph As New Documents.Paragraph
                                MyDescriptionGeologyParagraph.FontSize = 10
                                MyDescriptionGeologyParagraph.Padding = New Thickness(0)
                                MyDescriptionGeologyParagraph.Margin = New Thickness(0)
                                MyDescriptionGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                                MyDescriptionGeologyParagraph.Inlines.Add(GeoItems(i).Description.ToString)
                                MyDocument.Blocks.Add(MyDescriptionGeologyParagraph)
                            Case "IDNameDescriptionComment"
                                Dim MyNameGeologyParagraph As New Documents.Paragraph
                                MyNameGeologyParagraph.FontSize = 10
                                MyNameGeologyParagraph.Padding = New Thickness(0)
                                MyNameGeologyParagraph.Margin = New Thickness(0)
                                MyNameGeologyParagraph.FontWeight = FontWeights.Bold
                                MyNameGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.SteelBlue)
                                MyNameGeologyParagraph.Inlines.Add(GeoItems(i).GeoID.ToString & " - " & GeoItems(i).Name.ToString)
                                MyDocument.Blocks.Add(MyNameGeologyParagraph)

                                Dim MyDescriptionGeologyParagraph As New Documents.Paragraph
                                MyDescriptionGeologyParagraph.FontSize = 10
                                MyDescriptionGeologyParagraph.Padding = New Thickness(0)
                                MyDescriptionGeologyParagraph.Margin = New Thickness(0)
                                MyDescriptionGeologyParagraph.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
                                MyDescriptionGeologyParagraph.Inlines.Add(GeoItems(i).Description.ToString & " (" & GeoItems(i).Comment.ToString & ")")
                                MyDocument.Blocks.Add(MyDescriptionGeologyParagraph)
                        End Select

                        rt.Document = MyDocument
                        rt.Width = mPlotWidth
                        rt.Height = ((GeoItems(i)._To - GeoItems(i)._From) / PlotMaxDepth) * mPlotHeight
                        Dim frmt As New Microsoft.Windows.Controls.RichTextBoxFormatBar
                        Microsoft.Windows.Controls.RichTextBoxFormatBarManager.SetFormatBar(rt, frmt)

                        myCanvas.Children.Add(rt)
                        Canvas.SetTop(rt, (GeoItems(i)._From / PlotMaxDepth) * mPlotHeight)
                    End If
                End If
            Next

        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so callers of RedrawScheme never
            ' receive an exception from it.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Change background to solid color.
    ''' </summary>
    Private Sub Background_SolidColor_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' The background is not kept in a field and RedrawScheme never resets it. It is set
        ' directly on the control and copied to the attached legend so both share one look.
        Try
            Dim WinColorDialog As New WinColor
            WinColorDialog.ShowDialog()

            ' IsApply is only true when the dialog was confirmed; on cancel nothing changes.
            If WinColorDialog.IsApply = True Then
                Me.Background = New SolidColorBrush(WinColorDialog.myColorCanvas.SelectedColor)
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = New SolidColorBrush(WinColorDialog.myColorCanvas.SelectedColor)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Assigns the gradient brush from the dialog's preview element to the scheme and the legend,
    ''' so one brush object serves both.
    ''' </summary>
    Private Sub Backgound_LinearGradient_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim WinBackgroundDialog As New WinLinearBackground
            WinBackgroundDialog.ShowDialog()

            If WinBackgroundDialog.IsApply = True Then
                Me.Background = WinBackgroundDialog.myGradient.Background
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = WinBackgroundDialog.myGradient.Background
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the linear gradient handler, but takes its brush from a radial gradient dialog.
    ''' </summary>
    Private Sub Background_RadialGradient_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim WinBackgroundDialog As New WinRadialBackgroundDialog
            WinBackgroundDialog.ShowDialog()

            If WinBackgroundDialog.IsApply = True Then
                Me.Background = WinBackgroundDialog.myGradient.Background
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = WinBackgroundDialog.myGradient.Background
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Change border color.
    ''' </summary>
    Private Sub BorderColor_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim WinColorDialog As New WinColor
            ' The dialog opens on the current border colour, so confirming it unchanged leaves the
            ' border as it was.
            WinColorDialog.myColorCanvas.SelectedColor = PlotBorderColor
            WinColorDialog.ShowDialog()

            If WinColorDialog.IsApply = True Then
                PlotBorderColor = WinColorDialog.myColorCanvas.SelectedColor 'Update scheme border color.
                If Not IsNothing(AttachedLegend) Then
                    ' RedrawScheme does not touch the legend's border, so the legend brush is set
                    ' here directly.
                    AttachedLegend.BorderBrush = New SolidColorBrush(WinColorDialog.myColorCanvas.SelectedColor)
                End If
                ' The redraw applies the new PlotBorderColor to the scheme's BorderBrush.
                RedrawScheme() 'Repaint the plot scheme.
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Set margin on each side.
    ''' </summary>
    Private Sub SchemeMargin_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim mPlotMargin As Decimal = Me.Margin.Left
            ' An empty answer from Cancel or non-numeric text fails to parse and changes nothing.
            ' The same holds for every TryParse in the handlers below.
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", Me.Margin.Left), mPlotMargin) Then Exit Sub 'Parse value

            ' One value is applied to all four sides. Only the left side is compared, so a value
            ' equal to the current left margin is ignored and a negative value is rejected.
            If mPlotMargin >= 0 And mPlotMargin <> Me.Margin.Left Then
                Me.Margin = New Thickness(mPlotMargin) 'Update scheme margin.
                If Not IsNothing(AttachedLegend) Then 'legend update
                    ' The legend mirrors the left, top and right margins but keeps a zero bottom
                    ' margin, matching how RedrawScheme created it.
                    AttachedLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                End If
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BorderWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim iThickness As Decimal = PlotBorderThickness
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", PlotBorderThickness), iThickness) Then Exit Sub 'Parse value

            ' Negative and unchanged values are ignored. PlotBorderThickness is an Integer, so the
            ' Decimal is rounded to the nearest even integer on assignment: 2.5 becomes 2 and 3.5
            ' becomes 4.
            If iThickness >= 0 And iThickness <> PlotBorderThickness Then
                PlotBorderThickness = iThickness
                If Not IsNothing(AttachedLegend) Then
                    ' The legend's border width is set here because RedrawScheme applies the
                    ' border only to the scheme itself.
                    AttachedLegend.BorderThickness = New Thickness(iThickness)
                End If
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The axis visibility handlers only flip a flag; RedrawScheme then shows or collapses the axis
    ''' plot and sets its width.
    ''' </summary>
    Private Sub DepthAxis_IsVisible_True_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        IsVisibleDepthAxis = True 'Update scheme property.
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_IsVisible_False_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        IsVisibleDepthAxis = False 'Update scheme property.
        RedrawScheme()
    End Sub

    ''' <summary>
    ''' Showing the altitude axis makes RedrawScheme recompute its range from AltitudeStart and the
    ''' depth axis maximum.
    ''' </summary>
    Private Sub AltitudeAxis_IsVisible_True_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        IsVisibleAltitudeAxis = True 'Update scheme property.
        RedrawScheme()
    End Sub

    Private Sub AltitudeAxis_IsVisible_False_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        IsVisibleAltitudeAxis = False 'Update scheme property.
        RedrawScheme()
    End Sub

    Private Sub DepthAxis_SetInterval_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' IntervalLength is OxyPlot's preferred screen distance between major ticks, so a
            ' larger value gives fewer labels. It lives on the axis, not in a field, and persists
            ' because RedrawScheme never resets it.
            Dim iWorkingValue As Decimal = myDepthAxis.IntervalLength
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", myDepthAxis.IntervalLength), iWorkingValue) Then Exit Sub 'Parse value

            ' Zero passes this check and is assigned like any other value; only negative or
            ' unchanged input is ignored.
            If iWorkingValue >= 0 And iWorkingValue <> myDepthAxis.IntervalLength Then
                myDepthAxis.IntervalLength = iWorkingValue
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub DepttAxis_SetWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' The stored width takes effect on the next redraw, and only while the depth axis is
            ' visible.
            Dim iWorkingValue As Decimal = DepthAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", DepthAxisWidth), iWorkingValue) Then Exit Sub 'Parse value

            If iWorkingValue >= 0 And iWorkingValue <> DepthAxisWidth Then
                DepthAxisWidth = iWorkingValue
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetInterval_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' Same rule as the depth interval: the value is kept on myAltAxis itself and
            ' RedrawScheme leaves it as set.
            Dim iWorkingValue As Decimal = myAltAxis.IntervalLength
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", myAltAxis.IntervalLength), iWorkingValue) Then Exit Sub 'Parse value

            If iWorkingValue >= 0 And iWorkingValue <> myAltAxis.IntervalLength Then
                myAltAxis.IntervalLength = iWorkingValue
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AltitudeAxis_SetWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' AltitudeAxisWidth sizes the plot hosting the altitude axis and is applied by
            ' RedrawScheme only while that axis is visible.
            Dim iWorkingValue As Decimal = AltitudeAxisWidth
            If Not Decimal.TryParse(InputBox("Type values inverval.", "Border Width", AltitudeAxisWidth), iWorkingValue) Then Exit Sub 'Parse value

            If iWorkingValue >= 0 And iWorkingValue <> AltitudeAxisWidth Then
                AltitudeAxisWidth = iWorkingValue
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetColumn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' TryCast yields Nothing when the parent is not a Grid, which leads to the information
            ' message instead of an exception.
            Dim iGrid As Grid = TryCast(Me.Parent, Grid)
            If Not IsNothing(iGrid) Then
                ' Column moves are only offered when the scheme sits in the Grid named
                ' Plot_Body_Grid.
                If iGrid.Name = "Plot_Body_Grid" Then
                    Dim myWin As New WinSetColumn
                    Dim myColumns As New List(Of Integer)
                    ' With no ColumnDefinitions, the handler does nothing and shows no message.
                    If iGrid.ColumnDefinitions.Count > 0 Then
                        For i = 0 To iGrid.ColumnDefinitions.Count - 1
                            ' The dialog lists 1-based column numbers, while SelectedIndex is the
                            ' 0-based Grid column. With three columns the list is 1, 2, 3, and
                            ' choosing 2 gives index 1, which is the column used.
                            myColumns.Add(i + 1)
                        Next
                        myWin.cb_Column.ItemsSource = myColumns
                        ' The combo box opens on the scheme's current column.
                        myWin.cb_Column.SelectedIndex = Grid.GetColumn(Me) 'i select index of column.
                        myWin.ShowDialog() 'i show dialog.
                        If myWin.IsApply = True Then 'If dialog accepted modifications, then i change column number.
                            Grid.SetColumn(Me, myWin.cb_Column.SelectedIndex)
                            If Not IsNothing(AttachedLegend) Then
                                ' The legend moves with the scheme so it stays in the column of
                                ' the scheme it describes.
                                Grid.SetColumn(AttachedLegend, myWin.cb_Column.SelectedIndex)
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

    Private Sub SetWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim oldWidth As Decimal = Me.ActualWidth
            Dim SWidth As String = InputBox("Type the width value.", "Width", Me.ActualWidth)
            ' An empty answer, as from Cancel, changes nothing.
            If SWidth <> "" Then
                ' The result of TryParse is not checked. On non-numeric text it sets oldWidth to
                ' 0, which then takes the auto-width branch below.
                Decimal.TryParse(SWidth, oldWidth)
                If oldWidth > 0 Then
                    ' The legend gets the same width so the two stay aligned in their shared
                    ' column.
                    Me.Width = oldWidth
                    If Not IsNothing(AttachedLegend) Then
                        AttachedLegend.Width = oldWidth
                    End If
                    RedrawScheme()
                Else
                    ' A zero or negative value sets Width to NaN, which WPF treats as auto width
                    ' from layout; the legend follows the same rule.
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

    ''' <summary>
    ''' These three handlers set the DisplayMode strings that RedrawScheme compares against. Any
    ''' other value clears the canvas and draws no units.
    ''' </summary>
    Private Sub DisplayMode_OnlyHatch_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        DisplayMode = "Hatch"
        RedrawScheme()
    End Sub

    Private Sub DisplayMode_HatchandText_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        DisplayMode = "HatchText"
        RedrawScheme()
    End Sub

    Private Sub DisplayMode_OnlyText_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        DisplayMode = "Text"
        RedrawScheme()
    End Sub

    Private Sub HatchSize_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim iHatchRatio As Decimal = HatchRatio
            ' HatchRatio is the hatch's share of the canvas width in percent and is used only in
            ' HatchText mode; 30 gives 30 percent hatch and 70 percent text.
            If Not Decimal.TryParse(InputBox("Type the width of hatch in relation to text in %.", "Width", HatchRatio), iHatchRatio) Then Exit Sub
            ' Only a changed, non-negative ratio is applied.
            If iHatchRatio >= 0 And iHatchRatio <> HatchRatio Then
                HatchRatio = iHatchRatio
                RedrawScheme()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each TextMode handler stores one of the strings matched in RedrawScheme's Select Case and
    ''' then redraws. The text only shows in HatchText and Text display modes.
    ''' </summary>
    Private Sub TextMode_ID_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        TextMode = "ID"
        RedrawScheme()
    End Sub

    Private Sub TextMode_Name_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        TextMode = "Name"
        RedrawScheme()
    End Sub

    Private Sub TextMode_IDName_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        TextMode = "IDName"
        RedrawScheme()
    End Sub
    ''' <summary>
    ''' Sets the mode that writes "ID - Name" in bold, with the description on a separate plain line
    ''' below.
    ''' </summary>
    Private Sub TextMode_IDNameDescription_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        TextMode = "IDNameDescription"
        RedrawScheme()
    End Sub

    ''' <summary>
    ''' Sets the mode that writes the name alone as the bold header, with the description on a
    ''' separate plain line below.
    ''' </summary>
    Private Sub TextMode_NameDescription_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        TextMode = "NameDescription"
        RedrawScheme()
    End Sub

    ''' <summary>
    ''' Sets the fullest mode: ID and name as the header, then the description followed by the
    ''' comment in parentheses.
    ''' </summary>
    Private Sub TextMode_IDNameDecsriptionComment_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        TextMode = "IDNameDescriptionComment"
        RedrawScheme()
    End Sub
End Class
