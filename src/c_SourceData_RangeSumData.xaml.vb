' Lists, creates, renames and deletes the range sum data sets that belong to one well, and opens
' their editor and table views. All data lives in the application-wide
' My.Application.RangeSumData_List. The list control only ever shows a filtered copy of it. Every
' method that changes the global list therefore ends by calling LoadPointsDatasets, so the display
' catches up. WellID must be assigned before the control is loaded, because the Loaded handler
' filters by it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging

''' <summary>
''' Interaction logic for c_SourceData_RangeSumData.xaml
''' </summary>
Partial Public Class c_SourceData_RangeSumData
    Inherits UserControl

    ''' <summary>
    ''' Well whose data sets this control shows and creates; it is also passed on to the editor
    ''' window and the table view.
    ''' </summary>
    Public WellID As String
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The first fill of the list happens here, so WellID has to be set by the owner before the
    ''' control enters the visual tree.
    ''' </summary>
    Private Sub c_SourceData_RangeSumData_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        LoadPointsDatasets(WellID)
    End Sub
    ''' <summary>
    ''' Loads range sum data sets
    ''' </summary>
    ''' <param name="WellID"></param>
    ''' <remarks></remarks>
    Public Sub LoadPointsDatasets(ByVal WellID As String)

        Try
            ' Clearing the source first makes the control drop its old rows before it binds to the
            ' freshly built list.
            myList.ItemsSource = Nothing
            ' Builds a new snapshot on each call. Later changes to the global list are not seen
            ' until this method runs again.
            Dim pointData_List As New List(Of myDataClass.RangeSumData)
            ' Keeps only entries whose WellID matches, in the order they appear in the global
            ' list.
            For i As Integer = 0 To My.Application.RangeSumData_List.Count - 1
                If My.Application.RangeSumData_List(i).WellID = WellID Then
                    pointData_List.Add(My.Application.RangeSumData_List(i))
                End If
            Next
            myList.ItemsSource = pointData_List
        Catch ex As Exception
            ' Any failure is reported in a message box rather than raised to the caller; the same
            ' pattern is used by every method here.
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Adds new range sum data set
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddScheme()
        Try
            ' The suggested name counts entries for all wells. With 3 data sets in the global list
            ' the default is "Range Sum Data 4".
            Dim s As String = InputBox("Type the name of Range Sum Data Set.", "Range Sum Data", "Range Sum Data " & My.Application.RangeSumData_List.Count + 1)
            ' The name needs at least two characters. Cancelling the InputBox returns an empty
            ' string, so nothing is added.
            If IsNothing(s) = False And s.Length > 1 Then
                ' The new data set is tied to this control's well, then the list is rebuilt so it
                ' appears.
                My.Application.RangeSumData_List.Add(New myDataClass.RangeSumData(WellID, s))
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes all range sum data sets
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteAlSchemes()
        Try
            Dim result As String
            result = MessageBox.Show("Do you really want to delete all range sum data sets?", "Delete Range Sum Data Sets", System.Windows.MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            ' 6 is the numeric value of MessageBoxResult.Yes, so deletion runs only when the user
            ' confirms.
            If result = 6 Then
                ' Each pass of the outer loop removes the first remaining global entry for this
                ' well. The number of removals therefore equals the number of rows shown, for
                ' example 4 rows remove 4 entries.
                For i As Integer = 0 To myList.Items.Count - 1
                    For k As Integer = 0 To My.Application.RangeSumData_List.Count - 1
                        If My.Application.RangeSumData_List(k).WellID = WellID Then
                            My.Application.RangeSumData_List.RemoveAt(k)
                            ' Leaving the inner loop right after RemoveAt matters because its
                            ' upper bound was fixed before the removal, and indexing further would
                            ' run past the shortened list.
                            Exit For
                        End If
                    Next
                Next
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes selected range sum data sets
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteSelectedScheme()
        Try
            Dim result As String
            result = MessageBox.Show("Do you really want to delete selected range sum data sets?", "Delete Range Sum Data Sets", System.Windows.MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If result = 6 Then
                Dim rangeSumData As myDataClass.RangeSumData
                ' The selection belongs to the snapshot list bound to myList, so removing from the
                ' global list does not shift SelectedItems during this loop.
                For i As Integer = 0 To myList.SelectedItems.Count - 1
                    rangeSumData = myList.SelectedItems.Item(i)
                    For k As Integer = 0 To My.Application.RangeSumData_List.Count - 1
                        ' Entries are matched by ID rather than by reference or name, and the
                        ' first match is removed.
                        If My.Application.RangeSumData_List(k).ID = rangeSumData.ID Then
                            My.Application.RangeSumData_List.RemoveAt(k)
                            Exit For
                        End If
                    Next
                Next

                LoadPointsDatasets(WellID)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Renames selected range sum data set
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RenameScheme()
        Try
            ' The prompt always suggests a fixed default, not the current name of the selection.
            Dim s As String = InputBox("Type the name of selected range sum data set.", "Range Sum Data Set", "Range Sum Data Set")

            If IsNothing(s) = False And s.Length > 1 Then
                Dim annotationScheme As myDataClass.RangeSumData
                ' Only the first selected item is renamed. With nothing selected this indexing
                ' throws, and the catch shows the error.
                annotationScheme = myList.SelectedItems.Item(0)
                For i As Integer = 0 To My.Application.RangeSumData_List.Count - 1
                    If My.Application.RangeSumData_List(i).ID = annotationScheme.ID Then
                        ' The global entry is renamed in place. Rebuilding the list afterwards
                        ' makes the new name visible.
                        My.Application.RangeSumData_List(i).Name = s
                        Exit For
                    End If
                Next

                LoadPointsDatasets(WellID)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Edits the selected range sum data set
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EditSchemeData()
        Try
            ' The editor window receives the well and the ID of the first selected data set. It is
            ' shown modeless, so this method returns at once.
            Dim frm As New win_RangeSumData_EditData
            frm.WellID = WellID
            Dim annotationScheme As myDataClass.RangeSumData
            annotationScheme = myList.SelectedItems.Item(0)
            frm.PoindDataSetID = annotationScheme.ID
            frm.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the first selected data set as a table document in the main window's docking area. A
    ''' double-click on the list calls it too.
    ''' </summary>
    Public Sub ShowScheme()
        Try
            Dim annotationScheme As myDataClass.RangeSumData
            annotationScheme = myList.SelectedItems.Item(0)
            Dim rangeData_TableView As New c_View_RangeSumData_Table
            rangeData_TableView.WellID = WellID
            ' The table view is given the well and the data set ID rather than the object itself.
            rangeData_TableView.PointDataSetID = annotationScheme.ID

            Dim ND As New AvalonDock.DocumentContent
            ND.Title = "Range Sum Data Set - " & annotationScheme.Name
            ' The tag records which kind of view the document holds.
            ND.Tag = "c_View_RangeSumData_Table"
            ND.Icon = New BitmapImage(New Uri("pack://application:,,,/Images\DataPanel\RangeSumData_16.png"))
            ND.Content = rangeData_TableView
            ' Assumes the application's main window is of type MainWindow; the cast fails
            ' otherwise and the error is shown.
            Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            ' The document is docked into the main window's dock panel and then focused, so it
            ' becomes the active tab.
            ND.Show(myMainWindow.myDockPanel)
            ND.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub myList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles myList.MouseDoubleClick
        ShowScheme()
    End Sub
End Class
