' Shows the point data groups of one well and lets the user add, rename, delete, edit and open
' them. Each change goes to the shared My.Application.PointData_List and PointData_Items
' collections, after which LoadPointsDatasets rebuilds the displayed list from scratch. Editing
' and viewing pass the WellID and the selected group's ID to another window or to a docked table
' view.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

''' <summary>
''' Interaction logic for c_SourceData_PoinData_List.xaml
''' </summary>
Partial Public Class c_SourceData_PoinData_List


    ''' <summary>
    ''' Must be assigned before the control loads, since the Loaded handler filters by it and every
    ''' later add or delete uses it too.
    ''' </summary>
    Public WellID As String


    Private Sub c_SourceData_PoinData_List_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        LoadPointsDatasets(WellID)
    End Sub

    ''' <summary>
    ''' Copies the groups whose WellID matches into a new list and binds it. With groups for wells
    ''' A, B and A stored, well A shows two entries in stored order, and a well with none shows an
    ''' empty list.
    ''' </summary>
    Public Sub LoadPointsDatasets(ByVal WellID As String)
        Try
            myList.ItemsSource = Nothing

            Dim str_list As New List(Of myDataClass.PointData_Group)

            For i = 0 To My.Application.PointData_List.Count - 1
                If My.Application.PointData_List(i).WellID = WellID Then
                    str_list.Add(My.Application.PointData_List(i))
                End If
            Next

            myList.ItemsSource = str_list
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub AddScheme()
        Try
            Dim scheme_name As String
            ' The default counts groups of all wells: with four stored, it suggests Point Data 5.
            scheme_name = InputBox("Type the name of Point Data Set.", "Point Data", "Point Data " & (My.Application.PointData_List.Count + 1))
            ' Cancel returns an empty string, which fails the length test, so a name needs at
            ' least two characters.
            If Not IsNothing(scheme_name) And scheme_name.Length > 1 Then
                My.Application.PointData_List.Add(New myDataClass.PointData_Group(WellID, scheme_name))
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub DeleteAlSchemes()
        Try
            Dim res As String
            res = MessageBox.Show("Do you really want to delete all point data sets?", "Delete Point Data Sets", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If res = vbYes Then
                ' Makes one pass per displayed entry, and each pass removes the first remaining
                ' group of this well. Exit For matters because RemoveAt shifts later entries down
                ' while the inner bound stays fixed from the loop's start.
                For i = 0 To myList.Items.Count - 1
                    For j = 0 To My.Application.PointData_List.Count - 1
                        If My.Application.PointData_List(j).WellID = WellID Then
                            My.Application.PointData_List.RemoveAt(j)
                            Exit For
                        End If
                    Next
                Next
                ' Walking backwards keeps each RemoveAt from shifting indices not yet visited.
                For j = My.Application.PointData_Items.Count - 1 To 0 Step -1
                    If My.Application.PointData_Items(j).WellID = WellID Then
                        My.Application.PointData_Items.RemoveAt(j)
                    End If
                Next
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub DeleteSelectedScheme()
        Try
            Dim res As String
            res = MessageBox.Show("Do you really want to delete selected point data sets?", "Delete Point Data Sets", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If res = vbYes Then
                For i = 0 To myList.SelectedItems.Count - 1
                    Dim scheme As myDataClass.PointData_Group
                    scheme = CType(myList.SelectedItems(i), myDataClass.PointData_Group)
                    ' Groups are matched by ID. The group's point items (GroupID equal to its ID)
                    ' are removed first, then the group, and Exit For stops before shifted indices
                    ' are read.
                    For j = 0 To My.Application.PointData_List.Count - 1
                        If My.Application.PointData_List(j).ID = scheme.ID Then
                            For k = My.Application.PointData_Items.Count - 1 To 0 Step -1
                                If My.Application.PointData_Items(k).GroupID = scheme.ID Then
                                    My.Application.PointData_Items.RemoveAt(k)
                                End If
                            Next
                            My.Application.PointData_List.RemoveAt(j)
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
            Dim scheme_name As String
            scheme_name = InputBox("Type the name of selected point data set.", "Point Data Set", "Point Data Set")
            If Not IsNothing(scheme_name) And scheme_name.Length > 1 Then
                ' Only the first selected group is renamed; with nothing selected this throws and
                ' the Catch reports it.
                Dim scheme As myDataClass.PointData_Group = CType(myList.SelectedItems(0), myDataClass.PointData_Group)
                For i = 0 To My.Application.PointData_List.Count - 1
                    If My.Application.PointData_List(i).ID = scheme.ID Then
                        My.Application.PointData_List(i).Name = scheme_name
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
            Dim win As New win_PointData_EditData
            win.WellID = WellID
            ' The window gets the IDs rather than the object and opens modelessly with Show, so
            ' the list stays usable meanwhile.
            Dim scheme As myDataClass.PointData_Group = CType(myList.SelectedItems(0), myDataClass.PointData_Group)
            win.PoindDataSetID = scheme.ID
            win.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub ShowScheme()
        Try
            Dim scheme As myDataClass.PointData_Group = CType(myList.SelectedItems(0), myDataClass.PointData_Group)

            ' Each call makes a new view and tab, so opening one group twice gives two tabs.
            Dim cont As New c_View_PointData_Table
            cont.WellID = WellID
            cont.PointDataSetID = scheme.ID

            Dim doc As New AvalonDock.DocumentContent
            doc.Title = "Point Data Set - " & scheme.Name
            doc.Tag = "c_View_PointData_Table"
            doc.Icon = New BitmapImage(New Uri("pack://application:,,,/Images\DataPanel\Geological Scheme_16.png"))
            doc.Content = cont

            ' The cast requires the application's main window to be a MainWindow hosting
            ' myDockPanel.
            Dim mw As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)

            doc.Show(mw.myDockPanel)
            doc.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub myList_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles myList.MouseDoubleClick
        ShowScheme()
    End Sub

End Class
