''' <summary>
''' The program's start: Application.xaml opens MainWindow. The data of the open project lives in
''' these lists, read and changed by every window through My.Application.
''' </summary>
Partial Public Class Application

    Public WellsList As New List(Of Well_Item)
    Public GeologicalSchemes_List As New List(Of GeologicalScheme_Group)
    Public GeologicalSchemes_Items As New List(Of GeologicalScheme_Item)
    Public PointData_List As New List(Of PointData_Group)
    Public PointData_Items As New List(Of PointData_Item)
    Public PointSumData_List As New List(Of PointSumData)
    Public RangeData_List As New List(Of RangeData_Group)
    Public RangeData_Items As New List(Of RangeData_Item)
    Public RangeSumData_List As New List(Of RangeSumData)
    Public HeatMap_List As New List(Of HeatMapData)
    Public OtherData_List As New List(Of OtherData_Group)
    Public TectonicData_Item As New List(Of TectonicData)
    Public ImageData_Item As New List(Of ImageData)
    Public LabelData_Item As New List(Of LabelData)
    Public TimeSeriesData_Item As New List(Of TimeSeriesData)
    Public TechnicalScheme_List As New List(Of TechnicalData_Group)
    Public GeoSections_List As New List(Of GeoSection)

    ''' <summary>The palette range last used for a section heat map.</summary>
    Public HeatMapColorMin As Decimal
    Public HeatMapColorMax As Decimal

    Public ReadOnly Property Info As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Get
            Return New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(Application).Assembly)
        End Get
    End Property

End Class

''' <summary>The application's display settings, bound as the resource AppSettingsData.</summary>
Public Class AppSettings
    Public Property BackgroundColor As Color = Colors.White
End Class
