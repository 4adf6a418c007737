' Edits the geological scheme items of one group, taken from the application-wide item list. On
' load, the items whose GroupID matches GeologicalSchemeID are gathered into Items, and the grid
' shows them. Adding a row, importing a tab-delimited file and pasting from the clipboard all
' append to Items. Each import parses the text into an all-string DataTable, lets
' win_GeologicalScheme_ImportData map its columns, then takes back that window's mydata and stamps
' it with WellID and GeologicalSchemeID. The shared list changes only when Button3 applies, so
' WellID and GeologicalSchemeID must be set before the window loads.
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data
Imports System.Data.DataTableExtensions
Imports System.Windows
Imports System.Windows.Input

Public Class win_GeologicalScheme_EditData

    ''' <summary>
    ''' Written onto every new or imported item, and onto all of Items after an import.
    ''' </summary>
    Public WellID As String
    ''' <summary>
    ''' Group key that selects which shared items are loaded, and which are replaced on apply.
    ''' </summary>
    Public GeologicalSchemeID As String
    ''' <summary>
    ''' Working set bound to the grid; it reaches My.Application.GeologicalSchemes_Items only
    ''' through Button3_Click.
    ''' </summary>
    Public Items As New List(Of myDataClass.GeologicalScheme_Item)

    ''' <summary>
    ''' Escape closes the window without running the apply step in Button3_Click.
    ''' </summary>
    Private Sub win_GeologicalScheme_EditData_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If (e.Key = Key.Escape) Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies every shared item whose GroupID equals GeologicalSchemeID, so both fields must be
    ''' assigned before the window is shown.
    ''' </summary>
    Private Sub win_GeologicalScheme_EditData_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            'get the list
            For i = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                If (My.Application.GeologicalSchemes_Items(i).GroupID = GeologicalSchemeID) Then
                    Items.Add(My.Application.GeologicalSchemes_Items(i))
                End If
            Next

            'insert data into the grid
            myGrid.ItemsSource = Nothing
            ' Clearing ItemsSource first makes the grid rebind; assigning the same List instance
            ' again would not refresh it, because List(Of T) raises no change notifications.
            myGrid.ItemsSource = Items
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank record for this well and group; the user then edits its values in the
    ''' grid.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            'add new record
            Dim myLithoS As New myDataClass.GeologicalScheme_Item(WellID, GeologicalSchemeID, 0, 0, "LL", Nothing, Nothing, Nothing)
            Items.Add(myLithoS)

            'update grid
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the shared list as the items of every other group followed by Items. For example, 5
    ''' shared items with 2 in this group and 3 entries in Items give 3 + 3 = 6 items, with this
    ''' group moved to the end. Applying twice does not duplicate, because the second pass filters
    ''' this group out again.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            'get the list for other wells and lithologies
            Dim tmp_items As New List(Of myDataClass.GeologicalScheme_Item)
            If (My.Application.GeologicalSchemes_Items.Count > 0) Then
                For i = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                    If (My.Application.GeologicalSchemes_Items(i).GroupID <> GeologicalSchemeID) Then
                        tmp_items.Add(My.Application.GeologicalSchemes_Items(i))
                    End If
                Next
            End If

            'clear all records of the list
            My.Application.GeologicalSchemes_Items.Clear()


            'update data into the list
            My.Application.GeologicalSchemes_Items.AddRange(tmp_items)
            My.Application.GeologicalSchemes_Items.AddRange(Items)

            'show message
            MessageBox.Show("Your changes was applied.", "Geological Scheme Changes", MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a tab-delimited text file and lets the user map its columns to item fields in the
    ''' import window, then appends the mapped items.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Dim dataVisualize As New win_GeologicalScheme_ImportData
        Dim dt As New DataTable

        'open File dialog to find txt files
        Dim openFileDialog As OpenFileDialog = New OpenFileDialog()
        openFileDialog.Filter = ""
        openFileDialog.DefaultExt = ".txt"
        openFileDialog.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
        openFileDialog.Multiselect = False

        ' Show open file dialog box and Process open file dialog box results and Launch OpenFileDialog by calling ShowDialog method 
        Dim result As Boolean? = openFileDialog.ShowDialog

        'read the txt file into ListData
        Try
            ' ShowDialog returns Nothing or False on cancel, and both skip the read.
            If (result = True) Then
                Dim path As String = openFileDialog.FileName
                If IO.File.Exists(openFileDialog.FileName) Then
                    Dim sr As New StreamReader(openFileDialog.FileName)
                    ' Fields are split on tabs only, whatever file type was picked in the dialog.
                    Dim myReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(path)
                    myReader.TextFieldType = FileIO.FieldType.Delimited
                    myReader.Delimiters = New String() {vbTab}
                    dt = New DataTable("Series")
                    Dim myRow As DataRow
                    Dim nCurrentRecord As Integer
                    Dim currentRow As String()

                    nCurrentRecord = 0

                    Try
                        While Not myReader.EndOfData
                            currentRow = myReader.ReadFields()
                            ' The first record supplies the column names, and every column is
                            ' typed String. For example, the header "From<tab>To<tab>Name" makes 3
                            ' columns and "0<tab>12.5<tab>Sand" becomes one row. Duplicate header
                            ' names, or a data line with more fields than columns, throw here; the
                            ' catch then keeps the rows read so far.
                            If nCurrentRecord = 0 Then
                                For k = 0 To currentRow.Length - 1
                                    Dim myColumn As New DataColumn(currentRow(k).ToString())
                                    myColumn.DataType = System.Type.GetType("System.String")
                                    dt.Columns.Add(myColumn)
                                Next
                            Else
                                myRow = dt.NewRow()
                                myRow.ItemArray = currentRow
                                dt.Rows.Add(myRow)
                            End If
                            nCurrentRecord += 1
                        End While
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End Try
                    myReader.Close()

                    If (IsNothing(dt) = False) Then
                        dataVisualize.dataGrid.AutoGenerateColumns = True
                        dataVisualize.dataGrid.ItemsSource = dt.AsDataView()
                        dataVisualize.dt = dt

                        ' The leading empty entry lets a combo box select no column; all six combo
                        ' boxes share this one list.
                        Dim mycomboboxLists As New List(Of String)
                        mycomboboxLists.Add("")
                        For i = 0 To dt.Columns.Count - 1
                            mycomboboxLists.Add(dt.Columns(i).ColumnName)
                        Next
                        dataVisualize.cb_Comment.ItemsSource = mycomboboxLists
                        dataVisualize.cb_Description.ItemsSource = mycomboboxLists
                        dataVisualize.cb_From.ItemsSource = mycomboboxLists
                        dataVisualize.cb_GeoID.ItemsSource = mycomboboxLists
                        dataVisualize.cb_Name.ItemsSource = mycomboboxLists
                        dataVisualize.cb_To.ItemsSource = mycomboboxLists
                    End If

                    sr.Close()
                    sr.Dispose()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        'open the flat file window to visualize
        If (IsNothing(dataVisualize.dt) = False) Then
            If (dataVisualize.dt.Rows.Count > 0) Then
                dataVisualize.ShowDialog()
            End If
        End If


        'copy data into the list of items (more fast)
        If (dataVisualize.mydata.Count > 0) Then
            Items.AddRange(dataVisualize.mydata)


            'assign well and group to each item
            For i = 0 To Items.Count - 1
                Items(i).GroupID = GeologicalSchemeID 'use this to save points directly into a specific group of geological scheme
                Items(i).WellID = WellID
            Next


            'insert data into the grid
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        End If
    End Sub

    ''' <summary>
    ''' Runs the same pipeline as Button4_Click, reading the clipboard text instead of a file.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click
        Dim dataVisualize As New win_GeologicalScheme_ImportData
        Dim dt As New DataTable


        'read the clipboard text into ListData
        Dim content As String = Clipboard.GetText()
        ' An empty clipboard gives an empty string, so the parser is at end of data at once and
        ' the table has no columns and no rows.
        Dim myReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(New StringReader(content))
        myReader.TextFieldType = FileIO.FieldType.Delimited
        myReader.Delimiters = New String() {vbTab}
        dt = New DataTable("Series")
        Dim myRow As DataRow
        Dim nCurrentRecord As Integer
        Dim currentRow As String()

        nCurrentRecord = 0

        Try
            While Not myReader.EndOfData
                currentRow = myReader.ReadFields()
                ' Header and row handling match the file import: the first line names the string
                ' columns, and an over-long line raises an error caught below.
                If nCurrentRecord = 0 Then
                    For k = 0 To currentRow.Length - 1
                        Dim myColumn As New DataColumn(currentRow(k).ToString())
                        myColumn.DataType = System.Type.GetType("System.String")
                        dt.Columns.Add(myColumn)
                    Next
                Else
                    myRow = dt.NewRow()
                    myRow.ItemArray = currentRow
                    dt.Rows.Add(myRow)
                End If
                nCurrentRecord += 1
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        If (IsNothing(dt) = False) Then
            dataVisualize.dataGrid.AutoGenerateColumns = True
            dataVisualize.dataGrid.ItemsSource = dt.AsDataView()
            dataVisualize.dt = dt

            Dim mycomboboxLists As New List(Of String)
            mycomboboxLists.Add("")
            For i = 0 To dt.Columns.Count - 1
                mycomboboxLists.Add(dt.Columns(i).ColumnName)
            Next
            dataVisualize.cb_Comment.ItemsSource = mycomboboxLists
            dataVisualize.cb_Description.ItemsSource = mycomboboxLists
            dataVisualize.cb_From.ItemsSource = mycomboboxLists
            dataVisualize.cb_GeoID.ItemsSource = mycomboboxLists
            dataVisualize.cb_Name.ItemsSource = mycomboboxLists
            dataVisualize.cb_To.ItemsSource = mycomboboxLists
        End If


        'open the flat file window to visualize
        If (IsNothing(dataVisualize.dt) = False) Then
            ' With no data rows, the mapping window stays closed and mydata is left as the import
            ' window set it.
            If (dataVisualize.dt.Rows.Count > 0) Then
                dataVisualize.ShowDialog()
            End If
        End If


        'copy data into the list of Items
        If (dataVisualize.mydata.Count > 0) Then
            Items.AddRange(dataVisualize.mydata)


            'assign well and group to each item
            For i = 0 To Items.Count - 1
                Items(i).GroupID = GeologicalSchemeID 'use this to save points directly into a specific group of geological scheme
                Items(i).WellID = WellID
            Next


            'insert data into the grid
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items

        End If
    End Sub

End Class
