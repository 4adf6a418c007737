Imports HelixToolkit
Imports HelixToolkit.Wpf
Imports System.Windows
Imports System.Windows.Media
Imports Microsoft.Windows.Controls.Ribbon

Partial Public Class Main
    Inherits RibbonWindow

    Friend WithEvents _3DView As Main
    Friend WithEvents myGrid As System.Windows.Controls.Grid
    Friend WithEvents Ribbon As Microsoft.Windows.Controls.Ribbon.Ribbon
    Friend WithEvents SaveImage As RibbonButton
    Friend WithEvents RibbonButton1 As RibbonButton
    Friend WithEvents rb_3DRefreshModel As RibbonButton
    Friend WithEvents rb_CoordinateSystem_Visbile As RibbonMenuItem
    Friend WithEvents rb_CoordineteSystem_Hidden As RibbonMenuItem
    Friend WithEvents rb_FieldOfView_Visbile As RibbonMenuItem
    Friend WithEvents rb_FieldOfView_Hidden As RibbonMenuItem
    Friend WithEvents rb_CoordinatesLabelsColor As RibbonMenuItem
    Friend WithEvents rb_3DVerticalScaling As RibbonButton
    Friend WithEvents rb_3D_Grid As RibbonButton
    Friend WithEvents rb_3DWellsDefinition As RibbonButton
    Friend WithEvents rb_3DProfilesDefinition As RibbonButton
    Friend WithEvents rb_LayerThickness_True As RibbonMenuItem
    Friend WithEvents rb_LayerThickness_False As RibbonMenuItem
    Friend WithEvents rb_LayerThickness_Definition As RibbonMenuItem
    Friend WithEvents rb_WellsAs_Predefined As RibbonMenuItem
    Friend WithEvents rb_WellsAs_Custom As RibbonMenuItem
    Friend WithEvents rb_WellsAs_Geology As RibbonMenuItem
    Friend WithEvents rb_WellsWidth As RibbonButton
    Friend WithEvents rb_WellsLabel As RibbonMenuButton
    Friend WithEvents rb_WellsLabel_Visible As RibbonMenuItem
    Friend WithEvents rb_WellsLabel_Hidden As RibbonMenuItem
    Friend WithEvents rb_WellsLabel_FontSize As RibbonMenuItem
    Friend WithEvents rb_WellsLabel_FontColor As RibbonMenuItem
    Friend WithEvents rb_WellsLabel_BackColor As RibbonMenuItem
    Friend WithEvents rb_3DHatchScaling As RibbonButton
    Friend WithEvents rb_ShowSections_AsGeology As RibbonMenuItem
    Friend WithEvents rb_ShowSections_AsHeatmap As RibbonMenuItem
    Friend WithEvents rb_2DConent As RibbonButton
    Friend WithEvents rb_2DElement_Width As RibbonButton
    Friend WithEvents rb_2DElement_Rotation As RibbonButton
    Friend WithEvents rb_2DWell_Duplex_False As RibbonMenuItem
    Friend WithEvents rb_2DWell_Duplex_True As RibbonMenuItem
    Friend WithEvents rb_2DWell_Scalling_Width As RibbonMenuItem
    Friend WithEvents rb_2DWell_Scalling_Heigth As RibbonMenuItem
    Friend WithEvents rb_3D_AddImage As RibbonMenuItem
    Friend WithEvents rb_3D_Images As RibbonMenuItem
    Friend WithEvents rb_3D_AddSchape As RibbonMenuItem
    Friend WithEvents rb_3D_Shapes As RibbonMenuItem
    Friend WithEvents rb_3D_Lines As RibbonMenuItem
    Friend WithEvents rb_3D_Polygons As RibbonMenuItem
    Friend WithEvents rb_3D_AddGrid As RibbonMenuItem
    Friend WithEvents rb_3D_Grids As RibbonMenuItem
    Friend WithEvents scrl As System.Windows.Controls.Grid
    Friend WithEvents my3D As HelixViewport3D

#Region "3D View"
    Public Wells3DDefinition As New List(Of WellDefinitionItem)
    Public Wells3DLayerThickness As New List(Of WellLayerThicknessItem)
    Public Sections3DDefinition As New List(Of SectionDefinitionItem) 'Potrebne k postaveni modelu, dana pro jednotlive vrty
    Public Images3DDefinition As New List(Of Image3DItem)
    Public Points3DDefinition As New List(Of myDataClass.GIS_3DPoint)
    Public Lines3DDefinition As New List(Of myDataClass.GIS_3DLines)
    Public Polygons3DDefinition As New List(Of myDataClass.GIS_3DPolygons)
    Public Grids3DDefinition As New List(Of myDataClass.GIS_3DGrid)
    Public Rotation As Integer = 0

#End Region

#Region "2D View"
    Public Wells2DDefinition As New List(Of myDataClass.Well2DSet)
    Public Well2DWidth As Decimal
    'Scalling Factors
    Public ScalingFactor_Width As Decimal = 1D
    Public ScalingFactor_Heigth As Decimal = 1D
    Public IsDuplex As Boolean = False


    Public FirstLoad As Boolean = True
#End Region

