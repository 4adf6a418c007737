' Stand-in for the outside library GMap.NET (map providers): a GMapProvider base and the provider
' classes the program names, each a singleton reached through its Shared Instance. They only identify
' a map source; the stand-in control draws no tiles and makes no network access.
Namespace Global.GMap.NET.MapProviders

    ''' <summary>
    ''' This base class is empty here. The library's GMapProvider carries members such as Name and
    ''' Id, and its providers fetch tiles. Code that reads a provider's members therefore finds
    ''' nothing to use in these classes.
    ''' </summary>
    Public MustInherit Class GMapProvider
    End Class

    Public NotInheritable Class ArcGIS_Imagery_World_2D_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_Imagery_World_2D_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ArcGIS_ShadedRelief_World_2D_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_ShadedRelief_World_2D_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ArcGIS_StreetMap_World_2D_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_StreetMap_World_2D_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ArcGIS_Topo_US_2D_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_Topo_US_2D_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ArcGIS_World_Physical_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_World_Physical_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ArcGIS_World_Shaded_Relief_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_World_Shaded_Relief_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ArcGIS_World_Street_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_World_Street_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ArcGIS_World_Terrain_Base_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_World_Terrain_Base_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ArcGIS_World_Topo_MapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New ArcGIS_World_Topo_MapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class BingHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New BingHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class BingMapOldProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New BingMapOldProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class BingMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New BingMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class BingSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New BingSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class CloudMadeMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New CloudMadeMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class CzechHistoryMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New CzechHistoryMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class CzechHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New CzechHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class CzechMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New CzechMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class CzechSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New CzechSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class CzechTuristMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New CzechTuristMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class EmptyProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New EmptyProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleChinaHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleChinaHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleChinaMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleChinaMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleChinaSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleChinaSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleChinaTerrainMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleChinaTerrainMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleKoreaHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleKoreaHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleKoreaMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleKoreaMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleKoreaSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleKoreaSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class GoogleTerrainMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New GoogleTerrainMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class LatviaMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New LatviaMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class Lithuania3dMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New Lithuania3dMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class LithuaniaHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New LithuaniaHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class LithuaniaHybridNewMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New LithuaniaHybridNewMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class LithuaniaMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New LithuaniaMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class LithuaniaOrtoFotoMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New LithuaniaOrtoFotoMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class LithuaniaOrtoFotoNewMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New LithuaniaOrtoFotoNewMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class MapBenderWMSProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New MapBenderWMSProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class NearHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New NearHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class NearMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New NearMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class NearSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New NearSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OpenCycleMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OpenCycleMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OpenSeaMapHybridProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OpenSeaMapHybridProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OpenStreetMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OpenStreetMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OpenStreetMapSurferProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OpenStreetMapSurferProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OpenStreetMapSurferTerrainProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OpenStreetMapSurferTerrainProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OpenStreetOsmProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OpenStreetOsmProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OviHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OviHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OviMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OviMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OviSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OviSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class OviTerrainMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New OviTerrainMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class SpainMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New SpainMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class TurkeyMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New TurkeyMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class YahooHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New YahooHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class YahooMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New YahooMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class YahooSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New YahooSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class YandexHybridMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New YandexHybridMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class YandexMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New YandexMapProvider()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class YandexSatelliteMapProvider
        Inherits GMapProvider
        Public Shared ReadOnly Property Instance As New YandexSatelliteMapProvider()
        Private Sub New()
        End Sub
    End Class

End Namespace
