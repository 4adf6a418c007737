' Shows the range-sum data set whose ID equals PoindDataSetID in an editable grid, and replaces
' its table with tab-delimited text read from a file or the clipboard. On load the window looks
' the set up in My.Application.RangeSumData_List and binds its myDataTable. Each import parses the
' text into an all-string table whose first line gives the column names, then hands it to
' win_RangeSumData_ImportData. After the user confirms there, the handler builds a decimal table
' of "From (m)", "To (m)" and the checked value columns and rebinds the grid. PoindDataSetID must
' be set before the window loads.
Imports System.Data
Imports WellPlotter.myDataClass
Imports System.IO
Imports Microsoft.Win32

Public Class win_RangeSumData_EditData
    Public WellID As String, PoindDataSetID As String
    ''' <summary>
    ''' Stays Nothing when no list entry matches PoindDataSetID, so the add and import handlers then
    ''' fail on member access and report it through their Catch blocks.
    ''' </summary>
    Public Items As RangeSumData

    Private Sub win_RangeSumData_EditData_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub

    Private Sub win_RangeSumData_EditData_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try

            ' Linear search by ID; the first matching entry is kept.
            For i As Integer = 0 To My.Application.RangeSumData_List.Count - 1
                If My.Application.RangeSumData_List(i).ID = PoindDataSetID Then
                    Items = My.Application.RangeSumData_List(i)
                    Exit For
                End If
            Next


            If Not IsNothing(Items) Then
                ' Clearing ItemsSource before turning on auto-generation makes the grid build its
                ' columns afresh from this table's schema.
                myGrid.ItemsSource = Nothing
                myGrid.AutoGenerateColumns = True
                myGrid.ItemsSource = Items.myDataTable.AsDataView

            End If

        Catch ex As Exception
            ' Exceptions whose message starts with this text are dropped silently; any other
            ' message is shown to the user.
            If ex.Message.StartsWith("Value cannot be null.") Then
            Else
                Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            End If
        End Try

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try
            ' NewRow gives a row with the table's schema and default (DBNull) values; Rows.Add
            ' appends it, so the bound view shows a new blank line ready for editing.
            Dim dr As DataRow = Items.myDataTable.NewRow()
            Items.myDataTable.Rows.Add(dr)

        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        Try
            Dim ImportData As New win_RangeSumData_ImportData
            Dim dt As New DataTable
            'Data File open 
            Dim fd As OpenFileDialog = New OpenFileDialog()
            ' Nullable result: comparing with True succeeds only when the user confirmed the
            ' dialog, so Cancel or closing skips parsing.
            Dim result As Boolean?
            fd.Filter = ""
            fd.DefaultExt = ".txt"
            fd.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
            fd.Multiselect = False 

            result = fd.ShowDialog()
            Try
                If result = True Then
                    Dim filename As String = fd.FileName

                    If File.Exists(fd.FileName) Then
                        Dim myStream1 As StreamReader = New StreamReader(fd.FileName)
                        Dim parser As New FileIO.TextFieldParser(filename)
                        parser.TextFieldType = FileIO.FieldType.Delimited
                        ' Fields are split on tab characters only, whichever filter the user
                        ' picked.
                        parser.Delimiters = New String() {vbTab}


                        Dim s() As String

                        dt = New DataTable("Series")
                        Dim rowCnt As Integer
                        rowCnt = 0
                        Try
                            Do While Not parser.EndOfData
                                s = parser.ReadFields()
                                ' The first record supplies the column names, each typed String so
                                ' any text is accepted. A repeated header name makes Columns.Add
                                ' throw; the inner Catch shows it and parsing stops with the table
                                ' as built so far.
                                If rowCnt = 0 Then
                                    For i As Integer = 0 To s.Length - 1
                                        Dim dc As DataColumn = New DataColumn(s(i).ToString)


                                        dc.DataType = Type.GetType("System.String")
                                        dt.Columns.Add(dc)
                                    Next
                                Else
                                    Dim dr As DataRow = dt.NewRow
                                    ' A line with more fields than columns makes this assignment
                                    ' throw; one with fewer fields leaves the remaining cells
                                    ' DBNull.
                                    dr.ItemArray = s
                                    dt.Rows.Add(dr)
                                End If

                                rowCnt = rowCnt + 1
                            Loop
                        Catch ex As Exception
                            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

                        End Try

                        If Not IsNothing(dt) Then
                            ImportData.dataGrid.AutoGenerateColumns = True
                            ImportData.dataGrid.ItemsSource = dt.AsDataView

                            ImportData.dt = dt

                            ' One list instance feeds both depth selectors and the value
                            ' checklist, so all three offer the same column names in source order.
                            Dim Zxu As New List(Of String)
                            For x As Integer = 0 To dt.Columns.Count - 1
                                Zxu.Add(dt.Columns(x).ColumnName)
                            Next
                            ImportData.cb_Depth.ItemsSource = Zxu
                            ImportData.cb_Depth2.ItemsSource = Zxu

                            ImportData.Chck_ValuesColumns.ItemsSource = Zxu

                        End If
                        parser.Close()
                        myStream1.Close()
                        myStream1.Dispose()
                    End If

                End If
            Catch ex As Exception
                Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            End Try

            ' The dialog opens only when at least one data row was read; a header-only file or a
            ' cancelled file dialog leaves pridavam False, so nothing below runs.
            If Not IsNothing(ImportData.dt) Then
                If Not ImportData.dt.Rows.Count = 0 Then ImportData.ShowDialog()
            End If


            If ImportData.pridavam AndAlso ImportData.dt.Rows.Count > 0 Then

                ' The dialog's confirm button only sets pridavam after both depth selectors have a
                ' selection, so SelectedItem is set here.
                Items.DepthColumn = ImportData.cb_Depth.SelectedItem.ToString
                Items.DepthColumn2 = ImportData.cb_Depth2.SelectedItem.ToString

     
                ' Result schema is always "From (m)" and "To (m)" at positions 0 and 1, followed
                ' by the checked columns in source order. Because every column is Decimal, each
                ' string cell is converted on assignment.
                Dim resultTable As DataTable = New DataTable("Series")
                Dim ColumnData As DataColumn = New DataColumn("From (m)")
                ColumnData.DataType = Type.GetType("System.Decimal")
                resultTable.Columns.Add(ColumnData)

                ColumnData = New DataColumn("To (m)")
                ColumnData.DataType = Type.GetType("System.Decimal")
                resultTable.Columns.Add(ColumnData)

                For xx As Integer = 0 To ImportData.dt.Columns.Count - 1
                    Dim uff As String = ImportData.dt.Columns(xx).ColumnName.ToString
                    Dim is_over As Boolean = False
                    For y As Integer = 0 To ImportData.Chck_ValuesColumns.CheckedItems.Count - 1
                        If uff = ImportData.Chck_ValuesColumns.CheckedItems(y).ToString Then is_over = True
                    Next
                    If is_over = True Then
                        ColumnData = New DataColumn(uff)
                        ColumnData.DataType = Type.GetType("System.Decimal")
                        resultTable.Columns.Add(ColumnData)
                    End If
                Next

                Dim ihh As DataRow

                ' One empty row per source row is added first so the column-by-column copies below
                ' can write by row index.
                For i As Integer = 0 To ImportData.dt.Rows.Count - 1
                    ihh = resultTable.NewRow()
                    resultTable.Rows.Add(ihh)
                Next

                Dim qq As Boolean = False
                For q As Integer = 0 To ImportData.dt.Columns.Count - 1
                    Dim tyy As String = ImportData.dt.Columns(q).ColumnName.ToString

                    For tx As Integer = 0 To ImportData.Chck_ValuesColumns.CheckedItems.Count - 1
                        If ImportData.dt.Columns(q).ColumnName.ToString = ImportData.Chck_ValuesColumns.CheckedItems(tx).ToString Then qq = True
                    Next
                    If qq = True Then
                        For v As Integer = 0 To ImportData.dt.Rows.Count - 1
                            ' Example: with checked columns "A" and "B", cell "12.5" in A becomes
                            ' 12.5D. A blank or non-numeric cell throws, and the outer Catch shows
                            ' it before the grid is rebound, so the old table stays displayed.
                            resultTable.Rows(v).Item(ImportData.dt.Columns(q).ColumnName.ToString) = ImportData.dt.Rows(v).Item(q)
                        Next
                    End If
                    qq = False
                Next

                For f As Integer = 0 To ImportData.dt.Rows.Count - 1
                    ' Position 0 is "From (m)"; the value comes from the source column the user
                    ' picked as From.
                    resultTable.Rows(f).Item(0) = ImportData.dt.Rows(f).Item(Items.DepthColumn)
                Next
                ' Once copied, the depth column names point at the result table's own columns, so
                ' later readers of Items find depths under "From (m)" and "To (m)".
                Items.DepthColumn = "From (m)"

                For f As Integer = 0 To ImportData.dt.Rows.Count - 1
                    resultTable.Rows(f).Item(1) = ImportData.dt.Rows(f).Item(Items.DepthColumn2)
                Next
                Items.DepthColumn2 = "To (m)"

                Items.myDataTable = resultTable

            End If


            ' Rebinds even when the import was cancelled, which simply redisplays the current
            ' table.
            If Not IsNothing(Items) Then
                myGrid.ItemsSource = Nothing
                myGrid.ItemsSource = Items.myDataTable.AsDataView
            End If

        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Same parse, dialog and build steps as Button4_Click, with the clipboard text as the source.
    ''' An empty clipboard yields a table with no rows, so the dialog is not shown.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button5.Click
        Dim ImportData As New win_RangeSumData_ImportData
        Dim dt As New DataTable

        Dim sTextClipboard As String
        'Get string from clipboard
        sTextClipboard = Clipboard.GetText()
        '' Import data to dataTable

        Dim parser As New FileIO.TextFieldParser(New StringReader(sTextClipboard))
        parser.TextFieldType = FileIO.FieldType.Delimited
        ' Tab is the separator that spreadsheet copies place on the clipboard, so copied cells
        ' arrive as separate fields.
        parser.Delimiters = New String() {vbTab}


        Dim s() As String

        dt = New DataTable("Series")
        Dim rowCnt As Integer
        rowCnt = 0
        Try
            Do While Not parser.EndOfData
                s = parser.ReadFields()
                If rowCnt = 0 Then
                    For i As Integer = 0 To s.Length - 1
                        Dim dc As DataColumn = New DataColumn(s(i).ToString)


                        dc.DataType = Type.GetType("System.String")
                        dt.Columns.Add(dc)
                    Next
                Else
                    Dim dr As DataRow = dt.NewRow
                    dr.ItemArray = s
                    dt.Rows.Add(dr)
                End If

                rowCnt = rowCnt + 1
            Loop
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

        End Try


        If Not IsNothing(dt) Then
            ImportData.dataGrid.AutoGenerateColumns = True
            ImportData.dataGrid.ItemsSource = dt.AsDataView
       
            ImportData.dt = dt
       
            Dim Zxu As New List(Of String)
            For x As Integer = 0 To dt.Columns.Count - 1
                Zxu.Add(dt.Columns(x).ColumnName)
            Next
            ImportData.cb_Depth.ItemsSource = Zxu
            ImportData.cb_Depth2.ItemsSource = Zxu
            ImportData.Chck_ValuesColumns.ItemsSource = Zxu

        End If

        If Not IsNothing(ImportData.dt) Then
            If Not ImportData.dt.Rows.Count = 0 Then ImportData.ShowDialog()
        End If

        Try
        ' Not binds looser than =, so this reads Not (pridavam = False), which is True only when
        ' the user confirmed the dialog.
        If Not ImportData.pridavam = False AndAlso ImportData.dt.Rows.Count > 0 Then

            Items.DepthColumn = ImportData.cb_Depth.SelectedItem.ToString
            Items.DepthColumn2 = ImportData.cb_Depth2.SelectedItem.ToString


            Dim resultTable As DataTable = New DataTable("Series")
            Dim ColumnData As DataColumn = New DataColumn("From (m)")
            ColumnData.DataType = Type.GetType("System.Decimal")
            resultTable.Columns.Add(ColumnData)

            ColumnData = New DataColumn("To (m)")
            ColumnData.DataType = Type.GetType("System.Decimal")
            resultTable.Columns.Add(ColumnData)

            For xx As Integer = 0 To ImportData.dt.Columns.Count - 1
                Dim uff As String = ImportData.dt.Columns(xx).ColumnName.ToString
                Dim is_over As Boolean = False
                ' Exit For stops at the first matching checked item; the column set comes out the
                ' same as in Button4_Click.
                For y As Integer = 0 To ImportData.Chck_ValuesColumns.CheckedItems.Count - 1
                    If uff = ImportData.Chck_ValuesColumns.CheckedItems(y).ToString Then
                        is_over = True
                        Exit For
                    End If
                Next
                If is_over = True Then
                    ColumnData = New DataColumn(uff)
                    ColumnData.DataType = Type.GetType("System.Decimal")
                    resultTable.Columns.Add(ColumnData)
                End If
            Next

            Dim ihh As DataRow
           
            For i As Integer = 0 To ImportData.dt.Rows.Count - 1
                ihh = resultTable.NewRow()
                resultTable.Rows.Add(ihh)
            Next

            Dim qq As Boolean = False
            For q As Integer = 0 To ImportData.dt.Columns.Count - 1
                Dim tyy As String = ImportData.dt.Columns(q).ColumnName.ToString

                For tx As Integer = 0 To ImportData.Chck_ValuesColumns.CheckedItems.Count - 1
                    If ImportData.dt.Columns(q).ColumnName.ToString = ImportData.Chck_ValuesColumns.CheckedItems(tx).ToString Then
                        qq = True
                        Exit For
                    End If
                Next
                If qq = True Then
                    For v As Integer = 0 To ImportData.dt.Rows.Count - 1
                        resultTable.Rows(v).Item(ImportData.dt.Columns(q).ColumnName.ToString) = ImportData.dt.Rows(v).Item(q)
                    Next
                End If
                qq = False
            Next

            For f As Integer = 0 To ImportData.dt.Rows.Count - 1
                resultTable.Rows(f).Item(0) = ImportData.dt.Rows(f).Item(Items.DepthColumn)
            Next
            Items.DepthColumn = "From (m)"

            For f As Integer = 0 To ImportData.dt.Rows.Count - 1
                resultTable.Rows(f).Item(1) = ImportData.dt.Rows(f).Item(Items.DepthColumn2)
            Next
            Items.DepthColumn2 = "To (m)"

            Items.myDataTable = resultTable

            ' Here the grid is rebound only inside the confirmed branch, so a cancelled paste
            ' leaves the grid untouched.
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items.myDataTable.AsDataView
        End If
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End Try

    End Sub
End Class