#Region "EXPORT SETTINGS"
    Public ExportWidth As Integer
    Public ExportHeight As Integer
#End Region

#Region "SPOLECNE NASTAVENI VRTU"
    Public WellWidth As Decimal = 10
    Public WellsColor As System.Windows.Media.Color = Colors.SteelBlue
    Public WellsLabel_Visibility As Boolean = True
    Public WellsLabel_FontColor As System.Windows.Media.Color = Colors.Black
    Public WellsLabel_BackColor As System.Windows.Media.Color = Colors.LightGray
    Public WellsLabel_FontSize As Integer = 11
    Public UseLayerThickness As Boolean = False

    Public HatchScalingFactor As Decimal = 2
    Public VerticalScalingFactor As Decimal = 1D
    Public BoliRozsahy As Boolean = False


#End Region

#Region "3D GRID SETTINGS"
    Public IsGridVisible As Boolean = False
    Public GridMainLines_Width As Decimal = 2D
    Public GridMainLines_Color As System.Windows.Media.Color = ColorConverter.ConvertFromString("#FFE2E2E2")

    Public GridSecondLines_Width As Decimal = 1D
    Public GridSecondLines_Color As System.Windows.Media.Color = ColorConverter.ConvertFromString("#FFF2EFEF")
    Public GridSecondLines_Step As Decimal
    Public G_Xmax As Decimal = -0.0000132123D
    Public G_Xmin As Decimal = -0.0000132123D
    Public G_Ymax As Decimal = -0.0000132123D
    Public G_Ymin As Decimal = -0.0000132123D
    Public G_Zmax As Decimal = -0.0000132123D
    Public G_Zmin As Decimal = -0.0000132123D

    Public IsGridTop As Boolean = False
    Public IsGridBottom As Boolean = True
    Public IsGridLeft As Boolean = True
    Public IsGridRigth As Boolean = False
    Public IsGridFront As Boolean = False
    Public IsGridBack As Boolean = True

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds every 3D and 2D definition list from the application-wide data, then draws the model.
    ''' The lists are appended to and never cleared here, so each run of this handler adds to what
    ''' is already in them.
    ''' </summary>
    Private Sub _3DView_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The cursor is reset after the Try block, so it goes back to the arrow whether loading
        ' succeeds or the error message is shown.
        Me.Cursor = System.Windows.Input.Cursors.Wait
        Try
            '3DView
            Dim Layer_id As New List(Of String)
            ' Wells3DDefinition keeps the same order as WellsList.
            For i = 0 To My.MyWpfExtension.Application.WellsList.Count - 1
                Dim wl As New WellDefinitionItem(My.MyWpfExtension.Application.WellsList(i).ID,
                                                 My.MyWpfExtension.Application.WellsList(i).Name,
                                                 My.MyWpfExtension.Application.WellsList(i).X,
                                                 My.MyWpfExtension.Application.WellsList(i).Y,
                                                 My.MyWpfExtension.Application.WellsList(i).Z,
                                                 My.MyWpfExtension.Application.WellsList(i).Depth)

                Wells3DDefinition.Add(wl)

                Dim wdid As String = wl.WellID
                ' Scans every geological scheme item for each well. A well with no matching items
                ' adds no layer IDs. A layer shared by several wells is added once per well here,
                ' and the duplicates are removed below.
                For ii = 0 To My.MyWpfExtension.Application.GeologicalSchemes_Items.Count - 1
                    If My.MyWpfExtension.Application.GeologicalSchemes_Items(ii).WellID = wdid Then
                        Layer_id.Add(My.MyWpfExtension.Application.GeologicalSchemes_Items(ii).GeoID)
                    End If
                Next
            Next

            ' Keeps one entry per distinct layer ID, sorted by the default string comparison. For
            ' example, wells holding "B","A" and "A" give "A","B", so two thickness items are
            ' created.
            Dim PListID = (From layerId In Layer_id Select layerId).Distinct.OrderBy(Function(id) id)
            For i = 0 To PListID.Count - 1
                ' Each distinct layer gets its own thickness item, whichever well it came from.
                Wells3DLayerThickness.Add(New WellLayerThicknessItem(PListID(i)))
            Next

            '2DView
            For i = 0 To My.MyWpfExtension.Application.WellsList.Count - 1
                ' Only the well ID and name are known at this point. The other three values start
                ' as Nothing.
                Dim wl As New myDataClass.Well2DSet(My.MyWpfExtension.Application.WellsList(i).ID, My.MyWpfExtension.Application.WellsList(i).Name, Nothing, Nothing, Nothing)
                Wells2DDefinition.Add(wl)
            Next

            ' Each section is stored with its name and the section object itself.
            For i = 0 To My.MyWpfExtension.Application.GeoSections_List.Count - 1
                Dim sectionItem As New SectionDefinitionItem(My.MyWpfExtension.Application.GeoSections_List(i).Name, My.MyWpfExtension.Application.GeoSections_List(i))
                Sections3DDefinition.Add(sectionItem)
            Next

            'CREAT MODEL / redraw
            RedrawModel()

        Catch ex As Exception
            ' Any exception stops the remaining steps, including the redraw. Lists filled before
            ' the failure keep the entries already added.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Me.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub
End Class
