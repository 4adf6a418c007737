' Lists the heat-map data sets belonging to one well and lets the user add, rename, delete, edit
' and view them. Every data set lives in the shared My.Application.HeatMap_List. Each action
' changes that list and then calls LoadPointsDatasets to rebuild the displayed subset for WellID.
' WellID must be set before the control loads, because the Loaded handler filters by it. Actions
' on the selection use the first selected item, and any failure, including an empty selection, is
' reported in an error message box rather than thrown.
Imports System.Windows
Imports System.Windows.Media.Imaging

Public Class c_SourceData_HeatMap_List

    ''' <summary>
    ''' Well whose data sets are shown; it is also stamped onto every data set created here.
    ''' </summary>
    Public WellID As String

    Private Sub c_SourceData_HeatMap_List_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        LoadPointsDatasets(WellID)
    End Sub

    Public Sub LoadPointsDatasets(ByVal WellID As String)
        Try
            ' If filtering throws, the list is left empty rather than showing the previous well's
            ' data.
            myList.ItemsSource = Nothing
            ' Holds references to the shared objects, so changes made through a displayed item
            ' also change the entry in HeatMap_List.
            Dim hmList As New List(Of myDataClass.HeatMapData)
            For i = 0 To My.Application.HeatMap_List.Count - 1
                If My.Application.HeatMap_List(i).WellID = WellID Then
                    hmList.Add(My.Application.HeatMap_List(i))
                End If
            Next
            myList.ItemsSource = hmList
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub AddScheme()
        Try
            ' The default name is numbered by the total count across all wells; with 3 data sets
            ' in all, it suggests "HeatMap Data 4".
            Dim res As String = InputBox("Type the name of HeatMap Data Set.", "HeatMap Data", "HeatMap Data " & My.Application.HeatMap_List.Count + 1)

            ' Names must be at least two characters long; a cancelled InputBox returns an empty
            ' string and is ignored.
            If Not IsNothing(res) And res.Length > 1 Then
                My.Application.HeatMap_List.Add(New myDataClass.HeatMapData(WellID, res))
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub DeleteAlSchemes()
        Try
            Dim res As String = MessageBox.Show("Do you really want to delete all HeatMap data sets?", "Delete HeatMap Data Sets", MessageBoxButton.YesNo, MessageBoxImage.Warning)

            If res = MessageBoxResult.Yes Then
                ' For each displayed item, the inner loop removes the first shared entry with this
                ' WellID and then restarts its scan. Three displayed items cause three removals.
                ' Exit For stops the scan before the shifted indices are read.
                For k = 0 To myList.Items.Count - 1
                    For i = 0 To My.Application.HeatMap_List.Count - 1
                        If My.Application.HeatMap_List(i).WellID = WellID Then
                            My.Application.HeatMap_List.RemoveAt(i)
                            Exit For
                        End If
                    Next
                Next

                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub DeleteSelectedScheme()
        Try
            Dim res As String = MessageBox.Show("Do you really want to delete selected HeatMap data sets?", "Delete HeatMap Data Sets", MessageBoxButton.YesNo, MessageBoxImage.Warning)

            If res = MessageBoxResult.Yes Then
                ' SelectedItems comes from the separate hmList, so removing entries from the
                ' shared list does not disturb this loop. Entries are matched by ID and only the
                ' first match is removed.
                For k = 0 To myList.SelectedItems.Count - 1
                    Dim schm As myDataClass.HeatMapData = CType(myList.SelectedItems(k), myDataClass.HeatMapData)
                    For i = 0 To My.Application.HeatMap_List.Count - 1
                        If My.Application.HeatMap_List(i).ID = schm.ID Then
                            My.Application.HeatMap_List.RemoveAt(i)
                            Exit For
                        End If
                    Next
                Next

                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub RenameScheme()
        Try
            Dim res As String = InputBox("Type the name of selected HeatMap data set.", "HeatMap Data Set", "HeatMap Data Set")

            If Not IsNothing(res) And res.Length > 1 Then
                ' Only the first selected data set is renamed, even when several are selected.
                Dim schm As myDataClass.HeatMapData = CType(myList.SelectedItems(0), myDataClass.HeatMapData)
                For i = 0 To My.Application.HeatMap_List.Count - 1
                    If My.Application.HeatMap_List(i).ID = schm.ID Then
                        My.Application.HeatMap_List(i).Name = res
                        Exit For
                    End If
                Next
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub EditSchemeData()
        Try
            ' The editor receives the data set's CoreData and ID rather than the data set object,
            ' and opens modeless.
            Dim win As New win_HeatMap_EditData
            win.WellID = WellID
            Dim schm As myDataClass.HeatMapData = CType(myList.SelectedItems(0), myDataClass.HeatMapData)
            win.HeatMap = schm.CoreData
            win.ID = schm.ID
            win.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub ShowScheme()
        Try
            Dim schm As myDataClass.HeatMapData = CType(myList.SelectedItems(0), myDataClass.HeatMapData)

            Dim win As New c_View_HeatMap_Table
            win.WellID = WellID
            win.HeatMap = schm

            ' The table view is hosted as a document tab in the main window's dock panel, titled
            ' with the data set name.
            Dim doc As New AvalonDock.DocumentContent
            doc.Title = "Point Data Set - " + schm.Name
            doc.Tag = "c_View_HeatMap_Table"
            doc.Icon = New BitmapImage(New Uri("pack://application:,,,/Images\DataPanel\HeatMap_16.png"))
            doc.Content = win

            ' This cast requires the application's main window to be MainWindow; otherwise the
            ' error box is shown.
            Dim mw As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            doc.Show(mw.myDockPanel)

            doc.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub myList_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles myList.MouseDoubleClick
        ShowScheme()
    End Sub

    Private Sub MenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            ' The visual-properties editor receives the first selected data set object itself, not
            ' a copy of its fields.
            Dim win As New win_HeatMap_EditVisualProperties
            Dim schm As myDataClass.HeatMapData = CType(myList.SelectedItems(0), myDataClass.HeatMapData)
            win.HeatMap = schm
            win.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
