' Shows the point sum data sets of one well and lets the user add, rename, delete, edit and open
' them. Changes go to the shared My.Application.PointSumData_List, and LoadPointsDatasets then
' rebuilds the shown list as a filtered copy. Deleting here touches only that list. Editing and
' viewing pass the WellID and the selected set's ID to an edit window or a docked table view.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

''' <summary>
''' Interaction logic for c_SourceData_PointSumData_List.xaml
''' </summary>
Partial Public Class c_SourceData_PointSumData_List


    ''' <summary>
    ''' Well whose sets are listed; set it before Loaded fires, as every method filters or creates
    ''' by it.
    ''' </summary>
    Public WellID As String


    Private Sub c_SourceData_PointSumData_List_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        LoadPointsDatasets(WellID)
    End Sub

    ''' <summary>
    ''' Binds a new list of the sets whose WellID equals the argument. Clearing ItemsSource first
    ''' makes the control take up the new, non-notifying list as a complete refresh.
    ''' </summary>
    Public Sub LoadPointsDatasets(ByVal WellID As String)
        Try
            myList.ItemsSource = Nothing

            Dim str_list As New List(Of myDataClass.PointSumData)

            For i = 0 To My.Application.PointSumData_List.Count - 1
                If My.Application.PointSumData_List(i).WellID = WellID Then
                    str_list.Add(My.Application.PointSumData_List(i))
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
            ' Counts sets of all wells, so with two stored the suggested name is Point Sum Data 3.
            scheme_name = InputBox("Type the name of Point Sum Data Set.", "Point Sum Data", "Point Sum Data " & (My.Application.PointSumData_List.Count + 1))
            ' An empty result from Cancel, or a one-character name, adds nothing.
            If Not IsNothing(scheme_name) And scheme_name.Length > 1 Then
                My.Application.PointSumData_List.Add(New myDataClass.PointSumData(WellID, scheme_name))
                LoadPointsDatasets(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub DeleteAlSchemes()
        Try
            Dim res As String
            res = MessageBox.Show("Do you really want to delete all point sum data sets?", "Delete Point Sum Data Sets", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If res = vbYes Then
                ' Removes as many sets of this well as the list shows, one per pass. The inner
                ' loop exits after each RemoveAt because its bound was fixed before the list
                ' shrank.
                For i = 0 To myList.Items.Count - 1
                    For j = 0 To My.Application.PointSumData_List.Count - 1
                        If My.Application.PointSumData_List(j).WellID = WellID Then
                            My.Application.PointSumData_List.RemoveAt(j)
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
            Dim res As String
            res = MessageBox.Show("Do you really want to delete selected point sum data sets?", "Delete Point Sum Data Sets", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If res = vbYes Then
                For i = 0 To myList.SelectedItems.Count - 1
                    Dim scheme As myDataClass.PointSumData
                    scheme = CType(myList.SelectedItems(i), myDataClass.PointSumData)
                    ' Sets are found by ID, not reference, and only the set itself is removed. The
                    ' view is rebuilt once after all selections are handled.
                    For j = 0 To My.Application.PointSumData_List.Count - 1
                        If My.Application.PointSumData_List(j).ID = scheme.ID Then
                            My.Application.PointSumData_List.RemoveAt(j)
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
            scheme_name = InputBox("Type the name of selected point sum data set.", "Point Sum Data Set", "Point Sum Data Set")
            If Not IsNothing(scheme_name) And scheme_name.Length > 1 Then
                ' Renames only the first selected set; an empty selection throws here and is
                ' reported by the Catch.
                Dim scheme As myDataClass.PointSumData = CType(myList.SelectedItems(0), myDataClass.PointSumData)
                For i = 0 To My.Application.PointSumData_List.Count - 1
                    If My.Application.PointSumData_List(i).ID = scheme.ID Then
                        My.Application.PointSumData_List(i).Name = scheme_name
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
            Dim win As New win_PoinDataSum_EditData
            win.WellID = WellID
            ' The edit window opens modelessly and receives only the well and set IDs.
            Dim scheme As myDataClass.PointSumData = CType(myList.SelectedItems(0), myDataClass.PointSumData)
            win.PoindDataSetID = scheme.ID
            win.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub ShowScheme()
        Try
            Dim scheme As myDataClass.PointSumData = CType(myList.SelectedItems(0), myDataClass.PointSumData)

            ' Every call creates a fresh table view in its own docked tab titled with the set's
            ' name.
            Dim cont As New c_View_PointSumData_Table
            cont.WellID = WellID
            cont.PointDataSetID = scheme.ID

            Dim doc As New AvalonDock.DocumentContent
            doc.Title = "Point Sum Data Set - " & scheme.Name
            doc.Tag = "c_View_PointSumData_Table"
            doc.Icon = New BitmapImage(New Uri("pack://application:,,,/Images\DataPanel\Geological Scheme_16.png"))
            doc.Content = cont

            Dim mw As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)

            doc.Show(mw.myDockPanel)
            doc.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Double-click opens the selected set the same way as ShowScheme.
    ''' </summary>
    Private Sub myList_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles myList.MouseDoubleClick
        ShowScheme()
    End Sub

End Class
