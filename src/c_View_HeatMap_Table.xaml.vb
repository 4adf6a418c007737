' Shows one heat map both as a list of its items and as a plot, and offers copy and edit actions
' on it. The owner must set HeatMap before the control loads, because the Loaded handler binds
' both views from it. Copy reads back the rows the list holds. Both edit buttons ignore HeatMap
' and instead open a window for the heat map selected in the main window's source-data tree.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports myDataClass

Public Class c_View_HeatMap_Table
    Public WellID As String
    Public HeatMap As HeatMapData
    ''' <summary>
    ''' Binds the list to the heat map's items and hands the same map to the plot, then sets a white
    ''' background before redrawing. If HeatMap is still Nothing when this runs, the access throws
    ''' and the user sees only the error box.
    ''' </summary>
    Private Sub Refresh_Click()
        Try
            Me.myList.ItemsSource = Me.HeatMap.CoreData
            Me.plot.Map = Me.HeatMap
            Me.plot.Background = New System.Windows.Media.SolidColorBrush(Colors.White)
            Me.plot.RedrawHeatMapPlot()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)
        Try
            Me.Cursor = Cursors.Wait 'set cursor: the start of long running process
            '------------------------------------------------------------------------------------------------
            Dim temp As String
            temp = "Depth (m)"
            temp += vbTab + "Y"
            temp += vbTab + "Value"

            ' Builds tab-separated text with one header row and one line per list item, so it
            ' pastes as columns into a spreadsheet. For example, an item with Depth 1200, Y 3 and
            ' Value 0.5 adds a new line reading 1200, tab, 3, tab, 0.5.
            For i As Integer = 0 To Me.myList.Items.Count - 1
                Dim macro As HeatMapItem
                macro = Me.myList.Items(i)
                temp += vbNewLine & macro.Depth
                temp += vbTab & macro.Y
                temp += vbTab & macro.Value
            Next

            Clipboard.Clear()
            Clipboard.SetText(temp)
            '------------------------------------------------------------------------------------------------
            Me.Cursor = Cursors.Arrow 'set cursor: the end of long running process
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim WINDOW As New win_HeatMap_EditData
            WINDOW.WellID = WellID
            Dim MyMain As MainWindow
            MyMain = Application.Current.MainWindow
            Dim MySource As c_SourceData
            MySource = MyMain.wndFunctionsTree.Content
            Dim HeatMap_list As c_SourceData_HeatMap_List
            HeatMap_list = MySource.ex_HeatMaps.Content
            Dim Table As ListView
            Table = HeatMap_list.myList
            Dim item As HeatMapData
            ' Takes the first selected heat map in the main window's list. With no selection this
            ' index throws, and the catch reports it.
            item = Table.SelectedItems.Item(0)

            ' The edit window gets the selected map's item list, WellID and ID, so the WellID
            ' assigned from this view above is replaced.
            WINDOW.HeatMap = item.CoreData
            WINDOW.WellID = item.WellID
            WINDOW.ID = item.ID
            WINDOW.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Edit_VisualProperties_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim WINDOW As New win_HeatMap_EditVisualProperties
            Dim MyMain As MainWindow
            MyMain = Application.Current.MainWindow
            Dim MySource As c_SourceData
            MySource = MyMain.wndFunctionsTree.Content
            Dim HeatMap_list As c_SourceData_HeatMap_List
            HeatMap_list = MySource.ex_HeatMaps.Content
            Dim Table As ListView
            Table = HeatMap_list.myList
            Dim item As HeatMapData
            item = Table.SelectedItems.Item(0)

            WINDOW.HeatMap = item
            WINDOW.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub c_View_HeatMap_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Refresh_Click()
    End Sub
End Class
