' Displays one time-series item both as a table and as a line chart, and lets the user reload it,
' copy it as tab-separated text or open an editor. Loading and Refresh look up the first entry in
' the application-wide TimeSeriesData_Item list whose ItemID matches, keep it in Item and call
' Plot. Plot rebuilds the list view's columns and all chart series from Item's TimeSeries table.
' Copy also reads that table, so it relies on Item having been found. Every handler shows
' exceptions in a message box instead of letting them escape.
Imports System.Windows
Imports System.Windows.Controls
Imports OxyPlot
Imports OxyPlot.Series
Imports OxyPlot.Axes
Imports System.Windows.Data
Imports System.Windows.Media
Imports myDataClass

Public Class c_View_OtherData_TimeSeries_Table
    Public WellID As String
    Public ItemID As String
    ''' <summary>
    ''' Set only when an ItemID match is found; with no match it keeps its previous value and Plot
    ''' is not called.
    ''' </summary>
    Public Item As TimeSeriesData

    Private Sub c_View_OtherData_TimeSeries_Table_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Dim n As Integer
            ' Only the first match is used; Exit For stops the search after plotting it.
            For n = 0 To My.Application.TimeSeriesData_Item.Count - 1
                If My.Application.TimeSeriesData_Item.Item(n).ItemID = ItemID Then
                    Item = My.Application.TimeSeriesData_Item.Item(n)
                    Plot()
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub Plot()
        Try
            Dim gv As New GridView()
            Dim n, N1 As Integer
            ' One GridView column per DataTable column, with both header and binding path set to
            ' the column name.
            For n = 0 To Item.TimeSeries.Columns.Count - 1
                Dim column As New GridViewColumn()
                column.Header = Item.TimeSeries.Columns.Item(n).ColumnName
                column.DisplayMemberBinding = New Binding(Item.TimeSeries.Columns.Item(n).ColumnName)
                gv.Columns.Add(column)
            Next
            myList.View = gv

            myList.DataContext = Item.TimeSeries
            Dim myBinding As New Binding()

            ' A Binding with no path binds ItemsSource to the DataContext itself, here the
            ' DataTable, so the list shows its rows.
            myList.SetBinding(ListView.ItemsSourceProperty, myBinding)

            ' Clearing first keeps repeated Refresh calls from stacking duplicate series.
            myPlot.Series.Clear()

            Dim ColorC As New myDataClass.SeriesColors()
            Dim Num As Integer = Item.TimeSeries.Columns.Count - 1


            ' Column 0 is read as the time axis, so series start at column 1; a table with columns
            ' Time, A and B yields two series, A and B.
            For N1 = 1 To Item.TimeSeries.Columns.Count - 1

                Dim DataSeries As New List(Of myDataClass.TimeSeriesPoints)

                Dim nDataPoint As Integer
                Dim nX As Date
                Dim nZ As Decimal
                For nDataPoint = 0 To Item.TimeSeries.Rows.Count - 1
                    ' A row is skipped for this series when either its time or its value is
                    ' DBNull, so series can have different point counts.
                    If IsDBNull(Item.TimeSeries.Rows.Item(nDataPoint).Item(0)) = False AndAlso IsDBNull(Item.TimeSeries.Rows.Item(nDataPoint).Item(N1)) = False Then
                        ' The cells are converted to Date and Decimal on assignment; a cell that
                        ' cannot convert throws, and the Catch abandons the rest of the plot.
                        nX = Item.TimeSeries.Rows.Item(nDataPoint).Item(0)
                        nZ = Item.TimeSeries.Rows.Item(nDataPoint).Item(N1)
                        DataSeries.Add(New myDataClass.TimeSeriesPoints(nX, nZ))
                    End If
                Next

                Dim Series As New OxyPlot.Wpf.LineSeries()

                ' Series N1 takes palette entry N1 - 1, so A above gets entry 0 and B entry 1.
                Dim aColor As Color = ColorC.Item(N1 - 1)


                Series.StrokeThickness = 1

                ' The palette's alpha is replaced with 255, making every line opaque.
                Series.Color = Color.FromArgb(255, aColor.R, aColor.G, aColor.B)

                Series.Title = Item.TimeSeries.Columns(N1).ColumnName.ToString
                Series.ItemsSource = DataSeries
                ' The line series reads the X and Y properties of each TimeSeriesPoints object.
                Series.DataFieldX = "X"
                Series.DataFieldY = "Y"


                myPlot.Series.Add(Series)
            Next

            ' Redraws the chart after its series collection was replaced.
            myPlot.RefreshPlot(True)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Refresh_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim n As Integer
            For n = 0 To My.Application.TimeSeriesData_Item.Count - 1
                If My.Application.TimeSeriesData_Item.Item(n).ItemID = ItemID Then
                    Item = My.Application.TimeSeriesData_Item.Item(n)
                    Plot()
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)
        Try
            Me.Cursor = Input.Cursors.Wait

            'Copy to clipboard
            Dim sb = New System.Text.StringBuilder()
            Dim sbOneRow = New System.Text.StringBuilder()
            ' sep is empty before the first field and a tab afterwards, so no line starts with a
            ' tab.
            Dim sep = ""
            Dim sepRows = vbTab.ToString()
            For Each column As DataColumn In Item.TimeSeries.Columns
                sb.Append(sep).Append(column.ColumnName)
                sep = sepRows
            Next
            sb.AppendLine()
            For Each row As DataRow In Item.TimeSeries.Rows
                sep = ""
                sbOneRow = New System.Text.StringBuilder()
                For Each column As DataColumn In Item.TimeSeries.Columns
                    ' Cells are appended in their default text form; a DBNull cell gives an empty
                    ' field.
                    sbOneRow.Append(sep).Append(row(column.ColumnName))
                    sep = sepRows
                Next
                ' Unlike the label table copy, every row, including the last, ends with a line
                ' break.
                sb.AppendLine(sbOneRow.ToString())
            Next
            Clipboard.Clear()
            Clipboard.SetText(sb.ToString())
            Me.Cursor = Input.Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub

    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)

        Try
            Dim win As New win_OtherData_TimeSeries_EditData
            win.WellID = WellID

            Dim wm As MainWindow = Application.Current.MainWindow

            Dim WellItem As WellPlotter.c_SourceData = wm.wndFunctionsTree.Content
            Dim ex As WellPlotter.c_SourceData_OtherData_List = WellItem.ex_OtherData.Content
            Dim List As ListView = ex.myList
            ' With nothing selected, Item(0) throws and the Catch reports it instead of opening
            ' the window.
            Dim SelItem As OtherData_Group = List.SelectedItems.Item(0)

            win.ItemID = SelItem.ID
            win.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
