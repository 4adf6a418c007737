' Lists the other-data groups that belong to one well and lets the user add, rename, delete, edit
' and open them. All state lives in shared application-level collections: OtherData_List holds the
' group headers, and LabelData_Item, ImageData_Item, TectonicData_Item and TimeSeriesData_Item
' hold their points, tied to a well by WellID and to a group by ItemID. Each method that changes
' those collections then calls LoadPointsDatasets, which rebuilds the list as a filtered snapshot.
' WellID must be set before the control loads, because Loaded uses it for the first fill. A
' group's Image path acts as its kind and decides which point collection, editor window or table
' view applies.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Forms
Imports System.Windows.Media.Imaging

Public Class c_SourceData_OtherData_List
    ''' <summary>
    ''' Well whose groups are shown. The host sets it before Loaded fires, and it is copied into
    ''' every editor window and table view opened from here.
    ''' </summary>
    Public WellID As String
    Private Sub c_SourceData_OtherData_List_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        LoadPointsDatasets(WellID)
    End Sub
    ''' <summary>
    ''' Copies the groups whose WellID matches into a new list and binds that list. Because the list
    ''' is separate from OtherData_List, later changes to the shared collection only appear after
    ''' this runs again. A well with no groups gives an empty list.
    ''' </summary>
    Sub LoadPointsDatasets(ByVal WellID As String)
        Try
            ' Unbinds first, so that if the scan throws, the list is left empty rather than still
            ' showing the previous contents.
            myList.ItemsSource = Nothing

            '-----Get PointData Series List from Dimmed Array
            Dim SeriesList As New List(Of myDataClass.OtherData_Group)
            ' A forward scan keeps the groups in the same order as OtherData_List, so newly added
            ' groups appear last.
            For i As Integer = 0 To My.Application.OtherData_List.Count - 1
                If My.Application.OtherData_List(i).WellID = WellID Then SeriesList.Add(My.Application.OtherData_List(i))
            Next

            '-----Add points datasets names [PointData Series List] to myList
            myList.ItemsSource = SeriesList
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Typ is passed unchanged to the group constructor, which decides the new group's kind.
    ''' </summary>
    Sub AddScheme(ByVal Typ As String)
        Try
            '-----Insert new schame name
            Dim SchemeName As String = InputBox("Type the name of New Data Set.", "New Data Set", "New Data Set" & (My.Application.OtherData_List.Count + 1))
            ' InputBox returns an empty string on Cancel, so Length > 1 rejects both cancelling
            ' and one-character names. The suggested default counts groups across all wells: with
            ' four groups stored anywhere it reads "New Data Set5".
            If Not IsNothing(SchemeName) And SchemeName.Length > 1 Then
                My.Application.OtherData_List.Add(New myDataClass.OtherData_Group(WellID, SchemeName, Typ))
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every group header of this well and every point of this well in all four point
    ''' collections, after a confirmation.
    ''' </summary>
    Sub DeleteAlSchemes()
        Try
            Dim MessR As String = System.Windows.MessageBox.Show("Do you really want to delete all data sets?", "Delete Other Data Sets", MessageBoxButton.YesNo, MessageBoxImage.Warning)
            If MessR = MessageBoxResult.Yes Then

                '-----Delete Schema Header from Dimmed Array
                For i As Integer = 0 To myList.Items.Count - 1
                    ' Each outer pass removes the first header matching WellID and then stops
                    ' scanning. The outer count is the number of items shown, which equals this
                    ' well's header count after LoadPointsDatasets, so three shown groups take
                    ' three passes. RemoveAt inside this forward loop only works because Exit For
                    ' follows at once.
                    For s As Integer = 0 To My.Application.OtherData_List.Count - 1
                        If My.Application.OtherData_List(s).WellID = WellID Then
                            My.Application.OtherData_List.RemoveAt(s)
                            Exit For
                        End If
                    Next
                Next

                '-----Delete Label data point
                For i As Integer = My.Application.LabelData_Item.Count - 1 To 0 Step -1
                    ' Points are matched by WellID, not by ItemID, so all of the well's points go
                    ' regardless of group. Looping backwards lets RemoveAt run without skipping
                    ' the element that shifts into the freed index.
                    If My.Application.LabelData_Item(i).WellID = WellID Then My.Application.LabelData_Item.RemoveAt(i)
                Next

                '-----Delete Image data point
                For i As Integer = My.Application.ImageData_Item.Count - 1 To 0 Step -1
                    If My.Application.ImageData_Item(i).WellID = WellID Then My.Application.ImageData_Item.RemoveAt(i)
                Next

                '-----Delete Tectonic data point
                For i As Integer = My.Application.TectonicData_Item.Count - 1 To 0 Step -1
                    If My.Application.TectonicData_Item(i).WellID = WellID Then My.Application.TectonicData_Item.RemoveAt(i)
                Next

                '-----Delete TimeSeries data point
                For i As Integer = My.Application.TimeSeriesData_Item.Count - 1 To 0 Step -1
                    If My.Application.TimeSeriesData_Item(i).WellID = WellID Then My.Application.TimeSeriesData_Item.RemoveAt(i)
                Next

                ' Rebinds so the now-empty list is shown.
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' For each selected group, deletes its points from the collection its kind names, then removes
    ''' its header.
    ''' </summary>
    Sub DeleteSelectedScheme()
        Try
            Dim MessR As String = System.Windows.MessageBox.Show("Do you really want to delete selected data set?", "Delete Data Set", MessageBoxButton.YesNo, MessageBoxImage.Warning)
            If MessR = MessageBoxResult.Yes Then

                '-----Delete Schema From Dimmed Array and Table
                For i As Integer = 0 To myList.SelectedItems.Count - 1
                    ' SelectedItems comes from the bound snapshot list, so removing headers from
                    ' OtherData_List does not disturb this loop. Headers are then found by ID
                    ' rather than by reference.
                    Dim SelectedScheme As myDataClass.OtherData_Group = myList.SelectedItems(i)
                    For iv As Integer = 0 To My.Application.OtherData_List.Count - 1
                        If My.Application.OtherData_List(iv).ID = SelectedScheme.ID Then
                            ' An Image value matching none of the four cases deletes only the
                            ' header and leaves any points in place.
                            Select Case SelectedScheme.Image
                                '-----Delete Tectonic data point
                                Case "/WellPlotter;component/Images/DataPanel/Tectonic_16.png"
                                    For is1 As Integer = My.Application.TectonicData_Item.Count - 1 To 0 Step -1
                                        ' Points belong to a group through ItemID. The backward
                                        ' loop keeps indexes valid while removing.
                                        If My.Application.TectonicData_Item(is1).ItemID = SelectedScheme.ID Then My.Application.TectonicData_Item.RemoveAt(is1)
                                    Next
                                    '-----Delete TimeSeries data point
                                Case "/WellPlotter;component/Images/DataPanel/TimeSeries_16.png"
                                    For is1 As Integer = My.Application.TimeSeriesData_Item.Count - 1 To 0 Step -1
                                        If My.Application.TimeSeriesData_Item(is1).ItemID = SelectedScheme.ID Then My.Application.TimeSeriesData_Item.RemoveAt(is1)
                                    Next
                                    '-----Delete Image data point
                                Case "/WellPlotter;component/Images/DataPanel/Image_16.png"
                                    For is1 As Integer = My.Application.ImageData_Item.Count - 1 To 0 Step -1
                                        If My.Application.ImageData_Item(is1).ItemID = SelectedScheme.ID Then My.Application.ImageData_Item.RemoveAt(is1)
                                    Next
                                    '-----Delete Label data point
                                Case "/WellPlotter;component/Images/DataPanel/Text_16.png"
                                    For is1 As Integer = My.Application.LabelData_Item.Count - 1 To 0 Step -1
                                        If My.Application.LabelData_Item(is1).ItemID = SelectedScheme.ID Then My.Application.LabelData_Item.RemoveAt(is1)
                                    Next
                            End Select

                            '-----Delete Schema From Dimmed Array
                            My.Application.OtherData_List.RemoveAt(iv)
                            ' The loop's upper bound was fixed when it started, and RemoveAt has
                            ' shortened the collection, so continuing would index past the end.
                            Exit For
                        End If
                    Next
                Next
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Renames the first selected group. The dialog always suggests "Data Set", not the current
    ''' name. With nothing selected, SelectedItems(0) throws and the error box is shown.
    ''' </summary>
    Sub RenameScheme()
        Try
            Dim SchemeName As String = InputBox("Type the name of selected data set.", "Data Set", "Data Set")
            If Not IsNothing(SchemeName) And SchemeName.Length > 1 Then
                Dim SelectedScheme As myDataClass.OtherData_Group = myList.SelectedItems(0)
                For i As Integer = 0 To My.Application.OtherData_List.Count - 1
                    If My.Application.OtherData_List(i).ID = SelectedScheme.ID Then
                        ' Changes the shared header object in place. LoadPointsDatasets then
                        ' rebinds the list so the new name is displayed.
                        My.Application.OtherData_List(i).Name = SchemeName
                        Exit For
                    End If
                Next
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor window for the first selected group's kind, passing the well and the group
    ''' ID. Show is modeless, so several editors can be open at once. An unmatched Image opens
    ''' nothing.
    ''' </summary>
    Sub EditSchemeData()
        Try
            Dim SelectedScheme As myDataClass.OtherData_Group = myList.SelectedItems(0)

            ' Uses the same four Image paths as DeleteSelectedScheme and ShowScheme. A new kind
            ' must be added to all three.
            Select Case SelectedScheme.Image
                Case "/WellPlotter;component/Images/DataPanel/Tectonic_16.png"
                    '-----Launch data edit window
                    Dim win = New win_OtherData_Tectonic_EditData()
                    win.WellID = WellID
                    win.ItemID = SelectedScheme.ID
                    win.Show()

                Case "/WellPlotter;component/Images/DataPanel/TimeSeries_16.png"
                    '-----Launch data edit window
                    Dim win = New win_OtherData_TimeSeries_EditData()
                    win.WellID = WellID
                    win.ItemID = SelectedScheme.ID
                    win.Show()

                Case "/WellPlotter;component/Images/DataPanel/Image_16.png"
                    '-----Launch data edit window
                    Dim win = New win_OtherData_Images_EditData()
                    win.WellID = WellID
                    win.ItemID = SelectedScheme.ID
                    win.Show()

                Case "/WellPlotter;component/Images/DataPanel/Text_16.png"
                    '-----Launch data edit window
                    Dim win = New win_OtherData_Text_EditData()
                    win.WellID = WellID
                    win.ItemID = SelectedScheme.ID
                    win.Show()
            End Select
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the first selected group's table view as a document tab in the main window's dock
    ''' panel, titled with the group name.
    ''' </summary>
    Sub ShowScheme()
        Try
            Dim SelectedScheme As myDataClass.OtherData_Group = myList.SelectedItems(0)
            Select Case SelectedScheme.Image
                Case "/WellPlotter;component/Images/DataPanel/Tectonic_16.png"
                    '-----Create and Launch tectonic table view
                    Dim win = New c_View_OtherData_Tectonic_Table()
                    win.WellID = WellID
                    win.ItemID = SelectedScheme.ID
                    ' The table view becomes the document's content, and the document is shown in
                    ' the main window's dock panel.
                    Dim contentDocument = New AvalonDock.DocumentContent()
                    contentDocument.Title = "Tectonic Data Set - " & SelectedScheme.Name
                    contentDocument.Tag = "c_View_OtherData_Tectonic_Table"
                    ' This pack URI names the same image resource as the Image path this case
                    ' matched.
                    contentDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/Images/DataPanel/Tectonic_16.png"))
                    contentDocument.Content = win
                    ' The cast requires the application's main window to be MainWindow. Otherwise
                    ' the exception is caught and shown.
                    Dim MainWin = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                    contentDocument.Show(MainWin.myDockPanel)
                    ' Focus brings the new tab to the front once it is docked.
                    contentDocument.Focus()

                Case "/WellPlotter;component/Images/DataPanel/TimeSeries_16.png"
                    '-----Create and Launch timeseries table view
                    Dim win = New c_View_OtherData_TimeSeries_Table()
                    win.WellID = WellID
                    win.ItemID = SelectedScheme.ID
                    Dim contentDocument = New AvalonDock.DocumentContent()
                    contentDocument.Title = "TimeSeries - Data Set - " & SelectedScheme.Name
                    contentDocument.Tag = "c_View_OtherData_TimeSeries_Table"
                    contentDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/Images/DataPanel/TimeSeries_16.png"))
                    contentDocument.Content = win
                    Dim MainWin = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                    contentDocument.Show(MainWin.myDockPanel)
                    contentDocument.Focus()

                Case "/WellPlotter;component/Images/DataPanel/Image_16.png"
                    '-----Create and Launch images table view
                    Dim win = New c_View_OtherData_Images_Table()
                    win.WellID = WellID
                    win.ItemID = SelectedScheme.ID
                    Dim contentDocument = New AvalonDock.DocumentContent()
                    contentDocument.Title = "Images Data Set - " & SelectedScheme.Name
                    contentDocument.Tag = "c_View_OtherData_Images_Table"
                    contentDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/Images/DataPanel/Image_16.png"))
                    contentDocument.Content = win
                    Dim MainWin = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                    contentDocument.Show(MainWin.myDockPanel)
                    contentDocument.Focus()

                Case "/WellPlotter;component/Images/DataPanel/Text_16.png"
                    '-----Create and Launch text table view
                    Dim win = New c_View_OtherData_Text_Table()
                    win.WellID = WellID
                    win.ItemID = SelectedScheme.ID
                    Dim contentDocument = New AvalonDock.DocumentContent()
                    contentDocument.Title = "Text Data Set - " & SelectedScheme.Name
                    contentDocument.Tag = "c_View_OtherData_Text_Table"
                    contentDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/Images/DataPanel/Text_16.png"))
                    contentDocument.Content = win
                    Dim MainWin = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                    contentDocument.Show(MainWin.myDockPanel)
                    contentDocument.Focus()
            End Select

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub myList_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles myList.MouseDoubleClick
        ' Opens the table of the first selected item. If the double-click leaves nothing selected,
        ' the index error is caught and shown in ShowScheme.
        ShowScheme()
    End Sub
End Class
