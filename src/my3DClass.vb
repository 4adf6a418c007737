' Defines plain data holders for wells, per-layer thickness settings, geological sections and
' placed images, each pairing identifying data with display options such as color, width, opacity
' and visibility. The classes hold state only and do no drawing, checking or conversion
' themselves. Each constructor takes just the identifying values, and every other option keeps its
' field default until a caller sets it, so new items start visible with preset widths and
' opacities.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports Microsoft.Win32
Imports MapWinGIS


Imports Microsoft.Windows.Controls
Imports Microsoft.Windows.Controls.Primitives
Imports HelixToolkit
Imports System.Drawing.Printing
Imports System.Printing
Imports OxyPlot
Imports OxyPlot.Wpf
Imports WPFExtensions.Controls

''' <summary>
''' Being a Module, its nested classes can be reached without the my3DClass prefix wherever the
''' containing namespace is imported.
''' </summary>
Public Module my3DClass

#Region "Classes"
    ''' <summary>
    ''' Holds one well's identity, position, depth and display options; every setter stores its
    ''' value as given, so negative depths or widths pass through unchanged.
    ''' </summary>
    Public Class WellDefinitionItem

        Private m_WellID As String
        Public Property WellID() As String
            Get
                Return m_WellID
            End Get
            Set(_arg As String)
                m_WellID = _arg
            End Set
        End Property

        Private m_WellName As String
        Public Property WellName() As String
            Get
                Return m_WellName
            End Get
            Set(_arg As String)
                m_WellName = _arg
            End Set
        End Property


        ''' <summary>
        ''' Position and depth are Decimal, while WPF 3D points use Double, so a conversion is
        ''' needed wherever these values become Point3D coordinates.
        ''' </summary>
        Private m_X As Decimal
        Public Property X() As Decimal
            Get
                Return m_X
            End Get
            Set(_arg As Decimal)
                m_X = _arg
            End Set
        End Property

        Private m_Y As Decimal
        Public Property Y() As Decimal
            Get
                Return m_Y
            End Get
            Set(_arg As Decimal)
                m_Y = _arg
            End Set
        End Property

        Private m_Z As Decimal
        Public Property Z() As Decimal
            Get
                Return m_Z
            End Get
            Set(_arg As Decimal)
                m_Z = _arg
            End Set
        End Property

        Private m_Depth As Decimal
        Public Property Depth() As Decimal
            Get
                Return m_Depth
            End Get
            Set(_arg As Decimal)
                m_Depth = _arg
            End Set
        End Property

        ''' <summary>
        ''' Starts as the text "Basic Color"; since the mode is a free string, any comparison
        ''' against it must match this exact spelling.
        ''' </summary>
        Private m_VisualMode As String = "Basic Color"
        Public Property VisualMode() As String
            Get
                Return m_VisualMode
            End Get
            Set(_arg As String)
                m_VisualMode = _arg
            End Set
        End Property

        ''' <summary>
        ''' Default color of SteelBlue applies to every well until a caller sets another.
        ''' </summary>
        Private m_CustomColor As System.Windows.Media.Color = Media.Colors.SteelBlue
        Public Property CustomColor() As System.Windows.Media.Color
            Get
                Return m_CustomColor
            End Get
            Set(_arg As System.Windows.Media.Color)
                m_CustomColor = _arg
            End Set
        End Property

        ''' <summary>
        ''' Not set by the constructor, so it stays Nothing unless assigned afterwards; the same
        ''' holds for TechnicalSchemeID.
        ''' </summary>
        Private m_GeologyID As String
        Public Property GeologyID() As String
            Get
                Return m_GeologyID
            End Get
            Set(_arg As String)
                m_GeologyID = _arg
            End Set
        End Property

        Private m_TechnicalSchemeID As String
        Public Property TechnicalSchemeID() As String
            Get
                Return m_TechnicalSchemeID
            End Get
            Set(_arg As String)
                m_TechnicalSchemeID = _arg
            End Set
        End Property

        ''' <summary>
        ''' Defaults to 10, the same starting value as WellLayerThicknessItem.LayerWidth.
        ''' </summary>
        Private m_WellWidth As Decimal = 10
        Public Property WellWidth() As Decimal
            Get
                Return m_WellWidth
            End Get
            Set(_arg As Decimal)
                m_WellWidth = _arg
            End Set
        End Property

        Private m_IsVisible As Boolean = True
        ''' <summary>
        ''' The property name IsVisibile differs from the IsVisible used by the other classes here,
        ''' so code or bindings that reach all of these classes by the name IsVisible will not find
        ''' it on this one.
        ''' </summary>
        Public Property IsVisibile() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(_arg As Boolean)
                m_IsVisible = _arg
            End Set
        End Property


        Private m_IsLabel As Boolean = True
        Public Property IsLabel() As Boolean
            Get
                Return m_IsLabel
            End Get
            Set(_arg As Boolean)
                m_IsLabel = _arg
            End Set
        End Property


        ''' <summary>
        ''' Only the ID, name, coordinates and depth are taken here; visual mode, color, width,
        ''' visibility, label flag and the two reference IDs keep their field defaults.
        ''' </summary>
        Public Sub New(WellID As String, WellName As String, X As Decimal, Y As Decimal, Z As Decimal, Depth As Decimal)
            m_WellID = WellID
            m_WellName = WellName

            m_X = X
            m_Y = Y
            m_Z = Z
            m_Depth = Depth
        End Sub

    End Class

    ''' <summary>
    ''' Pairs a GeoID with a width and a visibility flag, so one layer's display can be adjusted on
    ''' its own; the constructor sets only the ID, leaving width 10 and visible.
    ''' </summary>
    Public Class WellLayerThicknessItem

        Private m_GeoID As String
        Public Property GeoID() As String
            Get
                Return m_GeoID
            End Get
            Set(_arg As String)
                m_GeoID = _arg
            End Set
        End Property

        Private m_LayerWidth As Decimal = 10
        Public Property LayerWidth() As Decimal
            Get
                Return m_LayerWidth
            End Get
            Set(_arg As Decimal)
                m_LayerWidth = _arg
            End Set
        End Property

        Private m_IsVisible As Boolean = True
        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(_arg As Boolean)
                m_IsVisible = _arg
            End Set
        End Property

        Public Sub New(GeoID As String)
            m_GeoID = GeoID

        End Sub

    End Class

    ''' <summary>
    ''' Wraps a myDataClass.GeoSection under a display name together with flags that choose heat-map
    ''' or geology display, plus separate opacity values for each.
    ''' </summary>
    Public Class SectionDefinitionItem

        Private m_SectionName As String
        Public Property SectionName() As String
            Get
                Return m_SectionName
            End Get
            Set(_arg As String)
                m_SectionName = _arg
            End Set
        End Property

        ''' <summary>
        ''' The constructor stores the reference it is given; whether a later change to that object
        ''' shows through here depends on whether GeoSection is a class or a structure.
        ''' </summary>
        Private m_Section As myDataClass.GeoSection
        Public Property Section() As myDataClass.GeoSection
            Get
                Return m_Section
            End Get
            Set(_arg As myDataClass.GeoSection)
                m_Section = _arg
            End Set
        End Property

        ''' <summary>
        ''' Starts False while IsGeology starts True, so a new section begins in geology display;
        ''' nothing here stops both flags from being set at once.
        ''' </summary>
        Private m_IsHeatMap As Boolean = False
        Public Property IsHeatMap() As Boolean
            Get
                Return m_IsHeatMap
            End Get
            Set(_arg As Boolean)
                m_IsHeatMap = _arg
            End Set
        End Property

        Private m_IsGeology As Boolean = True
        Public Property IsGeology() As Boolean
            Get
                Return m_IsGeology
            End Get
            Set(_arg As Boolean)
                m_IsGeology = _arg
            End Set
        End Property

        Private m_IsVisible As Boolean = True
        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(_arg As Boolean)
                m_IsVisible = _arg
            End Set
        End Property

        ''' <summary>
        ''' Both opacities default to 100, whereas Image3DItem.Opacity defaults to 1, so the two
        ''' classes should not be assumed to share one opacity scale.
        ''' </summary>
        Private m_Opacity As Decimal = 100
        Public Property Opacity() As Decimal
            Get
                Return m_Opacity
            End Get
            Set(_arg As Decimal)
                m_Opacity = _arg
            End Set
        End Property

        Private m_GeologyOpacity As Decimal = 100
        Public Property GeologyOpacity() As Decimal
            Get
                Return m_GeologyOpacity
            End Get
            Set(_arg As Decimal)
                m_GeologyOpacity = _arg
            End Set
        End Property

        ''' <summary>
        ''' Sets only the name and section; the flags and both opacities keep their defaults.
        ''' </summary>
        Public Sub New(SectionName As String, Section As myDataClass.GeoSection)
            m_Section = Section
            m_SectionName = SectionName
        End Sub

    End Class

    ''' <summary>
    ''' Describes an image by file name and folder, placed between two 3D corner points, with a
    ''' separate Z value, an opacity and a visibility flag.
    ''' </summary>
    Public Class Image3DItem

        Private m_FileName As String
        Public Property FileName() As String
            Get
                Return m_FileName
            End Get
            Set(_arg As String)
                m_FileName = _arg
            End Set
        End Property

        ''' <summary>
        ''' Kept apart from FileName, so a full path must be built by combining the two.
        ''' </summary>
        Private m_Dir As String
        Public Property Dir() As String
            Get
                Return m_Dir
            End Get
            Set(_arg As String)
                m_Dir = _arg
            End Set
        End Property

        ''' <summary>
        ''' Both corners are Point3D values, so each carries its own Z coordinate besides the
        ''' Decimal Z property below; the classes do not keep the corner heights and the Z property
        ''' in step.
        ''' </summary>
        Private m_TopLeft As Media3D.Point3D
        Public Property TopLeft() As Media3D.Point3D
            Get
                Return m_TopLeft
            End Get
            Set(_arg As Media3D.Point3D)
                m_TopLeft = _arg
            End Set
        End Property

        Private m_BottomRigth As Media3D.Point3D
        Public Property BottomRight() As Media3D.Point3D
            Get
                Return m_BottomRigth
            End Get
            Set(_arg As Media3D.Point3D)
                m_BottomRigth = _arg
            End Set
        End Property

        Private m_Z As Decimal
        Public Property Z() As Decimal
            Get
                Return m_Z
            End Get
            Set(_arg As Decimal)
                m_Z = _arg
            End Set
        End Property

        ''' <summary>
        ''' Defaults to 1, unlike the default of 100 used for sections.
        ''' </summary>
        Private m_Opacity As Decimal = 1
        Public Property Opacity() As Decimal
            Get
                Return m_Opacity
            End Get
            Set(_arg As Decimal)
                m_Opacity = _arg
            End Set
        End Property

        Private m_IsVisible As Boolean = True
        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(_arg As Boolean)
                m_IsVisible = _arg
            End Set
        End Property

        ''' <summary>
        ''' Takes file, folder, both corners and Z; opacity and visibility keep their defaults of 1
        ''' and True.
        ''' </summary>
        Public Sub New(FileName As String, Dir As String, TopLeft As Media3D.Point3D, BottomRight As Media3D.Point3D, Z As Decimal)
            m_FileName = FileName
            m_Dir = Dir
            m_TopLeft = TopLeft
            m_BottomRigth = BottomRight
            m_Z = Z

        End Sub

    End Class

#End Region


End Module
