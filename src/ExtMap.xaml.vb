' A WPF user control that wraps a GMap.NET map placed inside a Grid, with context-menu handlers
' that let the user restyle, resize and reposition the control at run time. Handlers that open a
' dialog window share one pattern: they seed the dialog with the control's current values, call
' ShowDialog, and write values back only when the dialog's IsApply is true. The map handler is the
' largest. It gives the current provider, view and marker settings to a properties dialog, then
' maps the chosen provider name to a GMap.NET provider instance and copies the dialog's view and
' markers onto this map. The layout handlers assume the control's Parent is a Grid, and most
' handlers report any exception in an error box instead of letting it propagate.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' The control's Background, BorderBrush, BorderThickness, Margin, alignment and Grid placement are
''' changed directly by the handlers below, so all of them act on this control and not on the inner
''' map.
''' </summary>
Public Class ExtMap
    ' In This Class, I want fully  control on WPF Map Extension
    Public FirstLoad As Boolean = False
    ''' <summary>
    ''' Last view applied from the properties dialog. In this class only ImageSource_Click writes
    ''' these fields, and only when the dialog is applied.
    ''' </summary>
    Public myPosition As New GMap.NET.PointLatLng
    Public myZoom As Double
    ''' <summary>
    ''' InitializeComponent loads the XAML that defines myMap, ImageSource and the menu items whose
    ''' Click events are bound to the handlers below through Handles, so none of those elements
    ''' exist before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ' Map Properties
    Public IsMainWellVisible As Boolean = False
    ''' <summary>
    ''' The visibility, marker and size fields only carry settings into the properties dialog and
    ''' back out of it on apply. The markers shown on the map are copied from the dialog's map, not
    ''' built from these values in this class.
    ''' </summary>
    Public IsOtherWellsVisible As Boolean = False
    Public MainWellMarker As String = ""
    Public OtherWellMarker As String = ""
    ''' <summary>
    ''' Sizes are stored as Integer, so the Double slider values read back on apply are rounded.
    ''' </summary>
    Public MainWellSize As Integer = 16
    Public OtherWellsSize As Integer = 16
    ''' <summary>
    ''' Stays Nothing until the first apply, and it is Nothing again after an apply with no well
    ''' chosen in the dialog's combo box.
    ''' </summary>
    Public SelectedMainWell As myDataClass.Well_Item




    'Map Section
    Private Sub ImageSource_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ImageSource.Click
        ' Opens the map properties dialog on a copy of the current view. When the dialog is
        ' applied, it switches the provider, saves the marker settings and replaces this map's
        ' view and markers with the dialog's.
        Try
            Dim WinSettings As New Win_Plotter_MapProperties
            ' Each name here must match a Case label below character for character. A name without
            ' a matching Case can be picked but changes nothing.
            Dim MapProviders As New List(Of String)
            MapProviders.Add("ArcGIS Imagery World 2D Map Provider")
            MapProviders.Add("ArcGIS Shaded Relief World 2D Map Provider")
            MapProviders.Add("ArcGIS Street Map World 2D Map Provider")
            MapProviders.Add("ArcGIS Topo US 2D Map Provider")
            MapProviders.Add("ArcGIS World Physical Map Provider")
            MapProviders.Add("ArcGIS World Shaded Relief Map Provider")
            MapProviders.Add("ArcGIS World Street Map Provider")
            MapProviders.Add("ArcGIS World Terrain Base Map Provider")
            MapProviders.Add("ArcGIS World Topo Map Provider")
            MapProviders.Add("Bing Hybrid Map Provider")
            MapProviders.Add("Bing Map Old Provider")
            MapProviders.Add("Bing Map Provider")
            MapProviders.Add("Bing Satellite Map Provider")
            MapProviders.Add("Cloud Made Map Povider")
            MapProviders.Add("Czech History Map Provider")
            MapProviders.Add("Czech Hybrid Map Provider")
            MapProviders.Add("Czech Map Provider")
            MapProviders.Add("Czech Satellite Map Provider")
            MapProviders.Add("Czech Turist Map Provider")
            MapProviders.Add("Empty Provider")
            MapProviders.Add("Google Hybrid Map Provider")
            MapProviders.Add("Google China Hybrid Map Provider")
            MapProviders.Add("Google China Map Provider")
            MapProviders.Add("Google China Satellite Map Provider")
            MapProviders.Add("Google China Terrain Map Provider")
            MapProviders.Add("Google Korea Hybrid Map Provider")
            MapProviders.Add("Google Korea Map Provider")
            MapProviders.Add("Google Korea Satellite Map Provider")
            MapProviders.Add("Google Map Provider")
            MapProviders.Add("Google Satellite Map Provider")
            MapProviders.Add("Google Terrain Map Provider")
            MapProviders.Add("Latvia Map Provider")
            MapProviders.Add("Lithuania 3d Map Provider")
            MapProviders.Add("Lithuania Hybrid Map Provider")
            MapProviders.Add("Lithuania Hybrid New Map Provider")
            MapProviders.Add("Lithuania Map Provider")
            MapProviders.Add("Lithuania OrtoFoto Map Provider")
            MapProviders.Add("Lithuania OrtoFoto New Map Provider")
            MapProviders.Add("Map Bender WMS Provider")
            MapProviders.Add("Near Hybrid Map Provider")
            MapProviders.Add("Near Map Provider")
            MapProviders.Add("Near Satellite Map Provider")
            MapProviders.Add("Open Cycle Map Provider")
            MapProviders.Add("Open Sea Map Hybrid Provider")
            MapProviders.Add("Open Street Map Provider")
            MapProviders.Add("Open Street Map Surfer Provider")
            MapProviders.Add("Open Street Map Surfer Terrain Provider")
            MapProviders.Add("Open Street Osm Provider")
            MapProviders.Add("Ovi Hybrid Map Provider")
            MapProviders.Add("Ovi Map Provider")
            MapProviders.Add("Ovi Satellite Map Provider")
            MapProviders.Add("Ovi Terrain Map Provider")
            MapProviders.Add("Spain Map Provider")
            MapProviders.Add("Turkey Map Provider")
            MapProviders.Add("Yahoo Hybrid Map Provider")
            MapProviders.Add("Yahoo Map Provider")
            MapProviders.Add("Yahoo Satellite Map Provider")
            MapProviders.Add("Yandex Hybrid Map Provider")
            MapProviders.Add("Yandex Map Provider")
            MapProviders.Add("Yandex Satellite Map Provider")

            WinSettings.cb_MapProvider.ItemsSource = MapProviders
            ' The dialog's map takes this control's rendered size, so its preview covers the same
            ' area at the same zoom as the map on screen.
            WinSettings.myMap.Width = Me.ActualWidth
            WinSettings.myMap.Height = Me.ActualHeight
            WinSettings.myMap.HorizontalAlignment = HorizontalAlignment.Center
            WinSettings.myMap.VerticalAlignment = VerticalAlignment.Center
            ' Provider, zoom and position are copied so the dialog opens on the current view
            ' instead of a default one.
            WinSettings.myMap.MapProvider = Me.myMap.MapProvider
            WinSettings.myMap.Zoom = Me.myMap.Zoom
            WinSettings.myMap.Position = Me.myMap.Position
            ' Markers of my map
            WinSettings.CheckBox1.IsChecked = IsMainWellVisible
            WinSettings.CheckBox2.IsChecked = IsOtherWellsVisible
            WinSettings.MainWellMarkerSize.Value = MainWellSize
            WinSettings.OtherWellsMarkerSize.Value = OtherWellsSize
            WinSettings.OtherWellMarker = OtherWellMarker
            WinSettings.MainWellMarker = MainWellMarker

            ' ShowDialog blocks until the dialog closes. IsApply, set by the dialog, is the only
            ' thing that tells an apply from a cancel.
            WinSettings.ShowDialog()
            If WinSettings.IsApply Then
                ' SelectedItem is an Object, and Select Case compares it with each string label.
                ' If nothing is selected or no label matches, no Case runs and the current
                ' provider stays.
                Dim MapProVider As Object = WinSettings.cb_MapProvider.SelectedItem
                Select Case MapProVider
                    Case "ArcGIS Imagery World 2D Map Provider"
                        ' Each branch assigns the shared Instance of the matching GMap.NET
                        ' provider class instead of creating a provider.
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_Imagery_World_2D_MapProvider.Instance
                    Case "ArcGIS Shaded Relief World 2D Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_ShadedRelief_World_2D_MapProvider.Instance
                    Case "ArcGIS Street Map World 2D Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_StreetMap_World_2D_MapProvider.Instance
                    Case "ArcGIS Topo US 2D Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_Topo_US_2D_MapProvider.Instance
                    Case "ArcGIS World Physical Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_World_Physical_MapProvider.Instance
                    Case "ArcGIS World Shaded Relief Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_World_Shaded_Relief_MapProvider.Instance
                    Case "ArcGIS World Street Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_World_Street_MapProvider.Instance
                    Case "ArcGIS World Terrain Base Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_World_Terrain_Base_MapProvider.Instance
                    Case "ArcGIS World Topo Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.ArcGIS_World_Topo_MapProvider.Instance
                    Case "Bing Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.BingHybridMapProvider.Instance
                    Case "Bing Map Old Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.BingMapOldProvider.Instance
                    Case "Bing Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.BingMapProvider.Instance
                    Case "Bing Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.BingSatelliteMapProvider.Instance
                    ' This label is spelled exactly as the matching entry in the list above, and
                    ' the two must stay identical for this branch to be reachable.
                    Case "Cloud Made Map Povider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.CloudMadeMapProvider.Instance
                    Case "Czech History Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.CzechHistoryMapProvider.Instance
                    Case "Czech Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.CzechHybridMapProvider.Instance
                    Case "Czech Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.CzechMapProvider.Instance
                    Case "Czech Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.CzechSatelliteMapProvider.Instance
                    Case "Czech Turist Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.CzechTuristMapProvider.Instance
                    Case "Empty Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.EmptyProvider.Instance
                    Case "Google Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleHybridMapProvider.Instance
                    Case "Google China Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleChinaHybridMapProvider.Instance
                    Case "Google China Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleChinaMapProvider.Instance
                    Case "Google China Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleChinaSatelliteMapProvider.Instance
                    Case "Google China Terrain Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleChinaTerrainMapProvider.Instance
                    Case "Google Korea Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleKoreaHybridMapProvider.Instance
                    Case "Google Korea Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleKoreaMapProvider.Instance
                    Case "Google Korea Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleKoreaSatelliteMapProvider.Instance
                    Case "Google Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleMapProvider.Instance
                    Case "Google Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleSatelliteMapProvider.Instance
                    Case "Google Terrain Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.GoogleTerrainMapProvider.Instance
                    Case "Latvia Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.LatviaMapProvider.Instance
                    Case "Lithuania 3d Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.Lithuania3dMapProvider.Instance
                    Case "Lithuania Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.LithuaniaHybridMapProvider.Instance
                    Case "Lithuania Hybrid New Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.LithuaniaHybridNewMapProvider.Instance
                    Case "Lithuania Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.LithuaniaMapProvider.Instance
                    Case "Lithuania OrtoFoto Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.LithuaniaOrtoFotoMapProvider.Instance
                    Case "Lithuania OrtoFoto New Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.LithuaniaOrtoFotoNewMapProvider.Instance
                    Case "Map Bender WMS Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.MapBenderWMSProvider.Instance
                    Case "Near Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.NearHybridMapProvider.Instance
                    Case "Near Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.NearMapProvider.Instance
                    Case "Near Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.NearSatelliteMapProvider.Instance
                    Case "Open Cycle Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OpenCycleMapProvider.Instance
                    Case "Open Sea Map Hybrid Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OpenSeaMapHybridProvider.Instance
                    Case "Open Street Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OpenStreetMapProvider.Instance
                    Case "Open Street Map Surfer Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OpenStreetMapSurferProvider.Instance
                    Case "Open Street Map Surfer Terrain Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OpenStreetMapSurferTerrainProvider.Instance
                    Case "Open Street Osm Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OpenStreetOsmProvider.Instance
                    Case "Ovi Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OviHybridMapProvider.Instance
                    Case "Ovi Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OviMapProvider.Instance
                    Case "Ovi Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OviSatelliteMapProvider.Instance
                    Case "Ovi Terrain Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.OviTerrainMapProvider.Instance
                    Case "Spain Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.SpainMapProvider.Instance
                    Case "Turkey Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.TurkeyMapProvider.Instance
                    Case "Yahoo Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.YahooHybridMapProvider.Instance
                    Case "Yahoo Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.YahooMapProvider.Instance
                    Case "Yahoo Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.YahooSatelliteMapProvider.Instance
                    Case "Yandex Hybrid Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.YandexHybridMapProvider.Instance
                    Case "Yandex Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.YandexMapProvider.Instance
                    Case "Yandex Satellite Map Provider"
                        Me.myMap.MapProvider = GMap.NET.MapProviders.YandexSatelliteMapProvider.Instance
                End Select
                ' GMaps.Instance is process-wide, so this access mode (tiles fetched from the
                ' server and kept in the local cache) applies to every GMap control in the
                ' application, not only this one.
                GMap.NET.GMaps.Instance.Mode = GMap.NET.AccessMode.ServerAndCache
                ' These read the position and zoom from the dialog's map, which is the view copied
                ' in further down. So they hold the view as it is after this apply.
                myPosition = WinSettings.myMap.Position
                myZoom = WinSettings.myMap.Zoom


                ' Set Images for Markers and Visible
                IsMainWellVisible = WinSettings.CheckBox1.IsChecked
                IsOtherWellsVisible = WinSettings.CheckBox2.IsChecked
                ' Assigning the Double slider value to an Integer rounds it to the nearest whole
                ' number, with halves going to the even one: 16.5 becomes 16 and 17.5 becomes 18.
                MainWellSize = WinSettings.MainWellMarkerSize.Value
                OtherWellsSize = WinSettings.OtherWellsMarkerSize.Value
                OtherWellMarker = WinSettings.OtherWellMarker
                MainWellMarker = WinSettings.MainWellMarker
                ' The selected item is converted to a Well_Item at run time.
                SelectedMainWell = WinSettings.cb_MainWell.SelectedItem


                ' Zoom is set before MinZoom and MaxZoom, and all three come from the same dialog
                ' value.
                Me.myMap.Zoom = WinSettings.myMap.Zoom
                ' MinZoom and MaxZoom both equal the applied zoom, so the allowed range is a
                ' single level. For example, a dialog zoom of 12 gives a range of 12 to 12.
                Me.myMap.MinZoom = WinSettings.myMap.Zoom
                Me.myMap.MaxZoom = WinSettings.myMap.Zoom
                Me.myMap.Position = WinSettings.myMap.Position
                ' The old markers are cleared first so that repeated applies do not pile markers
                ' up. The dialog's markers are then added in index order, and nothing is added
                ' when its list is empty.
                Me.myMap.Markers.Clear()
                For i As Integer = 0 To WinSettings.myMap.Markers.Count - 1
                    Me.myMap.Markers.Add(WinSettings.myMap.Markers(i))
                Next



            End If
        Catch ex As Exception
            ' Steps after a failing one are skipped, so an apply can stop partway: for example,
            ' the provider may already be switched while the markers are not yet copied.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    

    'Context Menu Items
    'Delete Map
    Private Sub Delete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Delete.Click
        ' Removes this control from its parent Grid, but only after the user answers Yes. Any
        ' other answer leaves the control in place.
        Try
            Dim x As String = MessageBox.Show("Can you really delete selected control.", "Delete", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If (x = MessageBoxResult.Yes) Then
                ' Parent must be a Grid. Any other parent makes this conversion throw, and the
                ' Catch below shows the message.
                Dim mygrid As Grid = Me.Parent
                mygrid.Children.Remove(Me)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    'SET ROW AND COLUMN FROM GRID
    Private Sub Row_Column_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Row_Column.Click
        Try
            ' Lets the user pick the Grid row and column for this control from combo boxes that
            ' list one entry per row definition and per column definition of the parent Grid.
            Dim ParentGrid As Grid = Me.Parent
            Dim Row As New List(Of Integer)
            Dim Column As New List(Of Integer)

            ' The labels start at 1 while the combo indices start at 0, so label = index + 1. In a
            ' Grid with three rows, the list holds 1, 2 and 3.
            For i As Integer = 0 To ParentGrid.RowDefinitions.Count - 1
                Row.Add(i + 1)
            Next
            For i As Integer = 0 To ParentGrid.ColumnDefinitions.Count - 1
                Column.Add(i + 1)
            Next

            Dim win As New WinGridRowColumn
            win.lbl_Row.Content = "Row"
            win.lbl_Column.Content = "Column"
            win.cb_Row.ItemsSource = Row
            win.cb_Column.ItemsSource = Column
            ' The combo index is the Grid row index itself. A control in row 2 selects index 2,
            ' which shows the label 3.
            win.cb_Row.SelectedIndex = Grid.GetRow(Me)
            win.cb_Column.SelectedIndex = Grid.GetColumn(Me)
            win.ShowDialog()
            If win.IsApply Then
                ' The selected index is written back unchanged, so picking the label 3 puts the
                ' control in row 2.
                Grid.SetRow(Me, win.cb_Row.SelectedIndex)
                Grid.SetColumn(Me, win.cb_Column.SelectedIndex)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    'Set Row Column Span
    Private Sub Row_Column_Span_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Row_Column_Span.Click
        Try
            ' Same dialog as Row_Column_Click, but used for spans, where a span of 1 sits at index
            ' 0.
            Dim ParentGrid As Grid = Me.Parent
            Dim Row As New List(Of Integer)
            Dim Column As New List(Of Integer)

            For i As Integer = 0 To ParentGrid.RowDefinitions.Count - 1
                Row.Add(i + 1)
            Next
            For i As Integer = 0 To ParentGrid.ColumnDefinitions.Count - 1
                Column.Add(i + 1)
            Next

            Dim win As New WinGridRowColumn
            win.lbl_Row.Content = "Row Span"
            win.lbl_Column.Content = "Column Span"
            win.cb_Row.ItemsSource = Row
            win.cb_Column.ItemsSource = Column
            ' The span is shifted down by one to get an index. A row span of 2 selects index 1,
            ' whose label is 2, so here the label shown equals the span.
            win.cb_Row.SelectedIndex = Grid.GetRowSpan(Me) - 1
            win.cb_Column.SelectedIndex = Grid.GetColumnSpan(Me) - 1
            win.ShowDialog()
            If win.IsApply Then
                ' Adding 1 turns the index back into a span. Picking the label 3 gives index 2 and
                ' a span of 3.
                Grid.SetRowSpan(Me, win.cb_Row.SelectedIndex + 1)
                Grid.SetColumnSpan(Me, win.cb_Column.SelectedIndex + 1)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ' Background Solid Color of Mouse On
    Private Sub Background_SolidColor_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Background_SolidColor.Click
        ' Replaces the control's background with a solid brush made from the color chosen in the
        ' dialog. No change is made when the dialog is not applied.
        Dim win As New WinColor
        win.ShowDialog()
        If win.IsApply Then
            Me.Background = New SolidColorBrush(win.myColorCanvas.SelectedColor)
        End If
    End Sub

    'Set Backgound of Custom Control from Linear Gradient
    Private Sub Background_LinearGradient_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Background_LinearGradient.Click
        ' Uses the brush shown on the dialog's preview element as the control's background, so
        ' whatever gradient the dialog built is what appears here.
        Dim win As New WinLinearBackground
        win.ShowDialog()
        If win.IsApply = True Then
            Me.Background = win.myGradient.Background
        End If
    End Sub

    'Set Backgound from Radial Gradient
    Private Sub Background_RadialGradient_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Background_RadialGradient.Click
        ' Same as the linear case, taking the background brush from the radial gradient dialog's
        ' preview element.
        Dim win As New WinRadialBackgroundDialog
        win.ShowDialog()
        If win.IsApply = True Then
            Me.Background = win.myGradient.Background
        End If
    End Sub

    'Set Border Color
    Private Sub BorderColor_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles BorderColor.Click
        ' Builds a solid brush from the chosen color for the border. The border shows only if
        ' BorderThickness is above zero.
        Dim win As New WinColor
        win.ShowDialog()
        If win.IsApply Then
            Me.BorderBrush = New SolidColorBrush(win.myColorCanvas.SelectedColor)
        End If
    End Sub

    'Set Border Width
    Private Sub BorderWidth_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles BorderWidth.Click
        Try
            ' The current width is read from the left side only and shown as the InputBox default
            ' text.
            Dim BW As Decimal = Me.BorderThickness.Left
            ' On a cancel, an empty reply or unparsable text, TryParse fails and the old width
            ' is kept.
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", BW), BW) Then Exit Sub
            ' A negative number parses but is ignored, leaving the old width. Zero is accepted and
            ' gives a border with no width.
            If BW >= 0 Then
                ' A single-value Thickness sets all four sides alike, so typing 2.5 gives a border
                ' 2.5 wide on left, top, right and bottom.
                Me.BorderThickness = New Thickness(BW)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    'SET SIZE OF THE EXT MAP
    Private Sub SetSize_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles SetSize.Click
        Try
            Dim win As New WinSize
            ' The fields start from the rendered size, because Height and Width may be NaN when
            ' the control is sized by layout.
            win.txt_Height.Text = Me.ActualHeight
            win.txt_Width.Text = Me.ActualWidth

            win.ShowDialog()
            If win.IsApply Then
                ' Comparing the text with 0 converts it to a number, and text that is not a number
                ' throws into the Catch. Height is handled before width, so bad width text leaves
                ' the new height in place.
                If win.txt_Height.Text > 0 Then
                    Me.Height = win.txt_Height.Text
                Else
                    ' NaN is WPF's Auto size. An entry of 0 or less lets the parent layout size
                    ' the control again.
                    Me.Height = Double.NaN
                End If
                If win.txt_Width.Text > 0 Then
                    Me.Width = win.txt_Width.Text
                Else
                    Me.Width = Double.NaN
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ' SET MARGIN FOR EXT MAP UserControl
    Private Sub SetMargin_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles SetMargin.Click
        ' Each margin field starts from the matching side of the current margin.
        Dim win As New WinMargin
        win.txt_Bottom.Text = Me.Margin.Bottom
        win.txt_Left.Text = Me.Margin.Left
        win.txt_Right.Text = Me.Margin.Right
        win.txt_Top.Text = Me.Margin.Top

        win.ShowDialog()
        ' The Try covers only the apply step, so the error box can only come from converting the
        ' entered text.
        Try
            If win.IsApply Then
                ' Thickness takes left, top, right, bottom in that order. Because all four values
                ' are converted before Margin is assigned, one bad field leaves the whole margin
                ' unchanged.
                Me.Margin = New Thickness(CDec(win.txt_Left.Text), CDec(win.txt_Top.Text), CDec(win.txt_Right.Text), CDec(win.txt_Bottom.Text))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    'Set Align
    Private Sub SetAlign_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles SetAlign.Click
        Try
            Dim win As New WinAlignment
            ' The combo index stands for Left, Center, Right and Stretch in that order, which
            ' matches the numeric values of HorizontalAlignment.
            If Me.HorizontalAlignment = System.Windows.HorizontalAlignment.Left Then
                win.cb_Horizontal.SelectedIndex = 0
            ElseIf Me.HorizontalAlignment = System.Windows.HorizontalAlignment.Center Then
                win.cb_Horizontal.SelectedIndex = 1
            ElseIf Me.HorizontalAlignment = System.Windows.HorizontalAlignment.Right Then
                win.cb_Horizontal.SelectedIndex = 2
            ElseIf Me.HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch Then
                win.cb_Horizontal.SelectedIndex = 3
            End If

            ' The vertical combo follows Top, Center, Bottom, Stretch, which matches the numeric
            ' values of VerticalAlignment.
            If Me.VerticalAlignment = System.Windows.VerticalAlignment.Top Then
                win.cb_Vertical.SelectedIndex = 0
            ElseIf Me.VerticalAlignment = System.Windows.VerticalAlignment.Center Then
                win.cb_Vertical.SelectedIndex = 1
            ElseIf Me.VerticalAlignment = System.Windows.VerticalAlignment.Bottom Then
                win.cb_Vertical.SelectedIndex = 2
            ElseIf Me.VerticalAlignment = System.Windows.VerticalAlignment.Stretch Then
                win.cb_Vertical.SelectedIndex = 3
            End If

            win.ShowDialog()
            If win.IsApply Then
                ' The index is assigned directly as the enum value, so the combo order must match
                ' the enum. For example, index 2 becomes Right.
                Me.HorizontalAlignment = win.cb_Horizontal.SelectedIndex
                ' In the same way, index 3 becomes Stretch and index 0 becomes Top.
                Me.VerticalAlignment = win.cb_Vertical.SelectedIndex
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

   

    ' OnLoad
    Private Sub ExtMap_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Sets the starting map configuration whenever the control is loaded.
        Try

            ' OpenStreetMap is the default provider. Loaded can fire again when the control
            ' re-enters the visual tree, and each time the provider is set back to this one.
            Me.myMap.MapProvider = GMap.NET.MapProviders.OpenStreetMapProvider.Instance
            ' The same process-wide access mode is set again after a provider change in
            ' ImageSource_Click.
            GMap.NET.GMaps.Instance.Mode = GMap.NET.AccessMode.ServerAndCache
            ' Hides the cross that GMap.NET draws at the centre of the map.
            Me.myMap.ShowCenter = False


        Catch ex As Exception
            ' A failure here only shows a message, and the map keeps whatever settings were
            ' already applied.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub

End Class
