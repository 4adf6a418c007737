' Lists, adds, renames, deletes and opens the technical schemes of one well, all held in the
' shared application-wide My.Application.TechnicalScheme_List. WellID picks which entries belong
' to this control, and each change edits the shared list and then calls LoadSchemes to rebuild the
' displayed subset. The selection-based actions read myList.SelectedItems, and any exception is
' shown in an error message box instead of propagating.
Imports System.Windows

''' <summary>
''' Interaction logic for c_SourceData_TechnocalScheme.xaml
''' </summary>
Partial Public Class c_SourceData_TechnocalScheme
    ''' <summary>
    ''' Filter key for every operation here; it has to be set before Loaded fires, since loading
    ''' filters on it.
    ''' </summary>
    Public WellID As String

    Private Sub c_SourceData_TechnocalScheme_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        LoadSchemes(WellID)
    End Sub
    ''' <summary>
    ''' Builds a fresh list of the groups whose WellID matches, so the control shows only this
    ''' well's schemes. Clearing ItemsSource first makes the control drop the old binding before the
    ''' new list is attached.
    ''' </summary>
    Public Sub LoadSchemes(ByVal WellID As String)
        Try
            myList.ItemsSource = Nothing
            Dim L As New List(Of myDataClass.TechnicalData_Group)
            For i = 0 To My.Application.TechnicalScheme_List.Count - 1
                If My.Application.TechnicalScheme_List(i).WellID = WellID Then
                    L.Add(My.Application.TechnicalScheme_List(i))
                End If
            Next
            myList.ItemsSource = L
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub AddScheme()
        Try
            ' The default name counts schemes across all wells, so with three schemes in the
            ' shared list it proposes "Technical Scheme 4".
            Dim n As String = InputBox("Type the name of technical scheme.", "Technical Scheme", "Technical Scheme " & My.Application.TechnicalScheme_List.Count + 1)
            ' Names must have at least two characters; a cancelled InputBox returns an empty
            ' string, so nothing is added.
            If Not IsNothing(n) And n.Length > 1 Then
                My.Application.TechnicalScheme_List.Add(New myDataClass.TechnicalData_Group(WellID, n))
                LoadSchemes(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Public Sub DeleteAlSchemes()
        Try
            Dim res As String = MessageBox.Show("Do you really want to delete all technical schemes?", "Technical Schemes", MessageBoxButton.YesNo, MessageBoxImage.Warning)
            If res = MessageBoxResult.Yes Then
                ' The outer loop runs once per displayed item, and each pass removes the first
                ' shared-list entry with this WellID. Exit For restarts the scan because RemoveAt
                ' shifts the later indexes. For example, three displayed schemes lead to three
                ' removals.
                For i = 0 To myList.Items.Count - 1
                    For j = 0 To My.Application.TechnicalScheme_List.Count - 1
                        If My.Application.TechnicalScheme_List(j).WellID = WellID Then
                            My.Application.TechnicalScheme_List.RemoveAt(j)
                            Exit For
                        End If
                    Next
                Next
                LoadSchemes(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Public Sub DeleteSelectedScheme()
        Try
            Dim res As String = MessageBox.Show("Do you really want to delete selected technical schemes?", "Delete Technical Schemes", MessageBoxButton.YesNo, MessageBoxImage.Warning)
            If res = MessageBoxResult.Yes Then
                ' Each selected group is matched by ID in the shared list, and only the first
                ' match is removed.
                For i = 0 To myList.SelectedItems.Count - 1
                    Dim L As myDataClass.TechnicalData_Group = myList.SelectedItems(i)
                    For j = 0 To My.Application.TechnicalScheme_List.Count - 1
                        If My.Application.TechnicalScheme_List(j).ID = L.ID Then
                            My.Application.TechnicalScheme_List.RemoveAt(j)
                            Exit For
                        End If
                    Next
                Next
                LoadSchemes(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Public Sub RenameScheme()
        Try
            Dim n As String = InputBox("Type the name of selected technical scheme.", "Technical Scheme", "Technical Scheme ")
            If Not IsNothing(n) And n.Length > 1 Then
                ' Only the first selected scheme is renamed; with no selection this index throws
                ' and the error box appears.
                Dim L As myDataClass.TechnicalData_Group = myList.SelectedItems(0)
                For j = 0 To My.Application.TechnicalScheme_List.Count - 1
                    If My.Application.TechnicalScheme_List(j).ID = L.ID Then
                        My.Application.TechnicalScheme_List(j).Name = n
                        Exit For
                    End If
                Next
                LoadSchemes(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub Edit()
        Try
            ' Opens a separate, non-modal editor for the first selected group and passes it the
            ' well ID.
            Dim win As New win_TechnicalScheme_Edit
            Dim s As myDataClass.TechnicalData_Group = myList.SelectedItems(0)
            win.Well = s
            win.WellID = WellID
            win.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Public Sub ShowScheme()
        Try
            Dim s As myDataClass.TechnicalData_Group = myList.SelectedItems(0)
            ' The table view finds its scheme by WellID and the group's ID rather than holding the
            ' group itself.
            Dim NewView As New c_View_TechnicalScheme_Table
            NewView.WellID = WellID
            NewView.ItemID = s.ID
            ' The view is wrapped in an AvalonDock document that is docked into the main window's
            ' dock panel and then focused.
            Dim NewDocument As New AvalonDock.DocumentContent
            NewDocument.Title = "Technical Scheme - " & s.Name
            NewDocument.Tag = "c_View_TechnicalScheme_Table"
            NewDocument.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/Images\DataPanel\TechnicalScheme_16.png"))
            NewDocument.Content = NewView
            Dim win As MainWindow = Application.Current.MainWindow
            NewDocument.Show(win.myDockPanel)
            NewDocument.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click opens the first selected scheme in a docked table view.
    ''' </summary>
    Private Sub myList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles myList.MouseDoubleClick
        ShowScheme()
    End Sub
End Class
