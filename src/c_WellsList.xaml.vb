' Code-behind for a list control that binds to the application-wide wells collection and provides
' commands to add, rename, open, delete and select wells. The commands read the list's selection
' and work on My.Application.WellsList. Delete, rename, open and add-multiple then rebind the list
' through WellsList_Refresh so it shows the changes. Single-well commands find their target by
' scanning WellsList for the first item whose IsSelected is True, so they depend on that flag
' matching the list's selection. Deleting also clears every record keyed to the well in the other
' application collections and resets the source-data panel, which WellList_GetData fills for the
' selected well. Each command catches its own exceptions and shows them in a message box.
Imports System.Windows
Imports System.Windows.Controls

Public Class c_WellsList

    ''' <summary>
    ''' Loaded can fire more than once when the control is re-attached to the visual tree, and each
    ''' time the list is rebound to whatever collection WellsList currently holds.
    ''' </summary>
    Private Sub c_WellsList_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        WellsList_Refresh()
    End Sub

    Sub WellsList_Refresh()
        ' Clearing the binding first makes the ListView rebuild its rows. Assigning the same
        ' collection reference again would not register as a change, so edited values such as a
        ' new Name would not reappear.
        Me.WellList.ItemsSource = Nothing
        Me.WellList.ItemsSource = My.Application.WellsList
    End Sub

    Sub Well_Delete()
        Try
            ' The confirmation is asked before the selection is checked. Any answer other than Yes
            ' returns without changes.
            Dim Message As String = MessageBox.Show("Do you really want to delete selected wells?", "Delete Wells", MessageBoxButton.YesNo, MessageBoxImage.Warning)
            If Message = vbYes Then
                If Me.WellList.SelectedItems.Count > 0 Then
                    ' VB array bounds are inclusive, so Count - 1 gives one slot per selected row.
                    Dim DeleteWellsID(Me.WellList.SelectedItems.Count - 1) As String
                    For i As Integer = 0 To Me.WellList.SelectedItems.Count - 1
                        ' The IDs are copied out before anything is removed, so the deletion loops
                        ' work from a fixed list rather than the live selection.
                        DeleteWellsID(i) = Me.WellList.SelectedItems(i).ID
                    Next
                    For i As Integer = 0 To DeleteWellsID.Count - 1
                        ' The upper bound of a VB For loop is evaluated only once. After
                        ' RemoveAt(j) it is stale, which is why the Exit For at the end of the
                        ' match is needed: without it, j would run past the shortened list. It
                        ' also means only the first well with a given ID is removed.
                        For j As Integer = 0 To My.Application.WellsList.Count - 1
                            If My.Application.WellsList(j).ID = DeleteWellsID(i) Then
                                ' Each cleanup loop below walks its collection from the last index
                                ' down. This way RemoveAt(k) only shifts items that have already
                                ' been checked, and every record carrying the deleted WellID is
                                ' removed, not just the first one.
                                My.Application.WellsList.RemoveAt(j)
                                '' delete well data for the associated elements in the parent Project
                                For k As Integer = My.Application.GeologicalSchemes_Items.Count - 1 To 0 Step -1
                                    If My.Application.GeologicalSchemes_Items(k).WellID = DeleteWellsID(i) Then My.Application.GeologicalSchemes_Items.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.GeologicalSchemes_List.Count - 1 To 0 Step -1
                                    If My.Application.GeologicalSchemes_List(k).WellID = DeleteWellsID(i) Then My.Application.GeologicalSchemes_List.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.HeatMap_List.Count - 1 To 0 Step -1
                                    If My.Application.HeatMap_List(k).WellID = DeleteWellsID(i) Then My.Application.HeatMap_List.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.ImageData_Item.Count - 1 To 0 Step -1
                                    If My.Application.ImageData_Item(k).WellID = DeleteWellsID(i) Then My.Application.ImageData_Item.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.LabelData_Item.Count - 1 To 0 Step -1
                                    If My.Application.LabelData_Item(k).WellID = DeleteWellsID(i) Then My.Application.LabelData_Item.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.OtherData_List.Count - 1 To 0 Step -1
                                    If My.Application.OtherData_List(k).WellID = DeleteWellsID(i) Then My.Application.OtherData_List.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.PointData_Items.Count - 1 To 0 Step -1
                                    If My.Application.PointData_Items(k).WellID = DeleteWellsID(i) Then My.Application.PointData_Items.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.PointData_List.Count - 1 To 0 Step -1
                                    If My.Application.PointData_List(k).WellID = DeleteWellsID(i) Then My.Application.PointData_List.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.PointSumData_List.Count - 1 To 0 Step -1
                                    If My.Application.PointSumData_List(k).WellID = DeleteWellsID(i) Then My.Application.PointSumData_List.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.RangeData_Items.Count - 1 To 0 Step -1
                                    If My.Application.RangeData_Items(k).WellID = DeleteWellsID(i) Then My.Application.RangeData_Items.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.RangeData_List.Count - 1 To 0 Step -1
                                    If My.Application.RangeData_List(k).WellID = DeleteWellsID(i) Then My.Application.RangeData_List.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.RangeSumData_List.Count - 1 To 0 Step -1
                                    If My.Application.RangeSumData_List(k).WellID = DeleteWellsID(i) Then My.Application.RangeSumData_List.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.TectonicData_Item.Count - 1 To 0 Step -1
                                    If My.Application.TectonicData_Item(k).WellID = DeleteWellsID(i) Then My.Application.TectonicData_Item.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.TechnicalScheme_List.Count - 1 To 0 Step -1
                                    If My.Application.TechnicalScheme_List(k).WellID = DeleteWellsID(i) Then My.Application.TechnicalScheme_List.RemoveAt(k)
                                Next
                                For k As Integer = My.Application.TimeSeriesData_Item.Count - 1 To 0 Step -1
                                    If My.Application.TimeSeriesData_Item(k).WellID = DeleteWellsID(i) Then My.Application.TimeSeriesData_Item.RemoveAt(k)
                                Next

                                For k As Integer = My.Application.GeoSections_List.Count - 1 To 0 Step -1
                                    ' A geological section links two wells. It is dropped if
                                    ' either its start or its end well is the one being deleted.
                                    If My.Application.GeoSections_List(k).FromWellID = DeleteWellsID(i) Or My.Application.GeoSections_List(k).ToWellID = DeleteWellsID(i) Then My.Application.GeoSections_List.RemoveAt(k)
                                Next

                                Exit For
                            End If
                        Next
                    Next
                    ' Rebinding happens once, after every selected ID has been processed.
                    WellsList_Refresh()
                    Dim WndMain As MainWindow = Application.Current.MainWindow
                    Dim WndSourceData As c_SourceData = WndMain.wndFunctionsTree.Content
                    ' An empty ID is passed so the source-data panel stops showing the deleted
                    ' wells. This is the same call WellList_GetData makes when several wells are
                    ' selected. The cast of wndFunctionsTree.Content to c_SourceData throws if it
                    ' holds anything else, and the Catch below reports that.
                    WndSourceData.LoadData("")
                Else
                    ' Reached only after the user has already confirmed with Yes.
                    MessageBox.Show("For this command you must select one or more wells from the list.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Sub WellList_MouseDoubleClick()
        Try
            ' Exactly one selected row is required. Zero or several selected rows fall through to
            ' the messages below.
            If Me.WellList.SelectedItems.Count = 1 Then
                For w As Integer = 0 To My.Application.WellsList.Count - 1
                    ' If no well has IsSelected set, no window opens, but the list is still
                    ' refreshed.
                    If My.Application.WellsList(w).IsSelected = True Then
                        Dim WndMain As MainWindow = Application.Current.MainWindow
                        Dim WellItem As New c_WellItem
                        ' The editor receives the well taken from WellsList, and the refresh after
                        ' the loop rebinds the list so any edits become visible.
                        WellItem.WellItem = My.Application.WellsList(w)
                        Dim win As New System.Windows.Window
                        win.SizeToContent = SizeToContent.WidthAndHeight
                        win.WindowStyle = Windows.WindowStyle.SingleBorderWindow
                        win.ResizeMode = Windows.ResizeMode.NoResize
                        win.Title = "Well - " + My.Application.WellsList(w).Name
                        win.Content = WellItem
                        ' ShowDialog blocks until the editor closes, so the refresh runs only
                        ' after editing is finished.
                        win.ShowDialog()
                        Exit For
                    End If
                Next
                WellsList_Refresh()
            Else
                ' An empty collection is checked first, so it gets its own message even though
                ' nothing can be selected in that case either.
                If My.Application.WellsList.Count = 0 Then
                    MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                ElseIf Me.WellList.SelectedItems.Count > 1 Then
                    MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Else
                    MessageBox.Show("For this command select one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Sub Well_Rename()
        Try
            If Me.WellList.SelectedItems.Count = 1 Then
                For w As Integer = 0 To My.Application.WellsList.Count - 1
                    If My.Application.WellsList(w).IsSelected = True Then
                        ' The current name is offered as the default text in the input box.
                        Dim NewDocName As String = InputBox("Type the name of well.", "Well Name", My.Application.WellsList(w).Name)
                        ' Only names of two or more characters are accepted. A cancelled or empty
                        ' input, or a single character, leaves the name unchanged. Exit For is
                        ' inside this check, so when the name is rejected the scan goes on to
                        ' later wells.
                        If (IsNothing(NewDocName) = False And NewDocName.Length > 1) Then
                            My.Application.WellsList(w).Name = NewDocName
                            Exit For
                        End If
                    End If
                Next
                WellsList_Refresh()
            Else
                If My.Application.WellsList.Count = 0 Then
                    MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                ElseIf Me.WellList.SelectedItems.Count > 1 Then
                    MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Else
                    MessageBox.Show("For this command select one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the well editor modally with no WellItem assigned. Unlike the other commands, it does
    ''' not refresh the list afterwards.
    ''' </summary>
    Sub Well_AddNew()
        Try
            Dim WndMain As MainWindow = Application.Current.MainWindow
            Dim WellItem As New c_WellItem
            Dim win As New System.Windows.Window
            win.SizeToContent = SizeToContent.WidthAndHeight
            win.WindowStyle = Windows.WindowStyle.SingleBorderWindow
            win.ResizeMode = Windows.ResizeMode.NoResize
            win.Title = "Add New Well"
            win.Content = WellItem
            win.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Sub Well_AddMutlipleNew()
        Try
            Dim newMultipleWells As New Win_Wells_AddMultiple
            ' The dialog is modal, so the list is rebound only after the add-multiple window has
            ' closed.
            newMultipleWells.ShowDialog()
            WellsList_Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Sub Well_SelectAll()
        ' Selects every row in the list, which sets the selection that the delete and data-loading
        ' commands read.
        Me.WellList.SelectAll()
    End Sub

    ''' <summary>
    ''' Several selected wells clear the source-data panel with an empty ID. Exactly one loads that
    ''' well's data by its ID. With none selected, the panel is left as it is.
    ''' </summary>
    Private Sub WellList_GetData()
        Try
            Dim WndMain As MainWindow = Application.Current.MainWindow
            Dim WndSourceData As c_SourceData = WndMain.wndFunctionsTree.Content
            If Me.WellList.SelectedItems.Count > 1 Then
                WndSourceData.LoadData("")
            ElseIf Me.WellList.SelectedItems.Count = 1 Then
                For w As Integer = 0 To My.Application.WellsList.Count - 1
                    If My.Application.WellsList(w).IsSelected = True Then
                        WndSourceData.LoadData(My.Application.WellsList(w).ID)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
