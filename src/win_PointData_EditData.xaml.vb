' Edits the point data rows of one set for one well, shown in myGrid. On load it copies the
' matching entries from the application-wide My.Application.PointData_Items into the local Items
' list. Every later action changes only Items: adding a blank row, or importing rows from a
' tab-delimited file or from the clipboard. Nothing reaches the shared list until the save button
' rebuilds it. The caller must set WellID and PoindDataSetID before the window loads, because
' loading filters by the set ID and new or imported rows are stamped with both values.
Imports System.Windows
Imports System.Windows.Input

Public Class win_PointData_EditData
    Public WellID As String
    Public PoindDataSetID As String
    ''' <summary>
    ''' Working copy of the set's rows; it is the grid's source and goes back to the shared list
    ''' only on save.
    ''' </summary>
    Public Items As New List(Of myDataClass.PointData_Item)

    Private Sub win_PointData_EditData_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Close()
        End If
    End Sub

#Region "Window Load and Close"


    ''' <summary>
    ''' Only rows whose GroupID equals PoindDataSetID are taken; rows of other sets stay in the
    ''' shared list untouched.
    ''' </summary>
    Private Sub win_GeologicalScheme_EditData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            For i As Integer = 0 To My.Application.PointData_Items.Count - 1
                If My.Application.PointData_Items(i).GroupID = PoindDataSetID Then
                    Items.Add(My.Application.PointData_Items(i))
                End If
            Next

            ' List(Of T) raises no change notifications, so the source is cleared and then
            ' reassigned to make the grid rebind and show the current contents; the same pattern
            ' follows every change to Items.
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
       
    End Sub

#End Region

#Region "Item Managment"
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            ' A new row starts at depth 0 and value 0 and already carries this well and set.
            Items.Add(New myDataClass.PointData_Item(WellID, PoindDataSetID, 0, 0))
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Closes without writing back, so any edits not yet saved are dropped with the window.
        Close()
    End Sub

#End Region

#Region "Saving Data"

    ''' <summary>
    ''' Saving replaces this set wholesale: entries of other sets are kept in their original order,
    ''' the shared list is emptied, and those entries are put back followed by Items, so this set's
    ''' rows end up exactly as in Items and after all other sets.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            Dim Tempor_ItemList As New List(Of myDataClass.PointData_Item)

            If My.Application.PointData_Items.Count > 0 Then
                For i As Integer = 0 To My.Application.PointData_Items.Count - 1
                    If My.Application.PointData_Items(i).GroupID <> PoindDataSetID Then
                        Tempor_ItemList.Add(My.Application.PointData_Items(i))
                    End If
                Next
            End If

            ' The other sets were copied out first, so clearing loses only this set's old entries,
            ' which Items then replaces.
            My.Application.PointData_Items.Clear()

            My.Application.PointData_Items.AddRange(Tempor_ItemList)
            My.Application.PointData_Items.AddRange(Items)

            MessageBox.Show("Your changes was applied.", "Point Data Set Changes", MessageBoxButton.OK, MessageBoxImage.Information)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#End Region

