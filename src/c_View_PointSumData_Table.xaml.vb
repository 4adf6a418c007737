' Shows one summed point-data set as a table whose columns come from a DataTable, and as a plot of
' stacked area bands against depth. Refresh_Click does all the loading and is run once when the
' control loads. It takes the first PointSumData whose ID matches PointDataSetID. It builds grid
' columns from the table's columns and binds the list to the table through DataContext. Copy_Click
' later reads that same DataContext back, so it depends on a refresh having set it.
' Edit_Data_Click opens an editor for the set selected in the main window.
Imports System.Resources
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Data
Imports System.Windows.Media
Imports OxyPlot.Wpf
Class c_View_PointSumData_Table

    Public WellID As String
    ''' <summary>
    ''' Matched against each PointSumData.ID, and must be set before the control's Loaded event
    ''' fires.
    ''' </summary>
    Public PointDataSetID As String

    ''' <summary>
    ''' Only the first matching entry is used. The method has no Try block, so exceptions reach the
    ''' caller.
    ''' </summary>
    Private Sub Refresh_Click()

        Dim myPointSumData As New List(Of myDataClass.PointSumData)
        For i = 0 To My.Application.PointSumData_List.Count - 1
            If My.Application.PointSumData_List.Item(i).ID = PointDataSetID Then
                myPointSumData.Add(My.Application.PointSumData_List.Item(i))
            End If
        Next

        Dim myGridView As New GridView
        ' Without a table nothing is rebuilt, and the list and plot keep their previous state.
        If IsNothing(myPointSumData.Item(0).myDataTable) Then Exit Sub
        For Col = 0 To myPointSumData.Item(0).myDataTable.Columns.Count - 1
            Dim myColumn As New GridViewColumn
            myColumn.Header = myPointSumData.Item(0).myDataTable.Columns.Item(Col).ColumnName
            ' Each cell binds by column name, which resolves against the DataRowView items that a
            ' DataTable exposes.
            myColumn.DisplayMemberBinding = New Binding(myPointSumData.Item(0).myDataTable.Columns.Item(Col).ColumnName)
            myGridView.Columns.Add(myColumn)
        Next
        myList.View = myGridView
        myList.DataContext = myPointSumData.Item(0).myDataTable

        Dim myBind As New Binding
        ' A Binding with no path binds ItemsSource to the DataContext itself, so the list shows
        ' the DataTable's rows.
        myList.SetBinding(ListView.ItemsSourceProperty, myBind)

        ' Clearing first keeps repeated refreshes from piling up duplicate series.
        myPlot.Series.Clear()

        Dim myColors As New myDataClass.SeriesColors
        Dim SeriesCount As Integer = myPointSumData.Item(0).myDataTable.Columns.Count - 1
        ' Column 0 holds depth, and each later column becomes one band, stacked left to right in
        ' column order.
        For Col = 1 To myPointSumData.Item(0).myDataTable.Columns.Count - 1

            Dim myPoints As New List(Of myDataClass.AreaSeriesPoints)
            For Row = 0 To myPointSumData.Item(0).myDataTable.Rows.Count - 1
                ' Rows without a depth are skipped because they cannot be placed vertically.
                If IsDBNull(myPointSumData.Item(0).myDataTable.Rows(Row).Item(0)) Then Continue For
                Dim myY As Decimal = Nothing
                Dim myY1 As Decimal = Nothing
                Dim myY2 As Decimal = Nothing
                Dim mySum As Decimal = Nothing

                ' mySum is this row's running total of columns 1 through Col, with null cells
                ' adding nothing.
                For i = 1 To Col
                    If IsDBNull(myPointSumData.Item(0).myDataTable.Rows(Row).Item(i)) Then Continue For
                    mySum += myPointSumData.Item(0).myDataTable.Rows(Row).Item(i)
                Next

                ' The lower edge is the total minus this column's own value, which is the total up
                ' to the previous column. For example, at depth 10 with columns 1 and 2 holding 2
                ' and 3, column 1's band runs from 0 to 2 and column 2's from 2 to 5.
                myY2 = mySum - If(IsDBNull(myPointSumData.Item(0).myDataTable.Rows(Row).Item(Col)), 0D, CDec(myPointSumData.Item(0).myDataTable.Rows(Row).Item(Col)))
                myY = myPointSumData.Item(0).myDataTable.Rows(Row).Item(0)
                ' Arguments are the lower total, the depth, the upper total and the depth again,
                ' so each point spans horizontally at a single depth.
                myPoints.Add(New myDataClass.AreaSeriesPoints(myY2, myY, mySum, myY))
            Next


            Dim myAreaSeries As New AreaSeries

            Dim myColor As Color
            ' The palette index follows the column index, so the first band uses entry 1.
            myColor = myColors.Item(Col)
            ' The fill uses alpha 160 of 255, lighter than the opaque outline drawn from the same
            ' color.
            myAreaSeries.Fill = Color.FromArgb(160, myColor.R, myColor.G, myColor.B)
            myAreaSeries.StrokeThickness = 1
            myAreaSeries.Color = Color.FromArgb(255, myColor.R, myColor.G, myColor.B)

            myAreaSeries.Title = myPointSumData.Item(0).myDataTable.Columns.Item(Col).ColumnName.ToString

            myAreaSeries.ItemsSource = myPoints

            ' These names tell the series which properties of each point object to read for its
            ' two edges.
            myAreaSeries.DataFieldX = "X"
            myAreaSeries.DataFieldY = "Y"
            myAreaSeries.DataFieldX2 = "X2"
            myAreaSeries.DataFieldY2 = "Y2"

            myPlot.Series.Add(myAreaSeries)


        Next

        ' True makes OxyPlot update its data as well as redraw, which is needed because the series
        ' were replaced.
        myPlot.RefreshPlot(True)

    End Sub

    ''' <summary>
    ''' Copies the bound DataTable as tab-separated text: a header line of column names, then one
    ''' line per row in table order.
    ''' </summary>
    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)

        Try
            Me.Cursor = Cursors.Wait
            ' If no refresh ever set the DataContext, this cast yields nothing, and the resulting
            ' exception is shown in the message box.
            Dim dt As DataTable = myList.DataContext
            Dim myText As String = ""
            For i = 0 To dt.Columns.Count - 1
                If i = 0 Then
                    myText = dt.Columns.Item(0).ColumnName
                Else
                    myText = myText & vbTab & dt.Columns.Item(i).ColumnName
                End If
            Next

            For i = 0 To dt.Rows.Count - 1
                For j = 0 To dt.Columns.Count - 1
                    If j = 0 Then
                        myText = myText & vbNewLine & dt.Rows(i).Item(j)
                    Else
                        myText = myText & vbTab & dt.Rows(i).Item(j)
                    End If
                Next

            Next
            Windows.Clipboard.Clear()
            Windows.Clipboard.SetText(myText)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Finally restores the cursor after both success and error.
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)

        Try

            Dim myWindow As New win_PoinDataSum_EditData

            myWindow.WellID = WellID
            Dim MainWin As MainWindow = Application.Current.MainWindow
            Dim s_Source As c_SourceData = MainWin.wndFunctionsTree.Content
            Dim myData As c_SourceData_PointSumData_List = s_Source.ex_PointSumData.Content
            Dim UI_List As ListView = myData.myList
            ' The set comes from the first selected row of the main window's point-sum list, not
            ' from PointDataSetID. An empty selection throws and is reported.
            Dim myPoint As myDataClass.PointSumData = UI_List.SelectedItems(0)
            myWindow.PoindDataSetID = myPoint.ID
            myWindow.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub c_View_PointSumData_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        ' Any exception from the refresh is not caught here.
        Refresh_Click()
    End Sub
End Class
