' Shows the items of one geological scheme in a list and offers copy, refresh and edit actions.
' Both the Loaded handler and Refresh rebuild the list by filtering the application-wide
' GeologicalSchemes_Items collection on GroupID equal to SchemeID, so SchemeID must be set before
' the control loads. The edit buttons open non-modal windows for the scheme selected in the main
' window's source-data tree, and Refresh re-reads the shared collection.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class c_View_GeologicalScheme_Table
    Public WellID As String
    Public SchemeID As String
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub c_View_GeologicalScheme_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try
            Dim myList As New List(Of myDataClass.GeologicalScheme_Item)
            For ij As Integer = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                If My.Application.GeologicalSchemes_Items(ij).GroupID = SchemeID Then
                    myList.Add(My.Application.GeologicalSchemes_Items(ij))
                End If
            Next
            ' The local list shadows the ListView of the same name, so Me is needed to reach the
            ' control.
            Me.myList.ItemsSource = myList
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Repeats the Loaded filter, picking up items added to or removed from the shared collection
    ''' since the last build. An unknown SchemeID gives an empty list.
    ''' </summary>
    Private Sub Refresh_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim myList As New List(Of myDataClass.GeologicalScheme_Item)
            For ij As Integer = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                If My.Application.GeologicalSchemes_Items(ij).GroupID = SchemeID Then
                    myList.Add(My.Application.GeologicalSchemes_Items(ij))
                End If
            Next
            Me.myList.ItemsSource = myList

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds tab-separated text, a header row followed by one line per item in the order the list
    ''' currently holds, and puts it on the clipboard. The wait cursor is restored in Finally even
    ''' when copying fails.
    ''' </summary>
    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)
        Try
            Me.Cursor = Cursors.Wait

            Dim myText As String = "From (m)"
            myText += vbTab & "To (m)"
            myText += vbTab & "Geo ID"
            myText += vbTab & "Name"
            myText += vbTab & "Description"
            myText += vbTab & "Comment"

            For cc As Integer = 0 To myList.Items.Count - 1
                Dim gItem As myDataClass.GeologicalScheme_Item = CType(myList.Items(cc), myDataClass.GeologicalScheme_Item)
                ' Each row starts with a line break, so the text has no trailing newline; with two
                ' items it has three lines.
                myText += vbCrLf & gItem._From
                myText += vbTab & gItem._To
                myText += vbTab & gItem.GeoID
                myText += vbTab & gItem.Name
                myText += vbTab & gItem.Description
                myText += vbTab & gItem.Comment
            Next

            Clipboard.Clear()
            Clipboard.SetText(myText)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' The scheme ID comes from the selection in the main window's scheme list, not from SchemeID.
    ''' With nothing selected, SelectedItems(0) throws and only the error box appears.
    ''' </summary>
    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim Dialog As New win_GeologicalScheme_EditData
            Dialog.WellID = WellID

            Dim myMain As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            Dim tsData As c_SourceData = CType(myMain.wndFunctionsTree.Content, c_SourceData)
            Dim tsSeries As c_SourceData_GeologicalSchemes = CType(tsData.ex_GeologicalScheme.Content, c_SourceData_GeologicalSchemes)
            Dim tsList As ListView = tsSeries.myList
            Dim selectedItem As myDataClass.GeologicalScheme_Group = CType(tsList.SelectedItems(0), myDataClass.GeologicalScheme_Group)

            Dialog.GeologicalSchemeID = selectedItem.ID
            Dialog.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Edit_VisualProperties_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim Dialog As New win_GeologicalScheme_EditVisualProperties

            Dim myMain As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            Dim tsData As c_SourceData = CType(myMain.wndFunctionsTree.Content, c_SourceData)
            Dim tsSeries As c_SourceData_GeologicalSchemes = CType(tsData.ex_GeologicalScheme.Content, c_SourceData_GeologicalSchemes)
            Dim tsList As ListView = tsSeries.myList
            Dim selectedItem As myDataClass.GeologicalScheme_Group = CType(tsList.SelectedItems(0), myDataClass.GeologicalScheme_Group)

            Dialog.WellID = WellID
            Dialog.SchemeID = selectedItem.ID
            Dialog.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
