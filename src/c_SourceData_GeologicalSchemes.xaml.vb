' Manages, for one well, the geological schemes kept in the application-wide
' GeologicalSchemes_List and their entries in GeologicalSchemes_Items, and shows them in the list
' control myList. The caller sets WellID before the control loads, and Loaded then fills myList
' with that well's schemes. Each add, rename and delete changes the shared application lists and
' then calls LoadSchemes again to rebuild the shown list. Editing and viewing act on the first
' selected scheme by opening another window or a docked document. Each action catches its own
' errors and shows them in a message box.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Media.Imaging

Public Class c_SourceData_GeologicalSchemes
    ''' <summary>
    ''' Set by the host before the control is shown, because the actions filter or tag data with it.
    ''' </summary>
    Public WellID As String

    Private Sub c_SourceData_GeologicalSchemes_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        LoadSchemes(WellID)
    End Sub

    ''' <summary>
    ''' Builds a new list holding only the shared schemes whose WellID matches and binds that list.
    ''' myList therefore never shows the application list itself.
    ''' </summary>
    Public Sub LoadSchemes(ByVal WellID As String)
        Try
            myList.ItemsSource = Nothing

            Dim gg As New List(Of myDataClass.GeologicalScheme_Group)
            For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                If My.Application.GeologicalSchemes_List(i).WellID = WellID Then
                    gg.Add(My.Application.GeologicalSchemes_List(i))
                End If
            Next

            myList.ItemsSource = gg
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub AddScheme()
        Try
            ' The suggested name counts the schemes of all wells, so with 3 schemes stored the
            ' default is Geological Scheme 4.
            Dim sName As String = InputBox("Type the name of geological scheme.", "Geological Scheme", "Geological Scheme " & My.Application.GeologicalSchemes_List.Count + 1)
            ' A cancelled InputBox returns an empty string, which fails the length test, so a name
            ' needs at least two characters.
            If Not IsNothing(sName) And sName.Length > 1 Then
                ' The new scheme is tied to the current well and gets an empty string as its third
                ' argument.
                My.Application.GeologicalSchemes_List.Add(New myDataClass.GeologicalScheme_Group(WellID, sName, ""))
                LoadSchemes(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub DeleteAlSchemes()
        Try
            Dim MsgBxRes As String = MessageBox.Show("Do you really want to delete all geological schemes?", "Delete Geological Schemes", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If MsgBxRes = MessageBoxResult.Yes Then
                ' Runs once per shown scheme. Each pass removes the first scheme in the shared
                ' list that belongs to this well, so as many schemes are removed as were listed.
                For i = 0 To myList.Items.Count - 1
                    For i2 = 0 To My.Application.GeologicalSchemes_List.Count - 1
                        If My.Application.GeologicalSchemes_List(i2).WellID = WellID Then
                            My.Application.GeologicalSchemes_List.RemoveAt(i2)
                            Exit For
                        End If
                    Next
                Next

                ' Walks backwards so RemoveAt does not shift entries that are still to be checked.
                ' It removes every item of this well, whatever scheme the item belongs to.
                For i3 = My.Application.GeologicalSchemes_Items.Count - 1 To 0 Step -1
                    If My.Application.GeologicalSchemes_Items(i3).WellID = WellID Then
                        My.Application.GeologicalSchemes_Items.RemoveAt(i3)
                    End If
                Next

                LoadSchemes(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub DeleteSelectedScheme()

        Try
            Dim MsgBxRes As String = MessageBox.Show("Do you really want to delete selected geological schemes?", "Delete Geological Schemes", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If MsgBxRes = MessageBoxResult.Yes Then
                ' Each selected scheme is matched by ID in the shared list, and its items are
                ' removed by GroupID before the scheme itself.
                For i = 0 To myList.SelectedItems.Count - 1
                    Dim eg As myDataClass.GeologicalScheme_Group = myList.SelectedItems(i)

                    For i2 = 0 To My.Application.GeologicalSchemes_List.Count - 1
                        If My.Application.GeologicalSchemes_List(i2).ID = eg.ID Then
                            For i3 = My.Application.GeologicalSchemes_Items.Count - 1 To 0 Step -1
                                If My.Application.GeologicalSchemes_Items(i3).GroupID = eg.ID Then
                                    My.Application.GeologicalSchemes_Items.RemoveAt(i3)
                                End If
                            Next

                            My.Application.GeologicalSchemes_List.RemoveAt(i2)
                            ' IDs are treated as unique, so the search stops at the first match,
                            ' which also keeps the loop from reading past the shortened list.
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
            Dim sName As String = InputBox("Type the name of selected geological scheme.", "Geological Scheme", "Geological Scheme ")
            If Not IsNothing(sName) And sName.Length > 1 Then
                ' Only the first selected scheme is renamed. With nothing selected, the indexing
                ' throws and the catch shows the message.
                Dim eg As myDataClass.GeologicalScheme_Group = myList.SelectedItems(0)
                For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                    If My.Application.GeologicalSchemes_List(i).ID = eg.ID Then
                        My.Application.GeologicalSchemes_List(i).Name = sName
                        Exit For
                    End If
                Next

                LoadSchemes(WellID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    Public Sub EditSchemeData()
        Try
            ' Opens a non-modal editor for the first selected scheme, passing the well and scheme
            ' IDs it needs.
            Dim aWind As New win_GeologicalScheme_EditData
            aWind.WellID = WellID

            Dim eg As myDataClass.GeologicalScheme_Group = myList.SelectedItems(0)
            aWind.GeologicalSchemeID = eg.ID
            aWind.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub ShowScheme()
        Try
            Dim gc As myDataClass.GeologicalScheme_Group = myList.SelectedItems(0)

            Dim SchemeRep As New c_View_GeologicalScheme_Table
            SchemeRep.WellID = WellID
            SchemeRep.SchemeID = gc.ID

            ' The table view is hosted in a new AvalonDock document titled with the scheme name
            ' and docked into the main window's dock panel. The Tag names the view type.
            Dim aWind As New AvalonDock.DocumentContent
            aWind.Title = "Geological Scheme - " & gc.Name
            aWind.Tag = "c_View_GeologicalScheme_Table"
            aWind.Icon = New BitmapImage(New Uri("pack://application:,,,/Images\DataPanel\Geological Scheme_16.png"))
            aWind.Content = SchemeRep
            ' Relies on the application's main window being a MainWindow, which exposes
            ' myDockPanel.
            Dim Win As MainWindow = Application.Current.MainWindow

            aWind.Show(Win.myDockPanel)
            aWind.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub EditSchemeVisualProperties()
        Try
            Dim aWind As New win_GeologicalScheme_EditVisualProperties
            Dim eg As myDataClass.GeologicalScheme_Group = myList.SelectedItems(0)

            aWind.WellID = WellID
            aWind.SchemeID = eg.ID
            aWind.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub EditSchemeVisualPropertiesOfAllSchemes()
        Try
            Dim aWind As New win_GeologicalScheme_EditVisualProperties

            ' The literal All is passed for both IDs in place of a real well and scheme.
            aWind.WellID = "All"
            aWind.SchemeID = "All"
            aWind.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking a row opens the same table view as ShowScheme.
    ''' </summary>
    Private Sub myList_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs) Handles myList.MouseDoubleClick
        ShowScheme()
    End Sub
End Class
