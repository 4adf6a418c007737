' Lets the user set up how wells are drawn on a GMap.NET map: which tile provider to use, which
' well is the main one, which icon and size mark it, and whether the other wells are shown with
' their own icon. The Loaded handler fills the well combo box from the application's well list and
' loads both marker icons, either a chosen file or a default from the Img folder. It then calls
' NacitajBody, which clears the map and rebuilds every marker from the current control states.
' Each checkbox toggle and each icon pick repeats that rebuild. The caller sets the public fields
' before showing the window and reads them back after it closes, using IsApply to tell the Button2
' exit apart from any other close.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsPresentation

Public Class Win_Plotter_MapProperties
    ''' <summary>
    ''' Set to True only by Button2 just before closing; Button1, Escape and any other close leave
    ''' it False, so the caller can tell accepted edits from a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Absolute path or URI of the main-well icon; empty means the default bullet-blue.png under
    ''' the application's Img folder is loaded instead. It is overwritten when the user picks a new
    ''' icon, so the caller reads the choice back from here.
    ''' </summary>
    Public MainWellMarker As String = ""
    ''' <summary>
    ''' Absolute path or URI of the other-wells icon; empty means the default bullet-black.png under
    ''' the Img folder. It is overwritten by a new pick in the same way as MainWellMarker.
    ''' </summary>
    Public OtherWellMarker As String = ""
    ''' <summary>
    ''' Well to preselect in cb_MainWell when the window loads; when Nothing, the first listed well
    ''' is selected instead.
    ''' </summary>
    Public SelectedMainWell As myDataClass.Well_Item

    ''' <summary>
    ''' Closes without touching IsApply, so the caller treats it as a cancel.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flags the edits as accepted before closing; the caller checks IsApply after the window is
    ''' gone.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps the combo box's display text to a GMap.NET provider singleton. The text must match a
    ''' Case label exactly as written, and text that matches no label leaves the current provider in
    ''' place. Each branch also sets the process-wide GMaps access mode to ServerOnly, which fetches
    ''' tiles from the server without the local tile cache. That setting is shared by every map in
    ''' the application, not just this one.
    ''' </summary>
    Private Sub cb_MapProvider_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_MapProvider.SelectionChanged
        Try
            ' The selected item is converted to a string; if nothing is selected, the ToString
            ' call below throws and the Catch shows a message box instead.
            Dim _aa As String = cb_MapProvider.SelectedItem
            Select Case _aa.ToString
                Case "ArcGIS Imagery World 2D Map Provider"
                    myMap.MapProvider = ArcGIS_Imagery_World_2D_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "ArcGIS Shaded Relief World 2D Map Provider"
                    myMap.MapProvider = ArcGIS_ShadedRelief_World_2D_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "ArcGIS Street Map World 2D Map Provider"
                    myMap.MapProvider = ArcGIS_StreetMap_World_2D_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "ArcGIS Topo US 2D Map Provider"
                    myMap.MapProvider = ArcGIS_Topo_US_2D_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "ArcGIS World Physical Map Provider"
                    myMap.MapProvider = ArcGIS_World_Physical_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "ArcGIS World Shaded Relief Map Provider"
                    myMap.MapProvider = ArcGIS_World_Shaded_Relief_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "ArcGIS World Street Map Provider"
                    myMap.MapProvider = ArcGIS_World_Street_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "ArcGIS World Terrain Base Map Provider"
                    myMap.MapProvider = ArcGIS_World_Terrain_Base_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "ArcGIS World Topo Map Provider"
                    myMap.MapProvider = ArcGIS_World_Topo_MapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Bing Hybrid Map Provider"
                    myMap.MapProvider = BingHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Bing Map Old Provider"
                    myMap.MapProvider = BingMapOldProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Bing Map Provider"
                    myMap.MapProvider = BingMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Bing Satellite Map Provider"
                    myMap.MapProvider = BingSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Cloud Made Map Povider"
                    myMap.MapProvider = CloudMadeMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Czech History Map Provider"
                    myMap.MapProvider = CzechHistoryMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Czech Hybrid Map Provider"
                    myMap.MapProvider = CzechHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Czech Map Provider"
                    myMap.MapProvider = CzechMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Czech Satellite Map Provider"
                    myMap.MapProvider = CzechSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Czech Turist Map Provider"
                    myMap.MapProvider = CzechTuristMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Empty Provider"
                    myMap.MapProvider = EmptyProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google Hybrid Map Provider"
                    myMap.MapProvider = GoogleHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google China Hybrid Map Provider"
                    myMap.MapProvider = GoogleChinaHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google China Map Provider"
                    myMap.MapProvider = GoogleChinaMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google China Satellite Map Provider"
                    myMap.MapProvider = GoogleChinaSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google China Terrain Map Provider"
                    myMap.MapProvider = GoogleChinaTerrainMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google Korea Hybrid Map Provider"
                    myMap.MapProvider = GoogleKoreaHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google Korea Map Provider"
                    myMap.MapProvider = GoogleKoreaMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google Korea Satellite Map Provider"
                    myMap.MapProvider = GoogleKoreaSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google Map Provider"
                    myMap.MapProvider = GoogleMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google Satellite Map Provider"
                    myMap.MapProvider = GoogleSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Google Terrain Map Provider"
                    myMap.MapProvider = GoogleTerrainMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Latvia Map Provider"
                    myMap.MapProvider = LatviaMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Lithuania 3d Map Provider"
                    myMap.MapProvider = Lithuania3dMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Lithuania Hybrid Map Provider"
                    myMap.MapProvider = LithuaniaHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Lithuania Hybrid New Map Provider"
                    myMap.MapProvider = LithuaniaHybridNewMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Lithuania Map Provider"
                    myMap.MapProvider = LithuaniaMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Lithuania OrtoFoto Map Provider"
                    myMap.MapProvider = LithuaniaOrtoFotoMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Lithuania OrtoFoto New Map Provider"
                    myMap.MapProvider = LithuaniaOrtoFotoNewMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Map Bender WMS Provider"
                    myMap.MapProvider = MapBenderWMSProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Near Hybrid Map Provider"
                    myMap.MapProvider = NearHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Near Map Provider"
                    myMap.MapProvider = NearMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Near Satellite Map Provider"
                    myMap.MapProvider = NearSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Open Cycle Map Provider"
                    myMap.MapProvider = OpenCycleMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Open Sea Map Hybrid Provider"
                    myMap.MapProvider = OpenSeaMapHybridProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Open Street Map Provider"
                    myMap.MapProvider = OpenStreetMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Open Street Map Surfer Provider"
                    myMap.MapProvider = OpenStreetMapSurferProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Open Street Map Surfer Terrain Provider"
                    myMap.MapProvider = OpenStreetMapSurferTerrainProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Open Street Osm Provider"
                    myMap.MapProvider = OpenStreetOsmProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Ovi Hybrid Map Provider"
                    myMap.MapProvider = OviHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Ovi Map Provider"
                    myMap.MapProvider = OviMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Ovi Satellite Map Provider"
                    myMap.MapProvider = OviSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Ovi Terrain Map Provider"
                    myMap.MapProvider = OviTerrainMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Spain Map Provider"
                    myMap.MapProvider = SpainMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Turkey Map Provider"
                    myMap.MapProvider = TurkeyMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Yahoo Hybrid Map Provider"
                    myMap.MapProvider = YahooHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Yahoo Map Provider"
                    myMap.MapProvider = YahooMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Yahoo Satellite Map Provider"
                    myMap.MapProvider = YahooSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Yandex Hybrid Map Provider"
                    myMap.MapProvider = YandexHybridMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Yandex Map Provider"
                    myMap.MapProvider = YandexMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                Case "Yandex Satellite Map Provider"
                    myMap.MapProvider = YandexSatelliteMapProvider.Instance
                    GMaps.Instance.Mode = AccessMode.ServerOnly

            End Select

        Catch ex As Exception
            ' Errors are shown rather than rethrown, so the window stays open after a failed
            ' switch.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Enables the main-well controls and redraws. NacitajBody draws the selected well with the
    ''' main icon only while CheckBox1 is checked, so checking it moves that well from the
    ''' other-wells icon to the main icon.
    ''' </summary>
    Private Sub CheckBox1_Checked(sender As Object, e As RoutedEventArgs) Handles CheckBox1.Checked
        brd_MainWellMarker.IsEnabled = True
        cb_MainWell.IsEnabled = True
        img_MainWellMarker.IsEnabled = True
        lbl_MainWell.IsEnabled = True
        lbl_MainWellMarker.IsEnabled = True

        NacitajBody()
    End Sub

    ''' <summary>
    ''' Disables the same controls and redraws. The selected well then falls back to the other-wells
    ''' icon if CheckBox2 is checked, or disappears from the map if it is not.
    ''' </summary>
    Private Sub CheckBox1_Unchecked(sender As Object, e As RoutedEventArgs) Handles CheckBox1.Unchecked
        brd_MainWellMarker.IsEnabled = False
        cb_MainWell.IsEnabled = False
        img_MainWellMarker.IsEnabled = False
        lbl_MainWell.IsEnabled = False
        lbl_MainWellMarker.IsEnabled = False

        NacitajBody()
    End Sub

    ''' <summary>
    ''' Escape behaves like Button1: the window closes with IsApply still False.
    ''' </summary>
    Private Sub Win_Plotter_MapProperties_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs when the window is shown, so the public fields must be set before the window is opened
    ''' for them to take effect here.
    ''' </summary>
    Private Sub Win_Plotter_MapProperties_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Filtered copy of My.Application.WellsList. Its order becomes the combo box order,
            ' which NacitajBody later relies on by index.
            Dim _allWells As New List(Of myDataClass.Well_Item)

            ' Only wells with both Lat and Lon other than zero are listed. Wells stored with 0 never
            ' appear in the combo box or on the map.
            For i As Integer = 0 To My.Application.WellsList.Count - 1

                'Len Vrty ziskaju prvu suradnicu
                If My.Application.WellsList(i).Lat <> 0 And My.Application.WellsList(i).Lon <> 0 Then
                    _allWells.Add(My.Application.WellsList(i))
                End If

            Next

            ' DisplayMemberPath makes each entry show the well's Name property, while the item
            ' itself stays the Well_Item object that NacitajBody casts back.
            cb_MainWell.DisplayMemberPath = "Name"
            cb_MainWell.ItemsSource = _allWells
            ' With an empty list no selection is made. NacitajBody then finds SelectedItem to be
            ' Nothing and draws no main marker, and the other-wells loop has no items to draw.
            If _allWells.Count > 0 Then
                If Not IsNothing(SelectedMainWell) Then
                    ' Preselects the caller's well; the combo box looks it up among the listed
                    ' items.
                    cb_MainWell.SelectedItem = SelectedMainWell
                Else
                    cb_MainWell.SelectedIndex = 0
                End If
            End If

            ' The stored path must be absolute because the Uri is built with UriKind.Absolute. A
            ' relative path throws, and the Catch then skips the rest of the load, including the
            ' first NacitajBody call.
            If MainWellMarker <> "" Then
                Dim bi3 As New BitmapImage()
                bi3.BeginInit()
                bi3.UriSource = New Uri(MainWellMarker, UriKind.Absolute)
                bi3.EndInit()
                img_MainWellMarker.Source = bi3
            Else
                Dim bi3 As New BitmapImage()
                bi3.BeginInit()
                ' The default icon is read from the Img folder under the application's directory,
                ' so that file must be present there.
                bi3.UriSource = New Uri(My.Application.Info.DirectoryPath & "\Img\bullet-blue.png", UriKind.Absolute)
                bi3.EndInit()
                img_MainWellMarker.Source = bi3
            End If

            If OtherWellMarker <> "" Then
                Dim bi3 As New BitmapImage()
                bi3.BeginInit()
                bi3.UriSource = New Uri(OtherWellMarker, UriKind.Absolute)
                bi3.EndInit()
                img_OtherWellsMarker.Source = bi3
            Else
                Dim bi3 As New BitmapImage()
                bi3.BeginInit()
                bi3.UriSource = New Uri(My.Application.Info.DirectoryPath & "\Img\bullet-black.png", UriKind.Absolute)
                bi3.EndInit()
                img_OtherWellsMarker.Source = bi3
            End If

            ' The first draw happens only after both icon images are set, because NacitajBody
            ' copies their Source into each marker.
            NacitajBody()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Wired to the border's MouseUp, so clicking anywhere on the border opens the modal icon
    ''' picker. An empty SelectedImage after the dialog closes is treated as no choice, and the
    ''' icon, the field and the map all stay unchanged.
    ''' </summary>
    Private Sub img_MainWellMarker_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles brd_MainWellMarker.MouseUp
        Dim okno As New win_OtherData_Text_Edit_Icon
        okno.ShowDialog()
        If okno.SelectedImage <> "" Then
            Dim bi3 As New BitmapImage()
            bi3.BeginInit()
            bi3.UriSource = New Uri(okno.SelectedImage, UriKind.Absolute)
            bi3.EndInit()
            img_MainWellMarker.Source = bi3
            ' Kept in the field so the caller receives the new path; the redraw below uses the new
            ' Source at once.
            MainWellMarker = okno.SelectedImage

            NacitajBody()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as CheckBox1, applied to the other-wells controls; the redraw adds or removes
    ''' every marker that is not the main one.
    ''' </summary>
    Private Sub CheckBox2_Checked(sender As Object, e As RoutedEventArgs) Handles CheckBox2.Checked
        brd_OtherWellsMarker.IsEnabled = True
        img_OtherWellsMarker.IsEnabled = True
        lbl_OtherWellsMarker.IsEnabled = True

        NacitajBody()
    End Sub

    Private Sub CheckBox2_Unchecked(sender As Object, e As RoutedEventArgs) Handles CheckBox2.Unchecked
        brd_OtherWellsMarker.IsEnabled = False
        img_OtherWellsMarker.IsEnabled = False
        lbl_OtherWellsMarker.IsEnabled = False

        NacitajBody()
    End Sub

    ''' <summary>
    ''' Mirrors the main-well picker but updates the other-wells icon and OtherWellMarker; an empty
    ''' result again changes nothing.
    ''' </summary>
    Private Sub img_OtherWellsMarker_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles brd_OtherWellsMarker.MouseUp
        Dim okno As New win_OtherData_Text_Edit_Icon
        okno.ShowDialog()
        If okno.SelectedImage <> "" Then
            Dim bi3 As New BitmapImage()
            bi3.BeginInit()
            bi3.UriSource = New Uri(okno.SelectedImage, UriKind.Absolute)
            bi3.EndInit()
            img_OtherWellsMarker.Source = bi3
            OtherWellMarker = okno.SelectedImage

            NacitajBody()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds all markers from scratch on each call, so it can follow any change without
    ''' duplicating markers. When CheckBox1 is checked, the main well gets one marker at the
    ''' selected well's Lat/Lon. When CheckBox2 is checked, every other combo item gets a marker,
    ''' and the selected index is drawn with the other icon only when CheckBox1 is off. Example:
    ''' with three wells, index 1 selected and both boxes checked, wells 0 and 2 get the other icon
    ''' and well 1 the main icon. Unchecking CheckBox1 gives all three the other icon.
    ''' </summary>
    Public Sub NacitajBody()

        Try
            'vymaže všetky markery
            myMap.Markers.Clear()

            ' IsChecked is a nullable Boolean; an indeterminate Nothing state counts as unchecked
            ' here.
            If CheckBox1.IsChecked Then
                Dim _selectedWell As myDataClass.Well_Item = cb_MainWell.SelectedItem

                If Not IsNothing(_selectedWell) Then
                    Dim point As New PointLatLng(_selectedWell.Lat, _selectedWell.Lon)

                    Dim marker As New GMapMarker(point)

                    ' A new Image element is created for each marker because a WPF element can
                    ' have only one parent; only the Source bitmap is shared between markers.
                    Dim bitmapImage As New System.Windows.Controls.Image
                    bitmapImage.Source = img_MainWellMarker.Source
                    ' Width and height both come from the same MainWellMarkerSize value, so each
                    ' icon is fitted into a square box; a value of 24 gives a 24 by 24 box and an
                    ' offset of (-12, -12).
                    bitmapImage.Width = MainWellMarkerSize.Value
                    bitmapImage.Height = MainWellMarkerSize.Value

                    marker.Shape = bitmapImage
                    ' ZIndex 2 keeps the main icon on top wherever it overlaps an other-well icon,
                    ' which uses ZIndex 1.
                    marker.ZIndex = 2
                    ' The offset is half the chosen size, so the icon is centred on the well at
                    ' any size.
                    marker.Offset = New Windows.Point(-bitmapImage.Width / 2, -bitmapImage.Height / 2)
                    myMap.Markers.Add(marker)
                End If

            End If

            If CheckBox2.IsChecked Then
                'zistí ostatné a uloží do markerov
                For i As Integer = 0 To cb_MainWell.Items.Count - 1
                    ' The main well is identified by its position in the combo box rather than by
                    ' comparing objects.
                    If i <> cb_MainWell.SelectedIndex Then
                        Dim _selectedWell As myDataClass.Well_Item = CType(cb_MainWell.Items.Item(i), myDataClass.Well_Item)

                        Dim point As New PointLatLng(_selectedWell.Lat, _selectedWell.Lon)

                        Dim marker As New GMapMarker(point)

                        Dim bitmapImage As New System.Windows.Controls.Image
                        bitmapImage.Source = img_OtherWellsMarker.Source
                        bitmapImage.Width = OtherWellsMarkerSize.Value
                        bitmapImage.Height = OtherWellsMarkerSize.Value

                        marker.Shape = bitmapImage
                        marker.ZIndex = 1
                        marker.Offset = New Windows.Point(-bitmapImage.Width / 2, -bitmapImage.Height / 2)
                        myMap.Markers.Add(marker)
                    Else
                        ' With CheckBox1 off, the selected well has no main marker, so it is drawn
                        ' here with the other icon and every listed well still appears on the map.
                        If CheckBox1.IsChecked = False Then
                            Dim _selectedWell As myDataClass.Well_Item = CType(cb_MainWell.Items.Item(i), myDataClass.Well_Item)

                            Dim point As New PointLatLng(_selectedWell.Lat, _selectedWell.Lon)

                            Dim marker As New GMapMarker(point)

                            Dim bitmapImage As New System.Windows.Controls.Image
                            bitmapImage.Source = img_OtherWellsMarker.Source
                            bitmapImage.Width = OtherWellsMarkerSize.Value
                            bitmapImage.Height = OtherWellsMarkerSize.Value

                            marker.Shape = bitmapImage
                            marker.ZIndex = 1
                            marker.Offset = New Windows.Point(-bitmapImage.Width / 2, -bitmapImage.Height / 2)
                            myMap.Markers.Add(marker)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ' Markers are added one by one after the Clear, so an error partway through leaves the
            ' markers added before it on the map.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try
    End Sub

End Class
