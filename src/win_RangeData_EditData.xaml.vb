' Edits the range data set selected by PoindDataSetID for well WellID, working on a local list,
' Items, that is shown in myGrid. Loaded fills Items from the matching entries of
' My.Application.RangeData_Items, so PoindDataSetID must be assigned before the window is shown.
' Button1 appends a blank row. Button4 and Button5 parse tab-delimited text from a file or the
' clipboard into a string DataTable, hand it to win_RangeData_ImportData and append the rows it
' returns. Nothing reaches the shared list until Button3 replaces that group's entries with Items.
Imports System.Windows
Imports Microsoft
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows.Controls

Imports System.Windows.Xps.Packaging
Imports System.Windows.Documents
Imports OxyPlot.GridLines
Imports OxyPlot.Series
Imports System.Data.OleDb

Public Class win_RangeData_EditData
    Public WellID As String
    Public PoindDataSetID As String
    ''' <summary>
    ''' Working set for this group; edits and imports accumulate here and are written back only by
    ''' Button3.
    ''' </summary>
    Public Items As New List(Of myDataClass.RangeData_Item)

    Private Sub win_RangeData_EditData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub win_RangeData_EditData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded


        Try
            ' Keeps only entries whose GroupID equals PoindDataSetID; the shared list itself is
            ' left untouched here.
            For i As Integer = 0 To My.Application.RangeData_Items.Count - 1
                If My.Application.RangeData_Items(i).GroupID = PoindDataSetID Then
                    Items.Add(My.Application.RangeData_Items(i))
                End If
            Next
            ' Clearing ItemsSource before assigning the same list again forces the grid to rebind,
            ' because List(Of T) raises no change notifications and setting the identical instance
            ' would not refresh it.
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

 
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click 'Add new point
        Try
            ' The new row already carries this well and group, with the three numeric arguments
            ' set to zero for the user to fill in through the grid.
            Items.Add(New myDataClass.RangeData_Item(WellID, PoindDataSetID, 0, 0, 0))
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click 'upload and show in main map
        Try

            ' pom keeps every entry of other groups in its original order, and the shared list is
            ' then rebuilt as pom followed by Items. For example, [A g1, B g2, C g1] edited as
            ' group g1 with Items [A, C, D] becomes [B, A, C, D]. Pressing the button again gives
            ' the same list, not duplicates.
            Dim pom As New List(Of myDataClass.RangeData_Item)
            'Remove this dataset
            If My.Application.RangeData_Items.Count > 0 Then
                For ix As Integer = 0 To My.Application.RangeData_Items.Count - 1
                    If My.Application.RangeData_Items(ix).GroupID <> PoindDataSetID Then
                        pom.Add(My.Application.RangeData_Items(ix))
                    End If
                Next
            End If
            'upload new
            My.Application.RangeData_Items.Clear()
            My.Application.RangeData_Items.AddRange(pom)
            My.Application.RangeData_Items.AddRange(Items)
            MessageBox.Show("Your changes was applied.", "Range Data Set Changes", MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click 'button - import file
        Try

            Dim OtvaraciadialogGraphic As New OpenFileDialog
            Dim dtg As New win_RangeData_ImportData
            Dim dt As New DataTable
            OtvaraciadialogGraphic.Filter = ""
            OtvaraciadialogGraphic.DefaultExt = ".txt"
            OtvaraciadialogGraphic.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
            OtvaraciadialogGraphic.Multiselect = False
            Dim result As Boolean? = OtvaraciadialogGraphic.ShowDialog()
            Try

                ' Cancelling gives False and skips parsing.
                If result = True Then

                    Dim SelectedFilePath As String = OtvaraciadialogGraphic.FileName
                    If IO.File.Exists(OtvaraciadialogGraphic.FileName) Then

                        Dim logFile As StreamReader = New StreamReader(OtvaraciadialogGraphic.FileName)
                        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(SelectedFilePath)
                        parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                        ' Tab is the only delimiter, so a comma-separated .csv file loads as one
                        ' field per line unless its fields contain tabs.
                        parser.Delimiters = New String() {vbTab}

                        dt = New DataTable("Series")
                        Dim rowValues As Integer = 0
                        Try
                            While Not parser.EndOfData
                                Dim currentRow As String() = parser.ReadFields()
                                ' The first record supplies the column names, every column is
                                ' typed String, and later records become rows. A repeated header
                                ' name makes Columns.Add throw, which ends parsing with only the
                                ' columns before the duplicate and no rows.
                                If rowValues = 0 Then
                                    For i As Integer = 0 To currentRow.Length - 1 'create columns
                                        Dim column As New DataColumn(currentRow(i).ToString)
                                        column.DataType = Type.GetType("System.String")
                                        dt.Columns.Add(column)
                                    Next
                                Else
                                    Dim row As DataRow = dt.NewRow
                                    ' ItemArray fills columns from the left. A shorter record
                                    ' leaves the rest at their defaults, while a longer one throws
                                    ' and stops the loop, keeping the rows already added.
                                    row.ItemArray = currentRow
                                    dt.Rows.Add(row)
                                End If
                                rowValues += 1
                            End While
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        Finally
                            ' Closing in Finally releases the file even when a record fails to
                            ' parse.
                            parser.Close()
                        End Try

                        If Not IsNothing(dt) Then
                            dtg.dataGrid.AutoGenerateColumns = True
                            dtg.dataGrid.ItemsSource = dt.AsDataView
                            dtg.dt = dt
                            'combo boxes for from, to, value
                            Dim combodata As New List(Of String)
                            ' The leading empty entry gives each combo box a blank choice ahead of
                            ' the real column names; all three boxes share this one list.
                            combodata.Add("")
                            For i As Integer = 0 To dt.Columns.Count - 1
                                combodata.Add(dt.Columns(i).ColumnName)
                            Next
                            dtg.cb_Depth.ItemsSource = combodata
                            dtg.cb_Depth2.ItemsSource = combodata
                            dtg.cb_Value.ItemsSource = combodata
                        End If
                        logFile.Close()
                        logFile.Dispose()
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
            ' The import dialog opens only when at least one data row was parsed, so a header-only
            ' or empty file shows nothing.
            If IsNothing(dtg.dt) = False Then
                If dtg.dt.Rows.Count > 0 Then
                    dtg.ShowDialog()
                End If
            End If

            ' The loop below sets group and well on the appended rows. It stamps every item in
            ' Items, not only the new ones, which for loaded items just repeats the GroupID they
            ' already had.
            If dtg.mydata.Count > 0 Then
                Items.AddRange(dtg.mydata)
                'nastavit tam iba id vrtu a id skupiny
                For pi As Integer = 0 To Items.Count - 1
                    Items(pi).GroupID = PoindDataSetID
                    Items(pi).WellID = WellID
                Next
                myGrid.ItemsSource = Nothing
                myGrid.ItemsSource = Items

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click 'import from clipboard
        Dim parser As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim rowValues As Integer
        Dim currentRow() As String
        Dim dtg As New win_RangeData_ImportData
        Dim dt As New DataTable
        ' Parses the clipboard text with the same rules as Button4: tab delimiters, the first
        ' record as String column names and the rest as rows. With no text on the clipboard no
        ' records are read and the dialog is skipped.
        Dim txt As String = Clipboard.GetText
        parser = New Microsoft.VisualBasic.FileIO.TextFieldParser(New StringReader(txt))
        parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
        parser.Delimiters = New String() {vbTab}
        dt = New DataTable("Series")
        rowValues = 0
        Try
            While Not parser.EndOfData
                currentRow = parser.ReadFields()
                If rowValues = 0 Then
                    For i As Integer = 0 To currentRow.Length - 1 'create columns
                        Dim column As New DataColumn(currentRow(i).ToString)
                        column.DataType = Type.GetType("System.String")
                        dt.Columns.Add(column)
                    Next
                Else
                    Dim row As DataRow = dt.NewRow
                    row.ItemArray = currentRow
                    dt.Rows.Add(row)
                End If
                rowValues += 1
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        If Not IsNothing(dt) Then
            dtg.dataGrid.AutoGenerateColumns = True
            dtg.dataGrid.ItemsSource = dt.AsDataView
            dtg.dt = dt
            'combo boxes for from, to, value
            Dim combodata As New List(Of String)
            combodata.Add("")
            For i As Integer = 0 To dt.Columns.Count - 1
                combodata.Add(dt.Columns(i).ColumnName)
            Next
            dtg.cb_Depth.ItemsSource = combodata
            dtg.cb_Depth2.ItemsSource = combodata
            dtg.cb_Value.ItemsSource = combodata
        End If

        If IsNothing(dtg.dt) = False Then
            If dtg.dt.Rows.Count > 0 Then
                dtg.ShowDialog()
            End If
        End If

        ' As in Button4, imported rows are appended and every item in Items is stamped again with
        ' PoindDataSetID and WellID before the grid rebinds.
        If dtg.mydata.Count > 0 Then
            Items.AddRange(dtg.mydata)
            'nastavit tam iba id vrtu a id skupiny
            For pi As Integer = 0 To Items.Count - 1
                Items(pi).GroupID = PoindDataSetID
                Items(pi).WellID = WellID
            Next
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items

        End If
    End Sub
End Class
