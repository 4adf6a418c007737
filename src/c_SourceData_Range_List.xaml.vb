' Manages the range data groups of one well: lists them, adds, renames and deletes them, and opens
' their editor and table views. Groups live in My.Application.RangeData_List. Their individual
' ranges live separately in My.Application.RangeData_Items, linked back by WellID and GroupID. The
' deletion paths clear matching items as well as groups. The list control binds to a filtered
' snapshot, so each change ends with a call to LoadRangeDatasets. WellID must be set before the
' control loads.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging

''' <summary>
''' Interaction logic for c_SourceData_Range_List.xaml
''' </summary>
Partial Public Class c_SourceData_Range_List
    Inherits UserControl

    ''' <summary>
    ''' Well whose groups are listed here and to which new groups are assigned; it is also handed to
    ''' the editor and the table view.
    ''' </summary>
    Public WellID As String
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Populates the list once the control is loaded, using whatever WellID the owner assigned
    ''' before that.
    ''' </summary>
    Private Sub c_SourceData_Range_List_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        LoadRangeDatasets(WellID)
    End Sub
    ''' <summary>
    ''' Loads range data sets
    ''' </summary>
    ''' <param name="WellID"></param>
    ''' <remarks></remarks>
    Public Sub LoadRangeDatasets(ByVal WellID As String)
        Try
            ' Detaching the old source first forces a full rebind to the newly built list.
            myList.ItemsSource = Nothing
            ' A new list is built on each call, so the control never observes the global list
            ' directly.
            Dim rangeData_List As New List(Of myDataClass.RangeData_Group)
            For i As Integer = 0 To My.Application.RangeData_List.Count - 1
                If My.Application.RangeData_List(i).WellID = WellID Then
                    rangeData_List.Add(My.Application.RangeData_List(i))
                End If
            Next
            ' Only groups of this well are shown, in global list order.
            myList.ItemsSource = rangeData_List

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Adds new range data set
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddScheme()
        Try
            ' The default name numbers from the total group count over all wells. With 5 groups
            ' anywhere, the suggestion is "Range Data 5" plus one, that is "Range Data 6".
            Dim s As String = InputBox("Type the name of Range Data Set.", "Range Data", "Range Data " & My.Application.RangeData_List.Count + 1)
            ' A name shorter than two characters, including the empty string returned on cancel,
            ' adds nothing.
            If IsNothing(s) = False And s.Length > 1 Then
                ' The new group is created for this well, then the list is refreshed.
                My.Application.RangeData_List.Add(New myDataClass.RangeData_Group(WellID, s))
                LoadRangeDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes all range data sets
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteAlSchemes()
        Try
            Dim result As String
            result = MessageBox.Show("Do you really want to delete all range data sets?", "Delete Range Data Sets", System.Windows.MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            ' Continues only when the dialog returns 6, the numeric value of MessageBoxResult.Yes.
            If result = 6 Then
                ' One group of this well is removed per shown row: each pass deletes the first
                ' remaining match in the global list. With 3 rows shown, 3 groups go.
                For i As Integer = 0 To myList.Items.Count - 1
                    For k As Integer = 0 To My.Application.RangeData_List.Count - 1
                        If My.Application.RangeData_List(k).WellID = WellID Then
                            My.Application.RangeData_List.RemoveAt(k)
                            ' The inner loop must stop after RemoveAt, because its bound was taken
                            ' from the count before the removal.
                            Exit For
                        End If
                    Next
                Next
                ' Walking backwards lets RemoveAt run without skipping the element that slides
                ' into the freed index. All range items of this well are removed.
                For i As Integer = My.Application.RangeData_Items.Count - 1 To 0 Step -1
                    If My.Application.RangeData_Items(i).WellID = WellID Then
                        My.Application.RangeData_Items.RemoveAt(i)
                    End If
                Next
                ' Refreshes the list so the emptied state is shown.
                LoadRangeDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes selected range data sets
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteSelectedScheme()
        Try
            Dim result As String
            result = MessageBox.Show("Do you really want to delete selected range data sets?", "Delete Range Data Sets", System.Windows.MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If result = 6 Then
                Dim rangeData As myDataClass.RangeData_Group
                ' SelectedItems refers to the bound snapshot, so deleting from the global lists
                ' leaves this selection unchanged while the loop runs.
                For i As Integer = 0 To myList.SelectedItems.Count - 1
                    rangeData = myList.SelectedItems.Item(i)
                    For k As Integer = 0 To My.Application.RangeData_List.Count - 1
                        If My.Application.RangeData_List(k).ID = rangeData.ID Then
                            ' Before the group goes, every range item whose GroupID equals the
                            ' group's ID is removed. The reverse loop keeps indices valid during
                            ' RemoveAt.
                            For j As Integer = My.Application.RangeData_Items.Count - 1 To 0 Step -1
                                If My.Application.RangeData_Items(j).GroupID = rangeData.ID Then
                                    My.Application.RangeData_Items.RemoveAt(j)
                                End If
                            Next
                            ' The group is removed after its items. Exit For then leaves the inner
                            ' loop, whose bound is now stale.
                            My.Application.RangeData_List.RemoveAt(k)
                            Exit For
                        End If
                    Next
                Next

                LoadRangeDatasets(WellID)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Renames selected range data set
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RenameScheme()
        Try
            ' The suggested text is a fixed default, not the selected group's current name.
            Dim s As String = InputBox("Type the name of selected range data set.", "Range Data Set", "Range Data Set")

            If IsNothing(s) = False And s.Length > 1 Then
                Dim annotationScheme As myDataClass.RangeData_Group
                ' Only the first selected group is renamed. An empty selection throws here and
                ' ends in the error box.
                annotationScheme = myList.SelectedItems.Item(0)
                For i As Integer = 0 To My.Application.RangeData_List.Count - 1
                    If My.Application.RangeData_List(i).ID = annotationScheme.ID Then
                        ' The name is changed on the global entry found by ID, then the list is
                        ' rebuilt to show it.
                        My.Application.RangeData_List(i).Name = s
                        Exit For
                    End If
                Next

                LoadRangeDatasets(WellID)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Edits the selected range data set
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EditSchemeData()
        Try
            ' Opens the editor for the first selected group, passing the well and the group's ID.
            ' Show is modeless, so this method does not wait for the editor.
            Dim frm As New win_RangeData_EditData
            frm.WellID = WellID
            Dim annotationScheme As myDataClass.RangeData_Group
            annotationScheme = myList.SelectedItems.Item(0)
            frm.PoindDataSetID = annotationScheme.ID
            frm.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the first selected group as a docked table document. A double-click on the list also
    ''' calls it.
    ''' </summary>
    Public Sub ShowScheme()
        Try
            Dim annotationScheme As myDataClass.RangeData_Group
            annotationScheme = myList.SelectedItems.Item(0)
            Dim rangangeData_TableView As New c_View_RangeData_Table
            rangangeData_TableView.WellID = WellID
            ' The table view is given the group's ID through its PointDataSetID property.
            rangangeData_TableView.PointDataSetID = annotationScheme.ID

            Dim ND As New AvalonDock.DocumentContent
            ND.Title = "Range Data Set - " & annotationScheme.Name
            ' The tag names the kind of view held by the document.
            ND.Tag = "c_View_RangeData_Table"
            ND.Icon = New BitmapImage(New Uri("pack://application:,,,/Images\DataPanel\RangeData_16.png"))
            ND.Content = rangangeData_TableView
            ' The cast requires the application's main window to be a MainWindow; otherwise it
            ' throws and the catch reports it.
            Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            ' The document is shown in the main window's dock panel and then focused, so it
            ' becomes the active one.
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
