' Shows one range-sum data table two ways: as a grid whose columns come from the table itself, and
' as a plot in which each row's value columns are stacked into adjacent bands over that row's
' depth interval. On load, Refresh_Click picks the data set from RangeSumData_List by
' PointDataSetID, binds the grid to its DataTable through DataContext and builds the plot.
' Copy_Click later reads that same DataTable back from DataContext. Columns 0 and 1 are read as
' from-depth and to-depth, and each column from index 2 on as a stacked value.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media

Public Class c_View_RangeSumData_Table
    Public WellID As String
    Public PointDataSetID As String

    Private Sub Refresh_Click()
        ' Matches on the entry's own ID, whereas the range-data view matches its items on GroupID.
        Dim myList_RangeSumData As New List(Of myDataClass.RangeSumData)

        For i = 0 To My.Application.RangeSumData_List.Count - 1
            If My.Application.RangeSumData_List(i).ID = PointDataSetID Then
                myList_RangeSumData.Add(My.Application.RangeSumData_List(i))
            End If
        Next

        Dim myGrid As New GridView
        ' Only the first matching entry is used; when no entry matches or its table is Nothing the
        ' list and plot keep their previous content.
        If myList_RangeSumData.Count = 0 OrElse IsNothing(myList_RangeSumData(0).myDataTable) Then
            Exit Sub
        End If

        ' Creates one grid column per table column, bound by column name, so the grid follows
        ' whatever columns the table holds.
        For i = 0 To myList_RangeSumData(0).myDataTable.Columns.Count - 1
            Dim nameColumn As New GridViewColumn()
            nameColumn.Header = myList_RangeSumData(0).myDataTable.Columns(i).ColumnName
            nameColumn.DisplayMemberBinding = New Binding(myList_RangeSumData(0).myDataTable.Columns(i).ColumnName)

            myGrid.Columns.Add(nameColumn)
        Next

        myList.View = myGrid

        myList.DataContext = myList_RangeSumData(0).myDataTable

        ' A Binding with no path binds ItemsSource to the DataContext itself, which is the
        ' DataTable assigned just above. This line must therefore come after that assignment.
        Dim myBind As Binding = New Binding()

        myList.SetBinding(ItemsControl.ItemsSourceProperty, myBind)

        myPlot.Series.Clear()

        Dim SeriesColorsList As New myDataClass.SeriesColors

        ' Each value column j gets its own colour, at index j-2, and one band per row.
        For j = 2 To myList_RangeSumData(0).myDataTable.Columns.Count - 1
            Dim mySeriesColor As Color = SeriesColorsList(j - 2)

            For i = 0 To myList_RangeSumData(0).myDataTable.Rows.Count - 1
                ' A row with DBNull in any column from 0 up to j is left out of column j's stack,
                ' because the depths and every summand up to j are read below.
                If HasEmptyCell(myList_RangeSumData(0).myDataTable.Rows(i), j) Then Continue For
                Dim myFromDepth As Decimal = 0
                Dim myToDepth As Decimal = 0
                Dim myPropertyValue1 As Decimal = 0
                Dim myPropertyValue2 As Decimal = 0


                Dim myAreaSeries_Copy As New OxyPlot.Wpf.AreaSeries
                myAreaSeries_Copy.Fill = Color.FromArgb(160, mySeriesColor.R, mySeriesColor.G, mySeriesColor.B)
                myAreaSeries_Copy.StrokeThickness = 1
                myAreaSeries_Copy.Color = Color.FromArgb(255, mySeriesColor.R, mySeriesColor.G, mySeriesColor.B)

                Dim mtAreaSeriesPoints_List As New List(Of myDataClass.AreaSeriesPoints)

                ' myPropertyValue1 is the running total of columns 2 through j, and
                ' myPropertyValue2 is that total minus column j. The band for column j therefore
                ' sits on top of the earlier ones. For a row 10, 20, 3, 4, 5, the bands are 0–3,
                ' 3–7 and 7–12 between depths 10 and 20.
                For k = 2 To j
                    myPropertyValue1 += myList_RangeSumData(0).myDataTable.Rows(i).Item(k)
                Next


                myPropertyValue2 = myPropertyValue1 - myList_RangeSumData(0).myDataTable.Rows(i).Item(j)
                myFromDepth = myList_RangeSumData(0).myDataTable.Rows(i).Item(0)
                myToDepth = myList_RangeSumData(0).myDataTable.Rows(i).Item(1)
                mtAreaSeriesPoints_List.Add(New myDataClass.AreaSeriesPoints(myPropertyValue2, myFromDepth, myPropertyValue1, myFromDepth))

                mtAreaSeriesPoints_List.Add(New myDataClass.AreaSeriesPoints(myPropertyValue2, myToDepth, myPropertyValue1, myToDepth))

                myAreaSeries_Copy.ItemsSource = mtAreaSeriesPoints_List
                myAreaSeries_Copy.DataFieldX = "X"
                myAreaSeries_Copy.DataFieldX2 = "X2"
                myAreaSeries_Copy.DataFieldY = "Y"
                myAreaSeries_Copy.DataFieldY2 = "Y2"
                myPlot.Series.Add(myAreaSeries_Copy)


            Next

        Next

        myPlot.RefreshPlot(True)

    End Sub


    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)

        Try
            Me.Cursor = Cursors.Wait
            ' Reads the table that Refresh_Click placed in DataContext, so the copied text matches
            ' the grid's columns and rows.
            Dim myTable As DataTable = myList.DataContext

            Dim myString As String = ""


            ' The header line is the column names joined by tabs.
            For j = 0 To myTable.Columns.Count - 1
                If j = 0 Then
                    myString = myTable.Columns(0).ColumnName
                Else
                    myString += vbTab & myTable.Columns(j).ColumnName
                End If
            Next

            ' Each row starts with CRLF and its cells are joined by tabs, so the text has no
            ' trailing line break.
            For i = 0 To myTable.Rows.Count - 1
                For j = 0 To myTable.Columns.Count - 1
                    If j = 0 Then
                        myString += vbCrLf & myTable.Rows(i).Item(j)
                    Else
                        myString += vbTab & myTable.Rows(i).Item(j)
                    End If
                Next
            Next

            Clipboard.Clear()
            Clipboard.SetText(myString)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' As in the range view, the ID sent to the editor is taken from the first selected entry in
    ''' the navigation tree's range-sum list rather than from PointDataSetID. An empty selection
    ''' throws and is reported in the message box.
    ''' </summary>
    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myWindow As New win_RangeSumData_EditData

            myWindow.WellID = WellID

            Dim myMainWindow As MainWindow = Application.Current.MainWindow
            Dim myNavi As c_SourceData = myMainWindow.wndFunctionsTree.Content
            Dim myDataGrid As c_SourceData_RangeSumData = myNavi.ex_RangeSumData.Content
            Dim myList As ListView = myDataGrid.myList
            Dim myDataSet As myDataClass.RangeSumData = myList.SelectedItems(0)
            myWindow.PoindDataSetID = myDataSet.ID
            myWindow.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub c_View_RangeSumData_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Refresh_Click()
    End Sub

    ''' <summary>
    ''' Returns True when any cell from column 0 through lastColumn, inclusive, is DBNull. Cells
    ''' after lastColumn are not checked, so a row still feeds the bands of earlier columns when
    ''' only a later value is missing.
    ''' </summary>
    Private Function HasEmptyCell(row As DataRow, lastColumn As Integer) As Boolean
        For c = 0 To lastColumn
            If IsDBNull(row.Item(c)) Then Return True
        Next
        Return False
    End Function

End Class
