Partial Public Class b
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow
    Implements System.Windows.Markup.IComponentConnector
    
    Friend WithEvents myGrid As System.Windows.Controls.Grid
    
    Friend WithEvents Ribbon As Microsoft.Windows.Controls.Ribbon.Ribbon
    
    Friend WithEvents SaveImage As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents RibbonButton1 As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_3DRefreshModel As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_CoordinateSystem_Visbile As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_CoordineteSystem_Hidden As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_FieldOfView_Visbile As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_FieldOfView_Hidden As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_CoordinatesLabelsColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3DVerticalScaling As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_3D_Grid As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_3DWellsDefinition As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_3DProfilesDefinition As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_LayerThickness_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_LayerThickness_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_LayerThickness_Definition As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_WellsAs_Predefined As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_WellsAs_Custom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_WellsAs_Geology As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_WellsWidth As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_WellsLabel As Microsoft.Windows.Controls.Ribbon.RibbonMenuButton
    
    Friend WithEvents rb_WellsLabel_Visible As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_WellsLabel_Hidden As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_WellsLabel_FontSize As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_WellsLabel_FontColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_WellsLabel_BackColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3DHatchScaling As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_ShowSections_AsGeology As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_ShowSections_AsHeatmap As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_2DConent As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_2DElement_Width As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_2DElement_Rotation As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rb_2DWell_Duplex_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_2DWell_Duplex_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_2DWell_Scalling_Width As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_2DWell_Scalling_Heigth As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3D_AddImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3D_Images As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3D_AddSchape As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3D_Shapes As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3D_Lines As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3D_Polygons As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3D_AddGrid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents rb_3D_Grids As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    Friend WithEvents scrl As System.Windows.Controls.Grid
    
    Friend WithEvents my3D As HelixToolkit.Wpf.HelixViewport3D
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/WellPlotter;component/3d/3dview.xaml", System.UriKind.Relative)
        
        #ExternalSource("..\..\3D\3DView.xaml",1)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
    
    Private _contentLoaded As Boolean
End Class
