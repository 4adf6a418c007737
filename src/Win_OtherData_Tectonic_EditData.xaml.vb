' Edits the tectonic rows of one item, which are kept in the application-wide list
' My.Application.TectonicData_Item. The caller sets WellID and ItemID before the window loads.
' Loaded copies the matching rows into Items, and Items backs the grid. New rows come from the add
' button, from a tab-delimited text file, or from tab-delimited clipboard text; the last two go
' through the import dialog, which turns the mapped columns into rows. Nothing reaches the shared
' list until the apply button writes Items back, so closing without applying drops the edits.
Imports System.Windows
Public Class win_OtherData_Tectonic_EditData
    ''' <summary>
    ''' Set by the caller before the window is shown. Every row this window adds gets these two
    ''' values.
    ''' </summary>
    Public WellID As String
    Public ItemID As String
    ''' <summary>
    ''' Working copy shown in myGrid. A plain List raises no change notifications, so every change
    ''' is followed by clearing and resetting ItemsSource.
    ''' </summary>
    Public Items As New List(Of myDataClass.TectonicData)

    Private Sub win_OtherData_Tectonic_EditData_KeyDown(sender As Object, e As Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub


    Private Sub win_OtherData_Tectonic_EditData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Cleared first so that loading again does not add the same rows twice.
            Items.Clear()
            For i = 0 To My.Application.TectonicData_Item.Count - 1
                ' Rows are matched on ItemID alone; WellID is not compared.
                If My.Application.TectonicData_Item(i).ItemID = ItemID Then
                    Items.Add(My.Application.TectonicData_Item(i))
                End If
            Next
            ' Setting Nothing first makes the grid rebuild its rows, because assigning the same
            ' list again would not count as a change.
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            ' Blank row with this window's IDs; the three numeric fields start at 0.
            Items.Add(New myDataClass.TectonicData(WellID, ItemID, 0, 0, 0))
            myGrid.ItemsSource = Nothing
            myGrid.ItemsSource = Items
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Closes without writing Items back, so any edits not applied are lost.
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Try
            Dim im As New win_OtherData_Tectonic_ImportData
            Dim dt As New DataTable
            Dim rd As IO.StreamReader
            Dim opnDb As New Microsoft.Win32.OpenFileDialog
            opnDb.Filter = ""
            opnDb.DefaultExt = ".txt"
            opnDb.Filter = ("Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*")
            opnDb.Multiselect = False

            Dim showDia = opnDb.ShowDialog()
            If showDia = True Then
                Dim myOpnDB As String = opnDb.FileName
                If IO.File.Exists(opnDb.FileName) = True Then
                    rd = New IO.StreamReader(opnDb.FileName)

                    Dim myFile As FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(myOpnDB)
                    myFile.TextFieldType = FileIO.FieldType.Delimited
                    ' Fields are split on tabs only. The first line gives the column names, and
                    ' every later line becomes one row of strings.
                    myFile.Delimiters = New String() {vbTab}

                    dt = New System.Data.DataTable("Series")
                    Dim rowCounter As Integer = 0
                    Try
                        While myFile.EndOfData = False
                            Dim currentRow As String() = myFile.ReadFields()
                            If rowCounter = 0 Then
                                For arr = 0 To currentRow.Length - 1
                                    ' A repeated header name makes Columns.Add throw, which ends
                                    ' reading through the catch below with no data rows.
                                    Dim dataColumn As System.Data.DataColumn = New System.Data.DataColumn(currentRow(arr).ToString)
                                    dataColumn.DataType = System.Type.GetType("System.String")
                                    dt.Columns.Add(dataColumn)
                                Next
                            Else
                                Dim dtNewRow = dt.NewRow
                                ' ItemArray fills columns from the left. A line with fewer fields
                                ' leaves the remaining columns null. A line with more fields
                                ' throws and stops reading, and the rows added so far are kept.
                                dtNewRow.ItemArray = currentRow
                                dt.Rows.Add(dtNewRow)
                            End If
                            rowCounter += 1
                        End While

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Finally
                        myFile.Close()
                    End Try

                    If IsNothing(dt) = False Then
                        im.dataGrid.AutoGenerateColumns = True
                        im.dataGrid.ItemsSource = dt.AsDataView
                        im.dt = dt

                        ' Header names are listed in column order, so a combo box's SelectedIndex
                        ' is also the column index that the import dialog reads from.
                        Dim lst As New List(Of String)
                        For count = 0 To dt.Columns.Count - 1
                            lst.Add(dt.Columns(count).ColumnName)
                        Next
                        im.cb_Depth.ItemsSource = lst
                        im.cb_Angle.ItemsSource = lst
                        im.cb_Magnitude.ItemsSource = lst
                    End If

                    rd.Close()
                    rd.Dispose()
                End If
            End If

            ' The dialog opens only when at least one data row was read; otherwise mydata stays
            ' empty and nothing is added below.
            If IsNothing(im.dt) = False AndAlso im.dt.Rows.Count > 0 Then
                im.ShowDialog()
            End If
            ' The import dialog builds rows with no IDs, so they get this window's WellID and
            ' ItemID here.
            For i = 0 To im.mydata.Count - 1
                im.mydata(i).ItemID = Me.ItemID
                im.mydata(i).WellID = Me.WellID
            Next
            If im.mydata.Count > 0 Then
                Items.AddRange(im.mydata)
                myGrid.ItemsSource = Nothing
                myGrid.ItemsSource = Items
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            Dim newItem As New List(Of myDataClass.TectonicData)
            ' Rebuilds the shared list. Rows of other items keep their order, and this item's old
            ' rows are replaced by Items, which go to the end.
            If My.Application.TectonicData_Item.Count > 0 Then
                For i = 0 To My.Application.TectonicData_Item.Count - 1
                    If My.Application.TectonicData_Item(i).ItemID <> ItemID Then
                        newItem.Add(My.Application.TectonicData_Item(i))
                    End If
                Next
            End If
            ' Cleared only after newItem is complete, because newItem is read from this same list.
            My.Application.TectonicData_Item.Clear()
            My.Application.TectonicData_Item.AddRange(newItem)
            My.Application.TectonicData_Item.AddRange(Items)
            MessageBox.Show("Your changes was applied.", "Tectonic Data Set Changes", MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click
        Try
            Dim im As New win_OtherData_Tectonic_ImportData
            Dim dt As New DataTable

            Dim s As String = Clipboard.GetText
            ' Same parsing as the file import, but it reads the clipboard text, whose first line
            ' must hold the column headers.
            Dim myFile As FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(New IO.StringReader(s))
            myFile.TextFieldType = FileIO.FieldType.Delimited
            myFile.Delimiters = New String() {vbTab}

            dt = New System.Data.DataTable("Series")
            Dim rowCounter As Integer = 0
            Try
                While myFile.EndOfData = False
                    Dim currentRow As String() = myFile.ReadFields()
                    If rowCounter = 0 Then
                        For arr = 0 To currentRow.Length - 1
                            Dim dataColumn As System.Data.DataColumn = New System.Data.DataColumn(currentRow(arr).ToString)
                            dataColumn.DataType = System.Type.GetType("System.String")
                            dt.Columns.Add(dataColumn)
                        Next
                    Else
                        Dim dtNewRow = dt.NewRow
                        dtNewRow.ItemArray = currentRow
                        dt.Rows.Add(dtNewRow)
                    End If
                    rowCounter += 1
                End While

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try

            If IsNothing(dt) = False Then
                im.dataGrid.AutoGenerateColumns = True
                im.dataGrid.ItemsSource = dt.AsDataView
                im.dt = dt

                Dim lst As New List(Of String)
                For count = 0 To dt.Columns.Count - 1
                    lst.Add(dt.Columns(count).ColumnName)
                Next
                im.cb_Depth.ItemsSource = lst
                im.cb_Angle.ItemsSource = lst
                im.cb_Magnitude.ItemsSource = lst
            End If

            ' Empty clipboard text gives no rows, so the dialog is skipped and Items is unchanged.
            If IsNothing(im.dt) = False AndAlso im.dt.Rows.Count > 0 Then
                im.ShowDialog()
            End If
            For i = 0 To im.mydata.Count - 1
                im.mydata(i).ItemID = Me.ItemID
                im.mydata(i).WellID = Me.WellID
            Next
            If im.mydata.Count > 0 Then
                Items.AddRange(im.mydata)
                myGrid.ItemsSource = Nothing
                myGrid.ItemsSource = Items
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
