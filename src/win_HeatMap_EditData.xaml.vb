' Shows a well's heat map points in an editable grid and lets the user add a blank point or import
' tab-separated data from a file or the clipboard. Both imports parse the text into a DataTable
' whose first line supplies the column names. They hand the table and its column names to a
' win_HeatMap_ImportData dialog for mapping, then append whatever items that dialog produces to
' HeatMap. After every change the grid's ItemsSource is reset, because the bound List(Of T) raises
' no change notifications.
Imports System.Data
Imports System.Windows
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.OleDb

Public Class win_HeatMap_EditData

    Public WellID As String
    ''' <summary>
    ''' Bound to myGrid. Every add path appends to this same list instead of replacing it, so edits
    ''' already made in the grid stay in place.
    ''' </summary>
    Public HeatMap As New List(Of myDataClass.HeatMapItem)
    Public ID As String

    Private Sub win_HeatMap_EditData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub

    Private Sub win_HeatMap_EditData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Setting Nothing first forces the grid to rebuild its rows from the list, even when the
        ' same instance is assigned again.
        myGrid.ItemsSource = Nothing
        myGrid.ItemsSource = HeatMap
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Appends a point with all three values at 0 to the end of the list, for the user to edit
        ' in the grid.
        HeatMap.Add(New myDataClass.HeatMapItem(0, 0, 0))
        myGrid.ItemsSource = Nothing
        myGrid.ItemsSource = HeatMap
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub


    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Dim win As New win_HeatMap_ImportData

        Dim dt1 As New DataTable
        Dim dlg7 As New OpenFileDialog()
        dlg7.Filter = ""
        dlg7.DefaultExt = ".txt"
        dlg7.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
        dlg7.Multiselect = False

        Dim result7 As Boolean? = dlg7.ShowDialog()

        Try
            If result7 = True Then

                Dim filename As String = dlg7.FileName
                If File.Exists(dlg7.FileName) Then

                    Dim sr As New StreamReader(dlg7.FileName)
                    Dim parsor As New Microsoft.VisualBasic.FileIO.TextFieldParser(filename)
                    parsor.TextFieldType = FileIO.FieldType.Delimited
                    ' Only tabs split fields, whichever filter was chosen, so each line of a
                    ' comma-separated file arrives as a single field.
                    parsor.Delimiters = {vbTab}

                    dt1 = New DataTable("Series")
                    Dim nRow As Integer = 0

                    Try
                        While parsor.EndOfData = False
                            Dim field As String() = parsor.ReadFields()
                            ' The first line becomes the column names, all typed as String, and
                            ' every later line becomes a data row.
                            If nRow = 0 Then
                                'create columns
                                For i As Integer = 0 To field.Length - 1
                                    Dim newcolumn1 As New DataColumn(field(i).ToString)
                                    newcolumn1.DataType = Type.GetType("System.String")
                                    dt1.Columns.Add(newcolumn1)
                                Next
                            Else
                                Dim row = dt1.NewRow()
                                ' A line with more fields than there are columns throws here. The
                                ' inner handler reports it and stops reading, and the rows already
                                ' added are kept.
                                row.ItemArray = field
                                dt1.Rows.Add(row)
                            End If
                            nRow = nRow + 1
                        End While

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End Try
                    parsor.Close()

                    If IsNothing(dt1) = False Then
                        win.dataGrid.AutoGenerateColumns = True
                        win.dataGrid.ItemsSource = dt1.AsDataView
                        win.dt = dt1

                        Dim mycsvdata1 As New List(Of String)
                        For i As Integer = 0 To dt1.Columns.Count - 1
                            mycsvdata1.Add(dt1.Columns(i).ColumnName)
                        Next

                        ' The three combo boxes list the columns in file order, so each combo
                        ' index equals the column's position in dt1.
                        win.cb_Depth.ItemsSource = mycsvdata1
                        win.cb_Value.ItemsSource = mycsvdata1
                        win.cb_Y.ItemsSource = mycsvdata1

                    End If

                    sr.Close()
                    sr.Dispose()

                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' The mapping dialog opens only when at least one data row was read, so a cancelled file
        ' dialog, an empty file or a header-only file adds nothing.
        If IsNothing(win.dt) = False Then
            If win.dt.Rows.Count > 0 Then
                win.ShowDialog()
            End If
        End If
        ' Items produced by the dialog are appended after the existing points; nothing changes
        ' when its list is empty.
        If win.mydata.Count > 0 Then
            HeatMap.AddRange(win.mydata)
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = HeatMap
        End If

    End Sub


    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click
        Dim win As New win_HeatMap_ImportData

        Dim dt As New DataTable
        ' Copied table cells arrive as tab-separated text with one line per row, and the same
        ' parsing as the file import turns them into a table. An empty clipboard yields no columns
        ' and no rows, so no dialog opens.
        Dim contextfromclipboard As String = System.Windows.Clipboard.GetText()


        Dim parsor As New Microsoft.VisualBasic.FileIO.TextFieldParser(New IO.StringReader(contextfromclipboard))
        parsor.TextFieldType = FileIO.FieldType.Delimited
        parsor.Delimiters = {vbTab}

        dt = New DataTable("Series")
        Dim nRow As Integer = 0

        Try
            While parsor.EndOfData = False
                Dim field As String() = parsor.ReadFields()
                If nRow = 0 Then
                    'create columns
                    For i As Integer = 0 To field.Length - 1
                        Dim newcolumn1 As New DataColumn(field(i).ToString)
                        newcolumn1.DataType = Type.GetType("System.String")
                        dt.Columns.Add(newcolumn1)
                    Next
                Else
                    Dim row = dt.NewRow()
                    row.ItemArray = field
                    dt.Rows.Add(row)
                End If
                nRow = nRow + 1
            End While

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


        If IsNothing(dt) = False Then
            win.dataGrid.AutoGenerateColumns = True
            win.dataGrid.ItemsSource = dt.AsDataView
            win.dt = dt

            Dim mycsvdata As New List(Of String)
            For i As Integer = 0 To dt.Columns.Count - 1
                mycsvdata.Add(dt.Columns(i).ColumnName)
            Next

            win.cb_Depth.ItemsSource = mycsvdata
            win.cb_Value.ItemsSource = mycsvdata
            win.cb_Y.ItemsSource = mycsvdata
        End If

        If IsNothing(win.dt) = False Then
            If win.dt.Rows.Count > 0 Then
                win.ShowDialog()
            End If
        End If
        If win.mydata.Count > 0 Then
            HeatMap.AddRange(win.mydata)
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = HeatMap
        End If

    End Sub
End Class
