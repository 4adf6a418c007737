Imports System.Windows

Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' The three myActive fields hold whichever well plot, section editor and 2D section plot is
    ''' current. They are Nothing until code assigns them, so any reader must allow for that. They
    ''' are not WithEvents, so a Handles clause cannot bind to them, and assigning a new object
    ''' rewires no handlers.
    ''' </summary>
    Public myActivePlot As c_Plotter_Area
    ''' <summary>
    ''' This field follows the same rules as myActivePlot. It is Nothing until set, and replacing it
    ''' moves no event handlers.
    ''' </summary>
    Public myActiveSectionEditor As c_SectionEdit
    ''' <summary>
    ''' This field follows the same rules as myActivePlot. It is Nothing until set, and replacing it
    ''' moves no event handlers.
    ''' </summary>
    Public myActive2DPlot As c_2DPlotter_Area

    ''' <summary>
    ''' Every control field from here down is WithEvents so that methods in other files of this
    ''' partial class can attach to it with Handles. Assigning a different object to such a field
    ''' moves those handlers to the new object, and assigning Nothing detaches them. The field type
    ''' here is this class itself.
    ''' </summary>
    Friend WithEvents RibbonWindow As Global.WellPlotter.MainWindow
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid
    Friend WithEvents Ribbon As Global.Microsoft.Windows.Controls.Ribbon.Ribbon
    ''' <summary>
    ''' The project commands sit in the application menu as split items, unlike the tab commands
    ''' further down.
    ''' </summary>
    Friend WithEvents rb_Project_Open As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem
    Friend WithEvents rb_Project_Save As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem
    Friend WithEvents rb_Project_New As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem
    Friend WithEvents rb_ActivePlot_Export As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem
    Friend WithEvents rb_ActivePlot_ExportVisiblePart As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem
    Friend WithEvents rb_HydroOfficeOnline As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    Friend WithEvents rb_Help As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    Friend WithEvents rb_About As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    Friend WithEvents DetachLicese As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    Friend WithEvents rb_Close As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' The ribbon has three contextual tab groups: one for the well plot, one for the section
    ''' editor and one for the 2D section view. The tabs declared below belong to these groups.
    ''' </summary>
    Friend WithEvents r_Plot_Context As Global.Microsoft.Windows.Controls.Ribbon.RibbonContextualTabGroup
    Friend WithEvents r_SectionEditor_Context As Global.Microsoft.Windows.Controls.Ribbon.RibbonContextualTabGroup
    Friend WithEvents r_Section_View As Global.Microsoft.Windows.Controls.Ribbon.RibbonContextualTabGroup
    Friend WithEvents HomeTab As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    Friend WithEvents rb_Panel_Wells As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Panel_DataSources As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Panel_Sections As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Map As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_3DView As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_NewPlot As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DView As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents cTab_Plot_Main As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    ''' <summary>
    ''' There are ten resolution items, one per named value. The 2D section plot repeats the same
    ''' ten values in its own set further down.
    ''' </summary>
    Friend WithEvents rb_Plot_DPIResolution_60 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_75 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_96 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_120 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_150 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_200 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_300 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_400 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_600 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_DPIResolution_800 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Width As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Height As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_MaximalDepth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' Each background option (solid, linear gradient, radial gradient) is a separate menu item.
    ''' The same three-item pattern repeats for the header, footer, body and item of both plot
    ''' kinds.
    ''' </summary>
    Friend WithEvents rb_Plot_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' Visibility uses two separate items per area, one for visible and one for hidden, rather than
    ''' a single toggle.
    ''' </summary>
    Friend WithEvents rb_Header_Visibility_Visible As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Header_Visibility_Hidden As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Footer_Visibility_Visible As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Footer_Visibility_Hidden As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents cTab_Plot_Header As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    Friend WithEvents rb_Plot_Header_Margin As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Header_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Header_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Header_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Header_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Header_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Header_ClearContent As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' The header gallery holds exactly six items and the footer gallery holds three. The 2D
    ''' galleries below have the same counts, so adding an entry to one kind needs a matching field
    ''' in the other.
    ''' </summary>
    Friend WithEvents rb_HeadersGallery As Global.Microsoft.Windows.Controls.Ribbon.RibbonGallery
    Friend WithEvents Header1 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents Header2 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents Header3 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents Header4 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents Header5 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents Header6 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents cTab_Plot_Footer As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    Friend WithEvents rb_Plot_Footer_Margin As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Footer_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Footer_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Footer_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Footer_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Footer_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Footer_ClearContent As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_FooterGallery As Global.Microsoft.Windows.Controls.Ribbon.RibbonGallery
    Friend WithEvents Footer1 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents Footer2 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents Footer3 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents cTab_Plot_Content As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    Friend WithEvents rb_Plot_Body_Margin As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Body_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Body_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Body_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Body_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Body_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Body_Gridlines_Show As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Body_Gridlines_Hide As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Body_ColumnDefinition As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' These two items are the column-size choices for the plot body. Their names are used as they
    ''' stand in any Handles clauses.
    ''' </summary>
    Friend WithEvents rb_Body_ColumnsSize_ByContent As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Body_Gridlines_ColumnsSize_Uniform As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents cTab_Plot_Content2 As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    ''' <summary>
    ''' In the well plot, content is added through menu items. The 2D plot uses plain buttons for
    ''' this instead.
    ''' </summary>
    Friend WithEvents Plot_Add_TechnicalScheme As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents Plot_Add_GeologicalScheme As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents Plot_Add_NumericalData As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents Plot_Add_HeatMap As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents Plot_Add_ImagesColumn As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents Plot_Add_TextColumn As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents Plot_Add_StructuralColumn As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents Plot_Add_TimeSeriesColumn As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents Plot_Add_CustomTextColumn As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Body_ClearContent As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' Clearing only the selected item exists for the well plot alone. No 2D field matches it.
    ''' </summary>
    Friend WithEvents rb_Plot_Body_ClearSelected As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Item_Width As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Item_Margin As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Item_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Item_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Item_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_Plot_Item_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_Plot_Item_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' This is the section editor tab, the only tab in the section editor context group.
    ''' </summary>
    Friend WithEvents cTab_SectionEditor_Main As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    ''' <summary>
    ''' The heat map entry is a menu button, and its create and delete actions are the two items
    ''' inside it.
    ''' </summary>
    Friend WithEvents rb_SectionEditor_HeatMap As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuButton
    Friend WithEvents rb_SectionEditor_CreateHeatMap As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_SectionEditor_DeleteHeatMap As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_SectionEditor_SetStartWell As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_SectionEditor_SetEndWell As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_SectionEditor_AddLayer As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_SectionEditor_SelectLayer As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_SectionEditor_Delete As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' These six commands are radio buttons, not plain buttons, so each carries a checked state.
    ''' Code that reads the current editing mode depends on that state. The grouping between them is
    ''' not set here.
    ''' </summary>
    Friend WithEvents rb_SectionEditor_TopSlice As Global.Microsoft.Windows.Controls.Ribbon.RibbonRadioButton
    Friend WithEvents rb_SectionEditor_BottomSlice As Global.Microsoft.Windows.Controls.Ribbon.RibbonRadioButton
    Friend WithEvents rb_SectionEditor_NewPoint As Global.Microsoft.Windows.Controls.Ribbon.RibbonRadioButton
    Friend WithEvents rb_SectionEditor_ClearPoint As Global.Microsoft.Windows.Controls.Ribbon.RibbonRadioButton
    Friend WithEvents rb_SectionEditor_MovePoint As Global.Microsoft.Windows.Controls.Ribbon.RibbonRadioButton
    Friend WithEvents rb_SectionEditor_PointPosition As Global.Microsoft.Windows.Controls.Ribbon.RibbonRadioButton
    ''' <summary>
    ''' This button is a plain button, not one of the radio buttons above. Pressing it does not
    ''' change which mode is checked.
    ''' </summary>
    Friend WithEvents rb_SectionEditor_FinishEditation As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' From here the 2D section plot repeats the well-plot layout member for member under a 2D
    ''' prefix. A control added to one set has no partner in the other unless it is also declared
    ''' there.
    ''' </summary>
    Friend WithEvents cTab_2DPlot_Main As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    Friend WithEvents rb_2DPlot_DPIResolution_60 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_75 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_96 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_120 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_150 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_200 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_300 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_400 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_600 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_DPIResolution_800 As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Width As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Height As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DHeader_Visibility_Visible As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DHeader_Visibility_Hidden As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DFooter_Visibility_Visible As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DFooter_Visibility_Hidden As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents cTab_2DPlot_Header As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    Friend WithEvents rb_2DPlot_Header_Margin As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Header_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Header_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Header_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Header_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Header_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Header_ClearContent As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DHeadersGallery As Global.Microsoft.Windows.Controls.Ribbon.RibbonGallery
    Friend WithEvents rb_2DHeader1 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents rb_2DHeader2 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents rb_2DHeader3 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents rb_2DHeader4 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents rb_2DHeader5 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents rb_2DHeader6 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents cTab_2DPlot_Footer As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    Friend WithEvents rb_2DPlot_Footer_Margin As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Footer_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Footer_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Footer_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Footer_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Footer_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Footer_ClearContent As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DFooterGallery As Global.Microsoft.Windows.Controls.Ribbon.RibbonGallery
    Friend WithEvents rb_2DFooter1 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents rb_2DFooter2 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents rb_2DFooter3 As Global.Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    Friend WithEvents cTab_2DPlot_Content As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    Friend WithEvents rb_2DPlot_Body_Margin As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Body_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Body_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Body_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Body_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Body_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DBody_Gridlines_Show As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DBody_Gridlines_Hide As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Body_ColumnDefinition As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' The row definition button exists only for the 2D plot, because the well-plot body declares
    ''' only a column definition.
    ''' </summary>
    Friend WithEvents rb_2DPlot_Body_RowDefinition As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DBody_ColumnsSize_ByContent As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DBody_Gridlines_ColumnsSize_Uniform As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents cTab_2DPlot_Content2 As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    ''' <summary>
    ''' The leading underscore is required: a Visual Basic identifier cannot begin with a digit, so
    ''' these names cannot start with 2D. Renaming them without a leading letter or underscore will
    ''' not compile.
    ''' </summary>
    Friend WithEvents _2DPlot_Add_Scheme As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents _2DPlot_Add_GeoLegend As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents _2DPlot_Add_Image As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents _2DPlot_Add_Text As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Body_ClearContent As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Item_Width As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Item_Margin As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Item_Background_SolidColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Item_Background_LinearGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Item_Background_RadialGradient As Global.Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    Friend WithEvents rb_2DPlot_Item_BorderColor As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    Friend WithEvents rb_2DPlot_Item_BorderWidth As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    ''' <summary>
    ''' These fields make up the AvalonDock layout. The docking manager hosts panes, a DockablePane
    ''' holds DockableContent items that can be docked or floated, and the DocumentPane holds the
    ''' document area.
    ''' </summary>
    Friend WithEvents myDockPanel As Global.AvalonDock.DockingManager
    Friend WithEvents LavyDock As Global.AvalonDock.DockablePane
    Friend WithEvents wndDocuments As Global.AvalonDock.DockableContent
    Friend WithEvents wndSectionData As Global.AvalonDock.DockableContent
    ''' <summary>
    ''' The section list and the source data panel are typed as this program's own controls, not
    ''' AvalonDock types. They are WithEvents so that their own events can be handled here.
    ''' </summary>
    Friend WithEvents my2DSectionList As Global.WellPlotter.c_SectionList
    Friend WithEvents wndFunctionsTree As Global.AvalonDock.DockableContent
    Friend WithEvents mySourceData As Global.WellPlotter.c_SourceData
    Friend WithEvents DocoumentArea As Global.AvalonDock.DocumentPane

End Class
