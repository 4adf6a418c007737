' Lets the user view and edit one point data set's table in a grid, and replace that table with
' tab-delimited data read from a text file or the clipboard. On load the window finds the entry in
' My.Application.PointSumData_List whose ID equals PoindDataSetID, keeps it in Items and binds its
' table to myGrid, so PoindDataSetID must be set before the window loads. Both import handlers
' parse the text into a table of strings and hand it to a win_PointDataSum_ImportData dialog,
' where a depth column and value columns are picked. They then build a new Decimal table with
' depth in column 0 and assign it to Items.
Imports System.Data
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Public Class win_PoinDataSum_EditData
    Public WellID As String
    ''' <summary>
    ''' Must be set before the window loads; the Loaded handler compares it with each list entry's
    ''' ID.
    ''' </summary>
    Public PoindDataSetID As String
    ''' <summary>
    ''' Filled by the Loaded handler with the matching list entry, and stays Nothing when no entry
    ''' matches.
    ''' </summary>
    Public Items As myDataClass.PointSumData
    Private Sub win_PoinDataSum_EditData_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Linear search that stops at the first match, so if two entries share an ID the earlier one
    ''' is shown.
    ''' </summary>
    Private Sub win_PoinDataSum_EditData_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            For i As Integer = 0 To My.Application.PointSumData_List.Count - 1
                If My.Application.PointSumData_List(i).ID = PoindDataSetID Then
                    Items = My.Application.PointSumData_List(i)
                    Exit For
                End If
            Next
            If Not IsNothing(Items) Then
                ' Clearing ItemsSource before assigning the view makes AutoGenerateColumns build
                ' the columns from this table's schema.
                myGrid.ItemsSource = Nothing
                myGrid.AutoGenerateColumns = True
                myGrid.ItemsSource = Items.myDataTable.AsDataView()
            End If
        Catch ex As Exception
            ' An exception whose message starts with the argument-null text is ignored silently;
            ' any other is shown to the user.
            If ex.Message.StartsWith("Value cannot be null.") Then
            Else
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End Try
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try
            Dim dr As DataRow
            ' NewRow follows the table's schema, and Rows.Add appends the row with every field
            ' DBNull. Because myGrid is bound to a view of this table, the blank row appears in
            ' the grid at once.
            dr = Items.myDataTable.NewRow
            Items.myDataTable.Rows.Add(dr)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Grid edits are written into Items.myDataTable as they happen, so closing keeps them.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Imports a tab-delimited file: parse it, let the import dialog choose columns, then rebuild
    ''' Items.myDataTable from the choices.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        Try
            Dim win As win_PointDataSum_ImportData
            win = New win_PointDataSum_ImportData
            Dim DT As DataTable
            DT = New DataTable
            Dim dialog As OpenFileDialog = New OpenFileDialog()
            dialog.Filter = ""
            dialog.DefaultExt = ".txt"
            ' The first filter entry is the default, but the parser below splits on tabs whatever
            ' extension is picked.
            dialog.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
            dialog.Multiselect = False

            ' ShowDialog gives True only when a file is confirmed; cancelling skips the parsing
            ' block.
            Dim result? As Boolean = dialog.ShowDialog()
            Try
                If result = True Then
                    Dim filename As String = dialog.FileName
                    If (System.IO.File.Exists(dialog.FileName)) Then
                        Dim read As StreamReader = New StreamReader(dialog.FileName)

                        Dim tfp As FileIO.TextFieldParser
                        Dim line As Integer
                        Dim splitData() As String
                        tfp = New FileIO.TextFieldParser(filename)
                        tfp.TextFieldType = FileIO.FieldType.Delimited
                        ' Chr(9) is the tab character, so each line is split on tabs.
                        ' TextFieldParser also treats quoted fields as single fields by default.
                        tfp.Delimiters = New String() {Chr(9)}
                        DT = New DataTable("Series")
                        line = 0
                        Try
                            While Not tfp.EndOfData
                                splitData = tfp.ReadFields
                                If line = 0 Then
                                    Dim DC As DataColumn
                                    For i As Integer = 0 To splitData.Length - 1
                                        DC = New DataColumn(splitData(i).ToString)
                                        DC.DataType = System.Type.GetType("System.String")
                                        DT.Columns.Add(DC)
                                    Next
                                Else
                                    Dim DR As DataRow
                                    DR = DT.NewRow
                                    DR.ItemArray = splitData
                                    DT.Rows.Add(DR)
                                End If
                                line = line + 1
                            End While
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        Finally
                            ' Closing in Finally releases the file even when a line fails to
                            ' parse.
                            tfp.Close()
                        End Try
                        ' DT was created above and is not Nothing here, so the dialog is always
                        ' filled with whatever was parsed.
                        If Not IsNothing(DT) Then
                            win.dataGrid.AutoGenerateColumns = True
                            win.dataGrid.ItemsSource = DT.AsDataView()
                            win.dt = DT
                            Dim items As List(Of String)
                            items = New List(Of String)
                            ' The same list of column names feeds both the depth combo box and the
                            ' checked list, so the selections can later be matched back to DT's
                            ' columns by name.
                            For j As Integer = 0 To DT.Columns.Count - 1
                                items.Add(DT.Columns(j).ColumnName)
                            Next
                            win.cb_Depth.ItemsSource = Nothing
                            win.cb_Depth.ItemsSource = items
                            win.Chck_ValuesColumns.ItemsSource = Nothing
                            win.Chck_ValuesColumns.ItemsSource = items
                        End If
                        read.Close()
                        read.Dispose()
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
            ' The dialog opens only when at least one data row was read.
            If Not IsNothing(win.dt) AndAlso win.dt.Rows.Count > 0 Then
                win.ShowDialog()
            End If
            ' pridavam is read after the dialog closes. When it is True and data rows exist, the
            ' set's table is replaced.
            If win.pridavam And win.dt.Rows.Count > 0 Then
                ' DepthColumn briefly holds the picked column's name so that the depth copy below
                ' can look it up.
                Items.DepthColumn = win.cb_Depth.SelectedItem.ToString()

                Dim DTN As DataTable
                DTN = New DataTable("Series")

                Dim DCN As DataColumn
                ' Depth always becomes column 0 of the new table, typed Decimal and named "Depth
                ' (m)".
                DCN = New DataColumn("Depth (m)")
                DCN.DataType = System.Type.GetType("System.Decimal")
                DTN.Columns.Add(DCN)
                Dim col As String

                ' Checked value columns are added in the file's column order, not in the order
                ' they were ticked.
                For i As Integer = 0 To win.dt.Columns.Count - 1
                    col = win.dt.Columns(i).ColumnName.ToString
                    Dim Valid As Boolean = False
                    For k As Integer = 0 To win.Chck_ValuesColumns.CheckedItems.Count - 1
                        If col = win.Chck_ValuesColumns.CheckedItems(k).ToString Then
                            Valid = True
                            Exit For
                        End If
                    Next
                    If Valid Then
                        DCN = New DataColumn(col)
                        DCN.DataType = System.Type.GetType("System.Decimal")
                        DTN.Columns.Add(DCN)
                    End If
                Next

                ' All rows are created first so the copy below can index DTN.Rows(j) directly; row
                ' j of DTN matches row j of win.dt.
                For i As Integer = 0 To win.dt.Rows.Count - 1
                    Dim dcr As DataRow
                    dcr = DTN.NewRow
                    DTN.Rows.Add(dcr)
                Next

                ' Each string is converted to Decimal when it is assigned. Text that is not a
                ' number throws, and the outer Catch shows the error. Items.myDataTable then stays
                ' unchanged, although DepthColumn already holds the picked name.
                For i As Integer = 0 To win.dt.Columns.Count - 1
                    col = win.dt.Columns(i).ColumnName.ToString
                    Dim Valid As Boolean = False
                    For k As Integer = 0 To win.Chck_ValuesColumns.CheckedItems.Count - 1
                        If win.dt.Columns(i).ColumnName.ToString = win.Chck_ValuesColumns.CheckedItems(k).ToString Then
                            Valid = True
                            Exit For
                        End If
                    Next
                    If Valid Then
                        For j As Integer = 0 To win.dt.Rows.Count - 1
                            DTN.Rows(j).Item(win.dt.Columns(i).ColumnName.ToString) = win.dt.Rows(j).Item(i)
                        Next
                    End If
                    Valid = False
                Next
                'set depth
                For j As Integer = 0 To win.dt.Rows.Count - 1
                    ' Depth is fetched by the picked column's name, so it is found wherever that
                    ' column sits in the file.
                    DTN.Rows(j).Item(0) = win.dt.Rows(j).Item(Items.DepthColumn)
                Next

                ' Depth is reset to the new table's fixed name only after the copy, because the
                ' loop above still needed the picked name.
                Items.DepthColumn = "Depth (m)"
                Items.myDataTable = DTN

                myGrid.ItemsSource = Nothing
                ' Rebinding shows the new columns, since myGrid was bound to a view of the old
                ' table.
                myGrid.ItemsSource = Items.myDataTable.AsDataView()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same import as Button4_Click, but the text comes from the clipboard through a StringReader,
    ''' so the same parser reads it. Only the parsing loop and the column-building stage are wrapped
    ''' in Try.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button5.Click
        Dim win As win_PointDataSum_ImportData
        win = New win_PointDataSum_ImportData

        Dim DT As DataTable
        DT = New DataTable
        Dim textArea As String = Clipboard.GetText()
        Dim tfp As FileIO.TextFieldParser = New FileIO.TextFieldParser(New StringReader(textArea))
        tfp.TextFieldType = FileIO.FieldType.Delimited
        tfp.Delimiters = New String() {Chr(9)}
        DT = New DataTable("Series")
        Dim line As Integer = 0
        Dim splitData() As String
        Try
            While Not tfp.EndOfData
                splitData = tfp.ReadFields
                ' The first clipboard line gives the column names and later lines give rows, with
                ' the same errors on repeated names or extra fields as in the file import.
                If line = 0 Then
                    Dim DC As DataColumn
                    For i As Integer = 0 To splitData.Length - 1
                        DC = New DataColumn(splitData(i).ToString)
                        DC.DataType = System.Type.GetType("System.String")
                        DT.Columns.Add(DC)
                    Next
                Else
                    Dim DR As DataRow
                    DR = DT.NewRow
                    DR.ItemArray = splitData
                    DT.Rows.Add(DR)
                End If
                line = line + 1
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        If Not IsNothing(DT) Then
            win.dataGrid.AutoGenerateColumns = True
            win.dataGrid.ItemsSource = DT.AsDataView()
            win.dt = DT
            Dim items As List(Of String)
            items = New List(Of String)
            For j As Integer = 0 To DT.Columns.Count - 1
                items.Add(DT.Columns(j).ColumnName)
            Next
            ' A new dialog is created on each click, so the lists need no clearing before
            ' assignment.
            win.cb_Depth.ItemsSource = items
            win.Chck_ValuesColumns.ItemsSource = items
        End If
        If Not IsNothing(win.dt) AndAlso win.dt.Rows.Count > 0 Then
            win.ShowDialog()
        End If
        Try
        ' From here on the steps match the file import: depth goes first as Decimal, checked
        ' columns follow in source order, and the values are converted on assignment.
        If win.pridavam And win.dt.Rows.Count > 0 Then
            Items.DepthColumn = win.cb_Depth.SelectedItem.ToString()
            Dim DTN As DataTable
            DTN = New DataTable("Series")

            Dim DCN As DataColumn
            DCN = New DataColumn("Depth (m)")
            DCN.DataType = System.Type.GetType("System.Decimal")
            DTN.Columns.Add(DCN)

            Dim col As String
            For i As Integer = 0 To win.dt.Columns.Count - 1
                col = win.dt.Columns(i).ColumnName.ToString
                Dim Valid As Boolean = False
                For k As Integer = 0 To win.Chck_ValuesColumns.CheckedItems.Count - 1
                    If col = win.Chck_ValuesColumns.CheckedItems(k).ToString Then
                        Valid = True
                        Exit For
                    End If
                Next
                If Valid Then
                    DCN = New DataColumn(col)
                    DCN.DataType = System.Type.GetType("System.Decimal")

                    DTN.Columns.Add(DCN)
                End If
            Next

            For i As Integer = 0 To win.dt.Rows.Count - 1
                Dim dcr As DataRow
                dcr = DTN.NewRow
                DTN.Rows.Add(dcr)
            Next

            For i As Integer = 0 To win.dt.Columns.Count - 1
                col = win.dt.Columns(i).ColumnName.ToString
                Dim Valid As Boolean = False
                For k As Integer = 0 To win.Chck_ValuesColumns.CheckedItems.Count - 1
                    If win.dt.Columns(i).ColumnName.ToString = win.Chck_ValuesColumns.CheckedItems(k).ToString Then
                        Valid = True
                        Exit For
                    End If
                Next
                If Valid Then
                    For j As Integer = 0 To win.dt.Rows.Count - 1
                        DTN.Rows(j).Item(win.dt.Columns(i).ColumnName.ToString) = win.dt.Rows(j).Item(i)
                    Next
                End If
                Valid = False
            Next
            'set depth
            For j As Integer = 0 To win.dt.Rows.Count - 1
                ' Row j's depth is read through the picked column's name into column 0, before
                ' DepthColumn is changed to "Depth (m)".
                DTN.Rows(j).Item(0) = win.dt.Rows(j).Item(Items.DepthColumn)
            Next

            Items.DepthColumn = "Depth (m)"
            Items.myDataTable = DTN
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items.myDataTable.AsDataView()
        End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
