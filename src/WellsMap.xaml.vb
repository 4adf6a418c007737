' Shows the program's wells and geological sections on a GMap.NET map and lets the user restyle it
' and export it as an image. On first load it copies wells and sections from application-wide
' lists into the Wells and Sections lists. Each section end takes the position of the well whose
' ID matches. DrawMarkers turns those lists into map markers: an icon and an optional label for
' each well, and a line for each section. Every handler that changes a setting or a visibility
' flag stores the new value in a field and then calls DrawMarkers, which rebuilds the whole marker
' set from these fields.
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class WellsMap
#Region "Variables"
    ''' <summary>
    ''' Filled once from the application's well list during the first Loaded event and then edited
    ''' in place by the wells dialog; DrawMarkers reads it on every redraw.
    ''' </summary>
    Public Wells As New List(Of WellsList)
    ''' <summary>
    ''' One entry per geological section, holding the resolved coordinates of its two end wells;
    ''' edited in place by the sections dialog.
    ''' </summary>
    Public Sections As New List(Of SectionList)

    ''' <summary>
    ''' Stays True until the first Loaded run has filled the lists and drawn once, so a later Loaded
    ''' event does not add the wells and sections a second time; DrawMarkers also checks it to
    ''' decide whether to move the map.
    ''' </summary>
    Public FirstLoad As Boolean = True
    ''' <summary>
    ''' Absolute URI of the icon chosen for wells; while it is empty, DrawMarkers uses the bullet
    ''' image in the application's Img folder.
    ''' </summary>
    Public MainWellMarker As String
    ''' <summary>
    ''' Label text colour, font size and background colour take effect on the next DrawMarkers call,
    ''' which builds new brushes from these fields.
    ''' </summary>
    Public LabelForeColor As Color = Colors.Black
    Public LabelBackColor As Color = Colors.Transparent
    Public LabelFontSize As Integer = 10
#End Region

    ''' <summary>
    ''' One well as shown on the map: its name, its position kept as text, and two flags read by
    ''' DrawMarkers. IsVisible hides both icon and label, and IsLabeled hides only the label. Both
    ''' flags start True.
    ''' </summary>
    Public Class WellsList
        Private m_WellName As String
        Private m_Lat As String
        Private m_Lon As String
        Private m_IsVisible As Boolean = True
        Private m_IsLabeled As Boolean = True

        Public Property WellName() As String
            Get
                Return m_WellName
            End Get
            Set(ByVal value As String)
                m_WellName = value
            End Set
        End Property

        Public Property Lat() As String
            Get
                Return m_Lat
            End Get
            Set(ByVal value As String)
                m_Lat = value
            End Set
        End Property

        Public Property Lon() As String
            Get
                Return m_Lon
            End Get
            Set(ByVal value As String)
                m_Lon = value
            End Set
        End Property

        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(ByVal value As Boolean)
                m_IsVisible = value
            End Set
        End Property

        Public Property IsLabeled() As Boolean
            Get
                Return m_IsLabeled
            End Get
            Set(ByVal value As Boolean)
                m_IsLabeled = value
            End Set
        End Property

        ''' <summary>
        ''' The Decimal coordinates are converted to text when stored; DrawMarkers converts them
        ''' back when it compares them with zero and builds map points.
        ''' </summary>
        Public Sub New(ByVal WellName As String, ByVal Lat As Decimal, ByVal Lon As Decimal)
            m_WellName = WellName
            m_Lat = Lat
            m_Lon = Lon
        End Sub
    End Class

    ''' <summary>
    ''' One section drawn as a straight line from point (Lat, Lon) to point (Lat2, Lon2); IsVisible,
    ''' default True, decides whether DrawMarkers draws it.
    ''' </summary>
    Public Class SectionList
        Private m_Name As String
        Private m_Lat As String
        Private m_Lon As String
        Private m_Lat2 As String
        Private m_Lon2 As String
        Private m_IsVisible As Boolean = True

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property Lat() As String
            Get
                Return m_Lat
            End Get
            Set(ByVal value As String)
                m_Lat = value
            End Set
        End Property

        Public Property Lon() As String
            Get
                Return m_Lon
            End Get
            Set(ByVal value As String)
                m_Lon = value
            End Set
        End Property

        Public Property Lat2() As String
            Get
                Return m_Lat2
            End Get
            Set(ByVal value As String)
                m_Lat2 = value
            End Set
        End Property

        Public Property Lon2() As String
            Get
                Return m_Lon2
            End Get
            Set(ByVal value As String)
                m_Lon2 = value
            End Set
        End Property

        Public Property IsVisible() As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(ByVal value As Boolean)
                m_IsVisible = value
            End Set
        End Property

        ''' <summary>
        ''' All four coordinates are converted from Decimal to text on assignment, the same way as
        ''' in WellsList.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal Lat As Decimal, ByVal Lon As Decimal, ByVal Lat2 As Decimal, ByVal Lon2 As Decimal)
            m_Name = Name
            m_Lat = Lat
            m_Lon = Lon
            m_Lat2 = Lat2
            m_Lon2 = Lon2
        End Sub
    End Class

    ''' <summary>
    ''' Does its setup work only while FirstLoad is True, so a second Loaded event leaves the lists
    ''' and the map view as the user left them.
    ''' </summary>
    Private Sub WellsMap_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ServerAndCache makes GMap.NET fetch tiles from the provider's server and keep them
            ' in its local cache.
            GMaps.Instance.Mode = AccessMode.ServerAndCache
            myMap.ShowCenter = False
            ' Starting view used until DrawMarkers moves the map to the wells during this first
            ' load.
            myMap.Position = New GMap.NET.PointLatLng(54.6961334816182, 25.2985095977783)
            myMap.Zoom = 3
            myMap.DragButton = Windows.Input.MouseButton.Left
            '-----------------------------Заповнюємо скважини
            For i As Integer = 0 To My.Application.WellsList.Count - 1
                ' Copies only name and coordinates from each application well; visibility and
                ' labeling start at their True defaults.
                Me.Wells.Add(New WellsMap.WellsList(My.Application.WellsList(i).Name, My.Application.WellsList(i).Lat, My.Application.WellsList(i).Lon))
            Next
            'Заповнюємо секциї
            For i As Integer = 0 To My.Application.GeoSections_List.Count - 1
                ' An end whose well ID matches no well keeps these zero values, so that end of the
                ' line is drawn at latitude 0, longitude 0. DrawMarkers does not skip zero for
                ' sections as it does for wells.
                Dim Lat As Decimal = 0
                Dim Lon As Decimal = 0
                Dim Lat2 As Decimal = 0
                Dim Lon2 As Decimal = 0
                ' Linear search that stops at the first well whose ID equals the section's
                ' FromWellID; the second loop does the same for ToWellID.
                For j As Integer = 0 To My.Application.WellsList.Count - 1
                    If My.Application.WellsList(j).ID = My.Application.GeoSections_List(i).FromWellID Then
                        Lat = My.Application.WellsList(j).Lat
                        Lon = My.Application.WellsList(j).Lon
                        Exit For
                    End If
                Next
                For j As Integer = 0 To My.Application.WellsList.Count - 1
                    If My.Application.WellsList(j).ID = My.Application.GeoSections_List(i).ToWellID Then
                        Lat2 = My.Application.WellsList(j).Lat
                        Lon2 = My.Application.WellsList(j).Lon
                        Exit For
                    End If
                Next
                ' Sections are added in the same order as the application list, and that order is
                ' the drawing order.
                Me.Sections.Add(New WellsMap.SectionList(My.Application.GeoSections_List(i).Name, Lat, Lon, Lat2, Lon2))
            Next
            '---------------------------малюємо маркери, позначаючи с яких скважин починається та закінчується секція
            DrawMarkers()
            ' Cleared only after DrawMarkers has run, so that drawing still sees FirstLoad True
            ' and moves the map to the wells.
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the icon picker and redraws only when it returns a selected image. The chosen value is
    ''' used later as an absolute URI, so a value that is not a valid absolute URI raises an error
    ''' in DrawMarkers, and that error is not caught there.
    ''' </summary>
    Private Sub SetWellMarker_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim win As New win_OtherData_Text_Edit_Icon
            win.ShowDialog()
            If win.SelectedImage <> "" Then
                MainWellMarker = win.SelectedImage
                DrawMarkers()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each left-button double-click raises the zoom by one level.
    ''' </summary>
    Private Sub myMap_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles myMap.MouseDoubleClick
        Try
            If (e.LeftButton = MouseButtonState.Pressed) Then
                myMap.Zoom = myMap.Zoom + 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds every marker from Wells and Sections. Callers rely on this full rebuild because no
    ''' marker is updated in place. Well icons get ZIndex 0, labels 1 and section lines -1, so lines
    ''' stay under the icons and labels stay on top.
    ''' </summary>
    Private Sub DrawMarkers()
        ' Removes the icons, the labels and the section lines together; the loops below add back
        ' only the items whose flags are still set.
        myMap.Markers.Clear()
        ' These four start at Decimal's default of zero, which the checks below read as "not yet
        ' set".
        Dim tmpMinLat As Decimal
        Dim tmpMinLon As Decimal
        Dim tmpMaxLat As Decimal
        Dim tmpMaxLon As Decimal
        For i As Integer = 0 To Wells.Count - 1
            If Wells(i).IsVisible Then
                ' Only wells with both coordinates other than zero are plotted and counted in the
                ' extent, so zero serves as "no position".
                If Wells(i).Lat <> 0 And Wells(i).Lon <> 0 Then
                    ' Zero also marks a min or max as not yet set. This only works because the
                    ' check above lets no zero value through. Example: wells at
                    ' latitude 50.1 and 49.8 give tmpMinLat 49.8 and tmpMaxLat 50.1.
                    If tmpMinLat = 0 Then
                        tmpMinLat = Wells(i).Lat
                    ElseIf tmpMinLat > Wells(i).Lat Then
                        tmpMinLat = Wells(i).Lat
                    End If
                    If tmpMaxLat = 0 Then
                        tmpMaxLat = Wells(i).Lat
                    ElseIf tmpMaxLat < Wells(i).Lat Then
                        tmpMaxLat = Wells(i).Lat
                    End If
                    If tmpMinLon = 0 Then
                        tmpMinLon = Wells(i).Lon
                    ElseIf tmpMinLon > Wells(i).Lon Then
                        tmpMinLon = Wells(i).Lon
                    End If
                    If tmpMaxLon = 0 Then
                        tmpMaxLon = Wells(i).Lon
                    ElseIf tmpMaxLon < Wells(i).Lon Then
                        tmpMaxLon = Wells(i).Lon
                    End If

                    ' The icon marker sits on the well's own coordinates; the label marker below
                    ' uses the same point with its own offset.
                    Dim tmpMarker As New GMap.NET.WindowsPresentation.GMapMarker(New GMap.NET.PointLatLng(Wells(i).Lat, Wells(i).Lon))
                    Dim tmpImage As New Image
                    ' A new BitmapImage is created for every visible well on each redraw, from the
                    ' chosen icon or from the default bullet image.
                    If MainWellMarker <> "" Then
                        Dim Source As New BitmapImage()
                        Source.BeginInit()
                        Source.UriSource = New Uri(MainWellMarker, UriKind.Absolute)
                        Source.EndInit()
                        tmpImage.Source = Source
                    Else
                        Dim Source As New BitmapImage()
                        Source.BeginInit()
                        Source.UriSource = New Uri(My.Application.Info.DirectoryPath + "\Img\bullet-blue.png", UriKind.Absolute)
                        Source.EndInit()
                        tmpImage.Source = Source
                    End If
                    ' The Max values keep the icon at 16×16 whatever the size of the source image.
                    tmpImage.Width = 16
                    tmpImage.Height = 16
                    tmpImage.ToolTip = Wells(i).WellName
                    tmpImage.MaxHeight = 16
                    tmpImage.MaxWidth = 16
                    tmpMarker.Shape = tmpImage
                    tmpMarker.ZIndex = 0
                    ' Shifting by half the 16-pixel size centres the icon on the well's position
                    ' instead of placing its top-left corner there.
                    tmpMarker.Offset = New System.Windows.Point(-8, -8)
                    myMap.Markers.Add(tmpMarker)

                    ' The label is a second marker, so turning off IsLabeled removes only the text
                    ' and leaves the icon.
                    If Wells(i).IsLabeled Then
                        Dim tmpLabelMarker As New GMap.NET.WindowsPresentation.GMapMarker(New GMap.NET.PointLatLng(Wells(i).Lat, Wells(i).Lon))
                        Dim tmpLabel As New Label
                        tmpLabel.FontSize = LabelFontSize
                        tmpLabel.FontWeight = Windows.FontWeights.Bold
                        ' Zero padding and margin keep the text close to the marker offset given
                        ' below.
                        tmpLabel.Padding = New Thickness(0)
                        tmpLabel.Margin = New Thickness(0)
                        tmpLabel.Content = Wells(i).WellName
                        tmpLabel.Foreground = New System.Windows.Media.SolidColorBrush(LabelForeColor)
                        tmpLabel.Background = New System.Windows.Media.SolidColorBrush(LabelBackColor)

                        tmpLabelMarker.Shape = tmpLabel
                        tmpLabelMarker.ZIndex = 1
                        ' Places the label 10 pixels right of the well's point, which is 2 pixels
                        ' past the right edge of the centred 16-pixel icon.
                        tmpLabelMarker.Offset = New System.Windows.Point(10, 0)
                        myMap.Markers.Add(tmpLabelMarker)
                        ' While FirstLoad is True, the map moves after each labeled well to the
                        ' running minimum latitude and longitude. Example: labeled wells at (50.1,
                        ' 30.2) and then (49.8, 30.5) end with the map at (49.8, 30.2), a corner
                        ' of their extent that need not be a well.
                        If FirstLoad Then
                            myMap.Position = New GMap.NET.PointLatLng(tmpMinLat, tmpMinLon)
                        End If
                    End If
                End If
            End If
        Next
        ' Each visible section becomes a two-point route. Hidden sections are skipped, and zero
        ' coordinates are not filtered here.
        For i As Integer = 0 To Sections.Count - 1
            If Sections(i).IsVisible Then
                Dim route As New List(Of GMap.NET.PointLatLng)
                route.Add(New GMap.NET.PointLatLng(Sections(i).Lat, Sections(i).Lon))
                route.Add(New GMap.NET.PointLatLng(Sections(i).Lat2, Sections(i).Lon2))
                ' The MapRoute is used only to carry the two points into the marker's Route list
                ' below.
                Dim r As New GMap.NET.MapRoute(route, Me.Name)
                ' A route marker is anchored at its first point, the section's From well.
                Dim m As New GMap.NET.WindowsPresentation.GMapMarker(route(0))
                m.Route.AddRange(r.Points)
                ' Builds the line shape from the Route points for the current map; without this
                ' call the marker has no visible line.
                m.RegenerateRouteShape(myMap)
                m.ZIndex = -1
                myMap.Markers.Add(m)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the picker with display names and, if the user applies, maps the chosen name to a
    ''' GMap.NET provider singleton. The strings in the list and in the Case labels must match
    ''' character for character. A name with no Case, or no selection, leaves the provider
    ''' unchanged.
    ''' </summary>
    Private Sub SetProvider_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim tmpList As New List(Of String)
            tmpList.Add("ArcGIS Imagery World 2D Map Provider")
            tmpList.Add("ArcGIS Shaded Relief World 2D Map Provider")
            tmpList.Add("ArcGIS Street Map World 2D Map Provider")
            tmpList.Add("ArcGIS Topo US 2D Map Provider")
            tmpList.Add("ArcGIS World Physical Map Provider")
            tmpList.Add("ArcGIS World Shaded Relief Map Provider")
            tmpList.Add("ArcGIS World Street Map Provider")
            tmpList.Add("ArcGIS World Terrain Base Map Provider")
            tmpList.Add("ArcGIS World Topo Map Provider")
            tmpList.Add("Bing Hybrid Map Provider")
            tmpList.Add("Bing Map Old Provider")
            tmpList.Add("Bing Map Provider")
            tmpList.Add("Bing Satellite Map Provider")
            tmpList.Add("Cloud Made Map Povider")
            tmpList.Add("Czech History Map Provider")
            tmpList.Add("Czech Hybrid Map Provider")
            tmpList.Add("Czech Map Provider")
            tmpList.Add("Czech Satellite Map Provider")
            tmpList.Add("Czech Turist Map Provider")
            tmpList.Add("Empty Provider")
            tmpList.Add("Google Hybrid Map Provider")
            tmpList.Add("Google China Hybrid Map Provider")
            tmpList.Add("Google China Map Provider")
            tmpList.Add("Google China Satellite Map Provider")
            tmpList.Add("Google China Terrain Map Provider")
            tmpList.Add("Google Korea Hybrid Map Provider")
            tmpList.Add("Google Korea Map Provider")
            tmpList.Add("Google Korea Satellite Map Provider")
            tmpList.Add("Google Map Provider")
            tmpList.Add("Google Satellite Map Provider")
            tmpList.Add("Google Terrain Map Provider")
            tmpList.Add("Latvia Map Provider")
            tmpList.Add("Lithuania 3d Map Provider")
            tmpList.Add("Lithuania Hybrid Map Provider")
            tmpList.Add("Lithuania Hybrid New Map Provider")
            tmpList.Add("Lithuania Map Provider")
            tmpList.Add("Lithuania OrtoFoto Map Provider")
            tmpList.Add("Lithuania OrtoFoto New Map Provider")
            tmpList.Add("Map Bender WMS Provider")
            tmpList.Add("Near Hybrid Map Provider")
            tmpList.Add("Near Map Provider")
            tmpList.Add("Near Satellite Map Provider")
            tmpList.Add("Open Cycle Map Provider")
            tmpList.Add("Open Sea Map Hybrid Provider")
            tmpList.Add("Open Street Map Provider")
            tmpList.Add("Open Street Map Surfer Provider")
            tmpList.Add("Open Street Map Surfer Terrain Provider")
            tmpList.Add("Open Street Osm Provider")
            tmpList.Add("Ovi Hybrid Map Provider")
            tmpList.Add("Ovi Map Provider")
            tmpList.Add("Ovi Satellite Map Provider")
            tmpList.Add("Ovi Terrain Map Provider")
            tmpList.Add("Spain Map Provider")
            tmpList.Add("Turkey Map Provider")
            tmpList.Add("Yahoo Hybrid Map Provider")
            tmpList.Add("Yahoo Map Provider")
            tmpList.Add("Yahoo Satellite Map Provider")
            tmpList.Add("Yandex Hybrid Map Provider")
            tmpList.Add("Yandex Map Provider")
            tmpList.Add("Yandex Satellite Map Provider")
            Dim win As New Win_WellsMap_Provider
            win.cb_MapProvider.ItemsSource = tmpList
            win.ShowDialog()

            ' Nothing changes unless the dialog's IsApply flag is set.
            If win.IsApply Then
                Select Case win.cb_MapProvider.SelectedItem
                    Case "ArcGIS Imagery World 2D Map Provider"
                        Me.myMap.MapProvider = ArcGIS_Imagery_World_2D_MapProvider.Instance
                    Case "ArcGIS Street Map World 2D Map Provider"
                        Me.myMap.MapProvider = ArcGIS_StreetMap_World_2D_MapProvider.Instance
                    Case "ArcGIS Shaded Relief World 2D Map Provider"
                        Me.myMap.MapProvider = ArcGIS_ShadedRelief_World_2D_MapProvider.Instance
                    Case "ArcGIS Topo US 2D Map Provider"
                        myMap.MapProvider = ArcGIS_Topo_US_2D_MapProvider.Instance
                    Case "ArcGIS World Physical Map Provider"
                        myMap.MapProvider = ArcGIS_World_Physical_MapProvider.Instance
                    Case "ArcGIS World Shaded Relief Map Provider"
                        myMap.MapProvider = ArcGIS_World_Shaded_Relief_MapProvider.Instance
                    Case "ArcGIS World Street Map Provider"
                        myMap.MapProvider = ArcGIS_World_Street_MapProvider.Instance
                    Case "ArcGIS World Terrain Base Map Provider"
                        myMap.MapProvider = ArcGIS_World_Terrain_Base_MapProvider.Instance
                    Case "ArcGIS World Topo Map Provider"
                        myMap.MapProvider = ArcGIS_World_Topo_MapProvider.Instance
                    Case "Bing Hybrid Map Provider"
                        myMap.MapProvider = BingHybridMapProvider.Instance
                    Case "Bing Map Old Provider"
                        myMap.MapProvider = BingMapOldProvider.Instance
                    Case "Bing Map Provider"
                        myMap.MapProvider = BingMapProvider.Instance
                    Case "Bing Satellite Map Provider"
                        myMap.MapProvider = BingSatelliteMapProvider.Instance
                    Case "Cloud Made Map Povider"
                        Me.myMap.MapProvider = CloudMadeMapProvider.Instance
                    Case "Czech History Map Provider"
                        myMap.MapProvider = CzechHistoryMapProvider.Instance
                    Case "Czech Hybrid Map Provider"
                        myMap.MapProvider = CzechHybridMapProvider.Instance
                    Case "Czech Map Provider"
                        myMap.MapProvider = CzechMapProvider.Instance
                    Case "Czech Satellite Map Provider"
                        myMap.MapProvider = CzechSatelliteMapProvider.Instance
                    Case "Czech Turist Map Provider"
                        myMap.MapProvider = CzechTuristMapProvider.Instance
                    Case "Empty Provider"
                        Me.myMap.MapProvider = EmptyProvider.Instance
                    Case "Google Hybrid Map Provider"
                        Me.myMap.MapProvider = GoogleHybridMapProvider.Instance
                    Case "Google China Hybrid Map Provider"
                        myMap.MapProvider = GoogleChinaHybridMapProvider.Instance
                    Case "Google China Map Provider"
                        myMap.MapProvider = GoogleChinaMapProvider.Instance
                    Case "Google China Satellite Map Provider"
                        myMap.MapProvider = GoogleChinaSatelliteMapProvider.Instance
                    Case "Google China Terrain Map Provider"
                        myMap.MapProvider = GoogleChinaTerrainMapProvider.Instance
                    Case "Google Korea Hybrid Map Provider"
                        myMap.MapProvider = GoogleKoreaHybridMapProvider.Instance
                    Case "Google Korea Map Provider"
                        myMap.MapProvider = GoogleKoreaMapProvider.Instance
                    Case "Google Korea Satellite Map Provider"
                        myMap.MapProvider = GoogleKoreaSatelliteMapProvider.Instance
                    Case "Google Map Provider"
                        myMap.MapProvider = GoogleMapProvider.Instance
                    Case "Google Satellite Map Provider"
                        myMap.MapProvider = GoogleSatelliteMapProvider.Instance
                    Case "Google Terrain Map Provider"
                        myMap.MapProvider = GoogleTerrainMapProvider.Instance
                    Case "Latvia Map Provider"
                        myMap.MapProvider = LatviaMapProvider.Instance
                    Case "Lithuania 3d Map Provider"
                        myMap.MapProvider = Lithuania3dMapProvider.Instance
                    Case "Lithuania Hybrid Map Provider"
                        myMap.MapProvider = LithuaniaHybridMapProvider.Instance
                    Case "Lithuania Hybrid New Map Provider"
                        myMap.MapProvider = LithuaniaHybridNewMapProvider.Instance
                    Case "Lithuania Map Provider"
                        myMap.MapProvider = LithuaniaMapProvider.Instance
                    Case "Lithuania OrtoFoto Map Provider"
                        myMap.MapProvider = LithuaniaOrtoFotoMapProvider.Instance
                    Case "Lithuania OrtoFoto New Map Provider"
                        myMap.MapProvider = LithuaniaOrtoFotoNewMapProvider.Instance
                    Case "Map Bender WMS Provider"
                        myMap.MapProvider = MapBenderWMSProvider.Instance
                    Case "Near Hybrid Map Provider"
                        myMap.MapProvider = NearHybridMapProvider.Instance
                    Case "Near Map Provider"
                        myMap.MapProvider = NearMapProvider.Instance
                    Case "Near Satellite Map Provider"
                        myMap.MapProvider = NearSatelliteMapProvider.Instance
                    Case "Open Cycle Map Provider"
                        myMap.MapProvider = OpenCycleMapProvider.Instance
                    Case "Open Sea Map Hybrid Provider"
                        myMap.MapProvider = OpenSeaMapHybridProvider.Instance
                    Case "Open Street Map Provider"
                        myMap.MapProvider = OpenStreetMapProvider.Instance
                    Case "Open Street Map Surfer Provider"
                        myMap.MapProvider = OpenStreetMapSurferProvider.Instance
                    Case "Open Street Map Surfer Terrain Provider"
                        myMap.MapProvider = OpenStreetMapSurferTerrainProvider.Instance
                    Case "Open Street Osm Provider"
                        myMap.MapProvider = OpenStreetOsmProvider.Instance
                    Case "Ovi Hybrid Map Provider"
                        myMap.MapProvider = OviHybridMapProvider.Instance
                    Case "Ovi Map Provider"
                        myMap.MapProvider = OviMapProvider.Instance
                    Case "Ovi Satellite Map Provider"
                        myMap.MapProvider = OviSatelliteMapProvider.Instance
                    Case "Ovi Terrain Map Provider"
                        myMap.MapProvider = OviTerrainMapProvider.Instance
                    Case "Spain Map Provider"
                        myMap.MapProvider = SpainMapProvider.Instance
                    Case "Turkey Map Provider"
                        myMap.MapProvider = TurkeyMapProvider.Instance
                    Case "Yahoo Hybrid Map Provider"
                        myMap.MapProvider = YahooHybridMapProvider.Instance
                    Case "Yahoo Map Provider"
                        myMap.MapProvider = YahooMapProvider.Instance
                    Case "Yahoo Satellite Map Provider"
                        myMap.MapProvider = YahooSatelliteMapProvider.Instance
                    Case "Yandex Hybrid Map Provider"
                        myMap.MapProvider = YandexHybridMapProvider.Instance
                    Case "Yandex Map Provider"
                        myMap.MapProvider = YandexMapProvider.Instance
                    Case "Yandex Satellite Map Provider"
                        myMap.MapProvider = YandexSatelliteMapProvider.Instance
                End Select
                ' Sets the tile access mode again after the provider has been switched, with the
                ' same value that Loaded sets.
                GMaps.Instance.Mode = AccessMode.ServerAndCache
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the colour dialog and, only if the user applies, stores the colour for label text and
    ''' redraws so that every label gets a new brush.
    ''' </summary>
    Private Sub SetLabelForeColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim win As New WinColor
            win.ShowDialog()
            If win.IsApply Then
                LabelForeColor = win.myColorCanvas.SelectedColor
                DrawMarkers()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the text colour handler, but for the label background; the field starts
    ''' Transparent, so labels have no background until a colour is chosen.
    ''' </summary>
    Private Sub SetLabelBackColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim win As New WinColor
            win.ShowDialog()
            If win.IsApply Then
                LabelBackColor = win.myColorCanvas.SelectedColor
                DrawMarkers()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Each font-size handler sets one fixed size and redraws; no other labels change until
    ''' DrawMarkers rebuilds them.
    ''' </summary>
    Private Sub FontSize_10_Click(sender As Object, e As RoutedEventArgs)
        LabelFontSize = 10
        DrawMarkers()

    End Sub

    Private Sub FontSize_11_Click(sender As Object, e As RoutedEventArgs)
        LabelFontSize = 11
        DrawMarkers()
    End Sub

    Private Sub FontSize_12_Click(sender As Object, e As RoutedEventArgs)
        LabelFontSize = 12
        DrawMarkers()
    End Sub

    Private Sub FontSize_15_Click(sender As Object, e As RoutedEventArgs)
        LabelFontSize = 15
        DrawMarkers()
    End Sub

    Private Sub FontSize_18_Click(sender As Object, e As RoutedEventArgs)
        LabelFontSize = 18
        DrawMarkers()
    End Sub

    Private Sub FontSize_20_Click(sender As Object, e As RoutedEventArgs)
        LabelFontSize = 20
        DrawMarkers()
    End Sub

    Private Sub FontSize_22_Click(sender As Object, e As RoutedEventArgs)
        LabelFontSize = 22
        DrawMarkers()
    End Sub

    ''' <summary>
    ''' Saves the map control as it is shown on screen, markers included, to an image file. The
    ''' encoder depends on the extension the user typed. The wait cursor is reset after the Try
    ''' block because any error is caught and shown.
    ''' </summary>
    Private Sub CreatePlot_Click(sender As Object, e As RoutedEventArgs)
        Me.Cursor = Cursors.Wait
        Try
            Dim saveFileDialog As New Forms.SaveFileDialog()
            saveFileDialog.Filter = ""
            saveFileDialog.DefaultExt = ".png"
            saveFileDialog.CheckPathExists = True
            saveFileDialog.FileName = "Wells_Position"
            saveFileDialog.Title = "WellPloter Wells Position"
            saveFileDialog.OverwritePrompt = True

            saveFileDialog.Filter = "BMP Image (.bmp)|*.bmp|JPG Image (.jpg)|*.jpg|JPEG Image (.jpeg)|*.jpeg|PNG Image (.png)|*.png|GIF Image (.gif)|*.gif|TIF Image (.tif)|*.tif|TIFF Image (.tiff)|*.tiff|WDP Image (.wdp)|*.wdp"

            ' Cancelling the dialog skips all the work below.
            If saveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim fi As New IO.FileInfo(saveFileDialog.FileName)
                ' The extension is lower-cased with the invariant culture, so ".PNG" and ".png"
                ' both pick the PNG encoder.
                Dim ext As String = fi.Extension.ToLower(System.Globalization.CultureInfo.InvariantCulture)
                Dim encoder As BitmapEncoder = Nothing

                Select Case ext
                    Case ".bmp"
                        encoder = New BmpBitmapEncoder()
                    Case ".jpg", ".jpeg"
                        encoder = New JpegBitmapEncoder()
                    Case ".png"
                        encoder = New PngBitmapEncoder()
                    Case ".gif"
                        encoder = New GifBitmapEncoder()
                    Case ".tif", ".tiff"
                        encoder = New TiffBitmapEncoder()
                    Case ".wdp"
                        encoder = New WmpBitmapEncoder()
                    ' An unknown extension, or no extension, still writes BMP data to the chosen
                    ' file name.
                    Case Else
                        encoder = New BmpBitmapEncoder()
                End Select
                '---------------------------------------------------
                Dim frameworkElement As FrameworkElement = Me.myMap
                If frameworkElement IsNot Nothing Then
                    ' DPI comes from the window's presentation source; when the window has none,
                    ' the fallback is 96, one device pixel per unit.
                    Dim target As PresentationSource = PresentationSource.FromVisual(Me)

                    Dim dpiX As Decimal = 96
                    Dim dpiY As Decimal = 96

                    If Not IsNothing(target) Then
                        ' M11 and M22 are the screen scale factors. Example: at 125 % scaling M11
                        ' is 1.25, so dpiX is 120, and a map 800 units wide is rendered 1000
                        ' pixels wide.
                        dpiX = 96 * target.CompositionTarget.TransformToDevice.M11
                        dpiY = 96 * target.CompositionTarget.TransformToDevice.M22
                    End If

                    ' The bitmap size is the control's ActualWidth and ActualHeight scaled by the
                    ' DPI and rounded to whole pixels. A map with zero size fails here and the
                    ' error is shown.
                    Dim rtb As New RenderTargetBitmap(CInt(frameworkElement.ActualWidth * Convert.ToDouble(dpiX) / 96), CInt(frameworkElement.ActualHeight * Convert.ToDouble(dpiY) / 96), Convert.ToDouble(dpiX), Convert.ToDouble(dpiY), PixelFormats.Pbgra32)
                    ' Renders the map control alone, not the whole window, into the bitmap.
                    rtb.Render(frameworkElement)
                    ' One frame is added, so multi-frame formats such as GIF and TIFF hold a
                    ' single image.
                    encoder.Frames.Add(BitmapFrame.Create(CType(rtb, BitmapSource)))

                    ' File.Create replaces an existing file; the dialog's overwrite prompt has
                    ' already asked the user about that.
                    Using stream As IO.Stream = IO.File.Create(saveFileDialog.FileName)
                        encoder.Save(stream)
                        stream.Close()
                    End Using
                End If
                '-----------------------------------------------------------
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The dialog is given the same Wells list, so any flag it changes is set on these same
    ''' objects. The redraw runs however the dialog is closed.
    ''' </summary>
    Private Sub SetWells_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New Win_Map_SetWells
        win.myList.ItemsSource = Wells
        win.ShowDialog()
        DrawMarkers()
    End Sub

    ''' <summary>
    ''' Works like SetWells_Click, but for Sections: the dialog edits the shared list, and the map
    ''' is redrawn on close.
    ''' </summary>
    Private Sub SetSections_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New Win_Map_SetSections
        win.myList.ItemsSource = Sections
        win.ShowDialog()
        DrawMarkers()
    End Sub

End Class
