' Lets the user map the columns of an already loaded DataTable onto the fields of geological
' scheme items, then appends one item per table row to a shared list. On load, each mapping combo
' box is pre-selected by matching a keyword against its item texts. The import button reads the
' selected column of every row, converts the cells and adds the items to mydata before closing. A
' conversion failure rolls the list back to its size before the click, so an import is added
' either in full or not at all.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Linq

Public Class win_GeologicalScheme_ImportData
    ''' <summary>
    ''' Source table; it must already hold the rows and columns that the combo boxes refer to when
    ''' the import button is pressed.
    ''' </summary>
    Public dt As New DataTable
    ''' <summary>
    ''' Result list filled by the import, which appends to it and never clears items already
    ''' present.
    ''' </summary>
    Public mydata As New List(Of myDataClass.GeologicalScheme_Item)

    Private Sub win_GeologicalScheme_ImportData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub

    Private Sub win_GeologicalScheme_ImportData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try
            ' Starts at 1 because index 0 means "not mapped"; item i stands for column i - 1 of
            ' dt. Except for To, where the first match wins so that a later "Total" is not taken,
            ' the last item containing the substring is the one selected.
            For i As Integer = 1 To cb_From.Items.Count - 1
                If cb_From.Items(i).ToString.ToLower.Contains("from") Then cb_From.SelectedIndex = i
            Next
            For i As Integer = 1 To cb_To.Items.Count - 1
                If cb_To.Items(i).ToString.ToLower.Contains("to") Then cb_To.SelectedIndex = i : Exit For
            Next
            For i As Integer = 1 To cb_Comment.Items.Count - 1
                If cb_Comment.Items(i).ToString.ToLower.Contains("comm") Then cb_Comment.SelectedIndex = i
            Next
            For i As Integer = 1 To cb_Description.Items.Count - 1
                If cb_Description.Items(i).ToString.ToLower.Contains("desc") Then cb_Description.SelectedIndex = i
            Next
            For i As Integer = 1 To cb_GeoID.Items.Count - 1
                If cb_GeoID.Items(i).ToString.ToLower.Contains("id") Then cb_GeoID.SelectedIndex = i
            Next
            For i As Integer = 1 To cb_Name.Items.Count - 1
                If cb_Name.Items(i).ToString.ToLower.Contains("name") Then cb_Name.SelectedIndex = i
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' Remembered so that a failed import removes only the items added by this click. For
        ' example, with 3 items already present and a failure on the fifth row, 4 were added and
        ' RemoveRange(3, 4) brings the list back to 3.
        Dim startCount As Integer = mydata.Count
        Try

            Dim _from As Decimal
            Dim _to As Decimal
            Dim _desc As String
            Dim _name As String
            Dim _id As String
            Dim _comment As String

            ' A cell that fails to convert to Decimal or String throws; rows added before it are
            ' removed from mydata and the window stays open.
            For i As Integer = 0 To dt.Rows.Count - 1
                ' Cells come back as Object and are converted implicitly. A field whose combo box
                ' sits at index 0 keeps its reset value, which is 0 for the Decimals.
                If cb_From.SelectedIndex > 0 Then _from = dt.Rows(i).Item(cb_From.SelectedIndex - 1)
                If cb_To.SelectedIndex > 0 Then _to = dt.Rows(i).Item(cb_To.SelectedIndex - 1)
                If cb_GeoID.SelectedIndex > 0 Then _id = dt.Rows(i).Item(cb_GeoID.SelectedIndex - 1)
                If cb_Name.SelectedIndex > 0 Then _name = dt.Rows(i).Item(cb_Name.SelectedIndex - 1)
                If cb_Description.SelectedIndex > 0 Then _desc = dt.Rows(i).Item(cb_Description.SelectedIndex - 1)
                If cb_Comment.SelectedIndex > 0 Then _comment = dt.Rows(i).Item(cb_Comment.SelectedIndex - 1)
                Dim myItem As New myDataClass.GeologicalScheme_Item("", "", _from, _to, _id, _name, _desc, _comment)
                mydata.Add(myItem)
                _from = Nothing
                _to = Nothing
                _id = ""
                _name = ""
                _desc = ""
                _comment = ""
            Next
            ' Reached only when every row converted, so after a failed import the window stays
            ' open and the user can pick a different mapping.
            Me.Close()
        Catch ex As Exception
            mydata.RemoveRange(startCount, mydata.Count - startCount)
            MessageBox.Show(ex.Message, "Parsing Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub

End Class