#Region "Data Import"


    ''' <summary>
    ''' Reads a tab-delimited file whose first row names the columns, shows it in the import window
    ''' so the user can pick the depth and value columns, and appends the resulting rows to Items.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Dim win_importData As New win_PointData_Import_Data
        Dim dt As New DataTable()

        Dim opf As New Microsoft.Win32.OpenFileDialog()
        opf.Filter = ""
        opf.DefaultExt = ".txt"
        opf.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
        opf.Multiselect = False

        Dim result As Boolean = opf.ShowDialog
        Try
            If result = True Then
                Dim filename As String = opf.FileName

                If System.IO.File.Exists(opf.FileName) Then
                    Dim sr As New System.IO.StreamReader(opf.FileName)

                    ' instantiate a TextFieldParser 
                    Dim tfp As New FileIO.TextFieldParser(filename)
                    ' tell the parser what type of file to expect (Delimited) 
                    tfp.TextFieldType = FileIO.FieldType.Delimited
                    ' Fields are split on tabs only, whatever filter or extension was chosen, so a
                    ' comma-separated .csv file comes through as one field per line.
                    tfp.Delimiters = New String() {vbTab}

                    ' get the first row from the file which is the header row of column (field) names 
                    ' create a new DataTable which is the perfect datasource for a datagrid 
                    dt = New DataTable("Series")

                    Dim rows As Integer = 0
                    Try
                        While Not tfp.EndOfData
                            Dim colRow() As String = tfp.ReadFields()


                            ' The first row becomes the column names, each typed String, and later
                            ' rows become data rows. A repeated header name makes Columns.Add
                            ' throw, and a row with more fields than header columns makes the
                            ' ItemArray assignment throw; either way the catch below stops reading
                            ' at that point and keeps the rows added so far.
                            If rows = 0 Then
                                dt = New DataTable("Series")
                                ' set the column names to the field names from the first row of the file
                                For Col As Integer = 0 To colRow.Length - 1
                                    Dim dc As New DataColumn(colRow(Col).ToString())
                                    dc.DataType = GetType(System.String)
                                    dt.Columns.Add(dc)
                                Next

                            Else
                                Dim dr As DataRow = dt.NewRow()
                                dr.ItemArray = colRow
                                dt.Rows.Add(dr)
                            End If

                            rows += 1

                        End While

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End Try
                    tfp.Close()
                    If Not IsNothing(dt) Then
                        win_importData.dataGrid.AutoGenerateColumns = True
                        win_importData.dataGrid.ItemsSource = dt.AsDataView()
                        win_importData.dt = dt

                        Dim Headers_coll As New List(Of String)
                        ' The leading empty entry lets index 0 mean no column, so combo index n
                        ' maps to table column n-1; with headers Depth and Value the list is "",
                        ' Depth, Value, and picking Depth (index 1) reads column 0.
                        Headers_coll.Add("")
                        For i As Integer = 0 To dt.Columns.Count - 1
                            Headers_coll.Add(dt.Columns(i).ColumnName)
                        Next
                        win_importData.cb_Depth.ItemsSource = Headers_coll
                        win_importData.cb_Value.ItemsSource = Headers_coll

                    End If

                    sr.Close()
                    sr.Dispose()

                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        If Not IsNothing(win_importData.dt) Then
            ' The import window opens only if the source had at least one data row below the
            ' header; otherwise mydata stays empty and nothing is added.
            If win_importData.dt.Rows.Count > 0 Then

                win_importData.ShowDialog()

            End If
        End If
        ' mydata is filled only when the import window's confirm button finishes without error, so
        ' cancelling or pressing Escape adds nothing.
        If win_importData.mydata.Count > 0 Then
            Items.AddRange(win_importData.mydata)

            ' Imported items arrive with empty well and set IDs; this loop stamps every item in
            ' Items, existing ones included, with this window's WellID and PoindDataSetID.
            For i As Integer = 0 To Items.Count - 1
                Items(i).GroupID = PoindDataSetID
                Items(i).WellID = WellID

            Next

            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        End If
    End Sub

    ''' <summary>
    ''' Same parsing and import flow as the file import, but it reads tab-separated text from the
    ''' clipboard; with no text on the clipboard the parser reads no rows and no dialog appears.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click
        Dim win_importData As New win_PointData_Import_Data
        Dim dt As New DataTable()


        Dim stringFromClipboard As String = Clipboard.GetText()

        Dim tfp As New FileIO.TextFieldParser(New System.IO.StringReader(stringFromClipboard))
        tfp.TextFieldType = FileIO.FieldType.Delimited
        tfp.Delimiters = New String() {vbTab}

        dt = New DataTable("Series")

        Dim rows As Integer = 0
        Try
            While Not tfp.EndOfData
                Dim colRow() As String = tfp.ReadFields()


                If rows = 0 Then
                    ' set the column names to the field names from the first row of the clipboard text
                    For Col As Integer = 0 To colRow.Length - 1
                        Dim dc As New DataColumn(colRow(Col).ToString())
                        dc.DataType = GetType(System.String)
                        dt.Columns.Add(dc)
                    Next

                Else
                    Dim dr As DataRow = dt.NewRow()
                    dr.ItemArray = colRow
                    dt.Rows.Add(dr)
                End If

                rows += 1

            End While

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        If Not IsNothing(dt) Then
            win_importData.dataGrid.AutoGenerateColumns = True
            win_importData.dataGrid.ItemsSource = dt.AsDataView()
            win_importData.dt = dt

            Dim Headers_coll As New List(Of String)
            Headers_coll.Add("")
            For i As Integer = 0 To dt.Columns.Count - 1
                Headers_coll.Add(dt.Columns(i).ColumnName)
            Next
            win_importData.cb_Depth.ItemsSource = Headers_coll
            win_importData.cb_Value.ItemsSource = Headers_coll

        End If


        If Not IsNothing(win_importData.dt) Then
            If win_importData.dt.Rows.Count > 0 Then

                win_importData.ShowDialog()

            End If
        End If
        If win_importData.mydata.Count > 0 Then
            Items.AddRange(win_importData.mydata)

            For i As Integer = 0 To Items.Count - 1
                Items(i).GroupID = PoindDataSetID
                Items(i).WellID = WellID

            Next

            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        End If
    End Sub

#End Region

End Class
