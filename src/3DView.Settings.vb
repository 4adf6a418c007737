' Holds the window's settings as public fields and fills its definition lists when the window
' loads. The fields cover the 3D scene (wells, layer thickness, sections, images and GIS points,
' lines, polygons and grids), the 2D well sets, the export size, shared well display options and
' grid options. The Loaded handler builds these lists from the application-wide wells, geological
' scheme items and sections, then calls RedrawModel. The lists must therefore be filled before the
' model is drawn. Any exception raised while loading is shown in a message box instead of being
' passed on.
Imports HelixToolkit
Imports HelixToolkit.Wpf
Imports System.Windows
Imports System.Windows.Media
Imports Microsoft.Windows.Controls.Ribbon

Partial Public Class _3DView
    Inherits RibbonWindow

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
    ''' <summary>
    ''' The 2D element handlers keep Well2DWidth above zero and both scaling factors non-zero. A
    ''' negative scaling value is accepted.
    ''' </summary>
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

    Private Sub _3DView_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The wait cursor is set outside the Try, so it is shown for the whole load, including any
        ' error dialog.
        Me.Cursor = System.Windows.Input.Cursors.Wait
        Try
            '3DView
            Dim Layer_id As New List(Of String)
            ' For each well, this creates a 3D definition from its ID, name, X, Y, Z and depth. It
            ' also collects the GeoID of every geological scheme item whose WellID matches. The
            ' same layer ID may be added once for each well that contains it, and this is allowed.
            ' The scan costs wells times scheme items.
            For i = 0 To My.MyWpfExtension.Application.WellsList.Count - 1
                Dim wl As New WellDefinitionItem(My.MyWpfExtension.Application.WellsList(i).ID,
                                                 My.MyWpfExtension.Application.WellsList(i).Name,
                                                 My.MyWpfExtension.Application.WellsList(i).X,
                                                 My.MyWpfExtension.Application.WellsList(i).Y,
                                                 My.MyWpfExtension.Application.WellsList(i).Z,
                                                 My.MyWpfExtension.Application.WellsList(i).Depth)

                Wells3DDefinition.Add(wl)

                Dim wdid As String = wl.WellID
                For ii = 0 To My.MyWpfExtension.Application.GeologicalSchemes_Items.Count - 1
                    If My.MyWpfExtension.Application.GeologicalSchemes_Items(ii).WellID = wdid Then
                        Layer_id.Add(My.MyWpfExtension.Application.GeologicalSchemes_Items(ii).GeoID)
                    End If
                Next
            Next

            ' Duplicates are removed and the IDs are sorted as strings, giving one thickness item
            ' per distinct layer. For example, collected IDs "B", "A", "B" yield items for "A" and
            ' then "B". With no wells or no matching items, the list stays empty.
            Dim PListID = (From layerId In Layer_id Select layerId).Distinct.OrderBy(Function(id) id)
            For i = 0 To PListID.Count - 1
                Wells3DLayerThickness.Add(New WellLayerThicknessItem(PListID(i)))
            Next

            '2DView
            For i = 0 To My.MyWpfExtension.Application.WellsList.Count - 1
                ' Each 2D well set takes only the well's ID and name. Its remaining three
                ' arguments are left as Nothing.
                Dim wl As New myDataClass.Well2DSet(My.MyWpfExtension.Application.WellsList(i).ID, My.MyWpfExtension.Application.WellsList(i).Name, Nothing, Nothing, Nothing)
                Wells2DDefinition.Add(wl)
            Next

            ' Each geological section becomes one definition item, keyed by its name and holding
            ' the section object itself. This is the last list filled before RedrawModel runs.
            For i = 0 To My.MyWpfExtension.Application.GeoSections_List.Count - 1
                Dim sectionItem As New SectionDefinitionItem(My.MyWpfExtension.Application.GeoSections_List(i).Name, My.MyWpfExtension.Application.GeoSections_List(i))
                Sections3DDefinition.Add(sectionItem)
            Next

            'CREAT MODEL / redraw
            RedrawModel()

        Catch ex As Exception
            ' A failure at any step skips everything after it, including RedrawModel. Items
            ' already added to the lists remain in them.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        ' This runs whether or not an exception was caught, because the Catch block handles every
        ' exception thrown in the Try.
        Me.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub
End Class
