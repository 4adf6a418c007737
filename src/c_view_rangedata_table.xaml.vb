' Shows the range-data items of one group both as a list and as a depth plot, with each item drawn
' as its own filled band. The user can copy the listed items to the clipboard or open an editing
' window. On load, Refresh_Click fills the list and the plot from the application-wide
' RangeData_Items. Copy_Click later reads back whatever the list holds. PointDataSetID must be set
' before the control loads, because the refresh filters on it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Public Class c_View_RangeData_Table
    Public WellID As String
    Public PointDataSetID As String

    ''' <summary>
    ''' Builds tab-separated text: a header row, then each item on a line that starts with CRLF, so
    ''' the text has no trailing line break. The cursor is restored in Finally even when the
    ''' clipboard call fails.
    ''' </summary>
    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)
        Try
            Me.Cursor = Cursors.Wait
            Dim myString As String = ""

            Dim myString_Header As String = "From (m)"
            myString_Header &= vbTab & "To (m)"
            myString_Header &= vbTab & "Value"
            myString = myString_Header
            For i = 0 To myList.Items.Count - 1
                Dim myItem As myDataClass.RangeData_Item = myList.Items(i)
                myString &= vbCrLf & myItem.Depth1
                myString &= vbTab & myItem.Depth2
                myString &= vbTab & myItem.Value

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
    ''' The data-set ID handed to the editor comes from the first selected entry of the range list
    ''' in the main window's navigation tree, not from this control's PointDataSetID. If nothing is
    ''' selected there, SelectedItems(0) throws and the message box reports it.
    ''' </summary>
    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myWindow As New win_RangeData_EditData

            myWindow.WellID = WellID

            Dim myMainWindow As MainWindow = Application.Current.MainWindow
            Dim myNavi As c_SourceData = myMainWindow.wndFunctionsTree.Content
            Dim myDataGrid As c_SourceData_Range_List = myNavi.ex_RangeData.Content
            Dim myList As ListView = myDataGrid.myList
            Dim myDataSet As myDataClass.RangeData_Group = myList.SelectedItems(0)
            myWindow.PoindDataSetID = myDataSet.ID
            myWindow.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Refresh_Click()
        Try
            ' Keeps only the items whose GroupID equals PointDataSetID. This one list feeds both
            ' the ListView and the plot, so they always show the same items.
            Dim myDataList As New List(Of myDataClass.RangeData_Item)
            For i = 0 To My.Application.RangeData_Items.Count - 1
                If My.Application.RangeData_Items(i).GroupID = PointDataSetID Then
                    myDataList.Add(My.Application.RangeData_Items(i))
                End If
            Next

            myList.ItemsSource = myDataList

            myPlot.Series.Clear()

            Dim SeriesColorsList As New myDataClass.SeriesColors

            ' Every band uses the first series colour, so all items share one hue.
            Dim mySeriesColor As Color = SeriesColorsList(0)

            For i = 0 To myDataList.Count - 1
                Dim myFromDepth As Decimal = 0
                Dim myToDepth As Decimal = 0
                Dim myPropertyValue As Decimal = 0

                Dim myAreaSeries_Copy As New OxyPlot.Wpf.AreaSeries
                ' Alpha 160 makes the fill partly transparent so that overlapping bands show
                ' through, while the outline is drawn fully opaque with alpha 255.
                myAreaSeries_Copy.Fill = Color.FromArgb(160, mySeriesColor.R, mySeriesColor.G, mySeriesColor.B)
                myAreaSeries_Copy.StrokeThickness = 1
                myAreaSeries_Copy.Color = Color.FromArgb(255, mySeriesColor.R, mySeriesColor.G, mySeriesColor.B)

                Dim mtAreaSeriesPoints_List As New List(Of myDataClass.AreaSeriesPoints)


                ' The two points at Depth1 and Depth2 each pair 0 with the item's Value, so the
                ' band fills from zero to the value across the item's depth interval. For example,
                ' an item from 100 to 120 m with value 5 spans 0 to 5 between those two depths.
                mtAreaSeriesPoints_List.Add(New myDataClass.AreaSeriesPoints(0, myDataList(i).Depth1, myDataList(i).Value, myDataList(i).Depth1))

                mtAreaSeriesPoints_List.Add(New myDataClass.AreaSeriesPoints(0, myDataList(i).Depth2, myDataList(i).Value, myDataList(i).Depth2))

                myAreaSeries_Copy.ItemsSource = mtAreaSeriesPoints_List
                myAreaSeries_Copy.DataFieldX = "X"
                myAreaSeries_Copy.DataFieldX2 = "X2"
                myAreaSeries_Copy.DataFieldY = "Y"
                myAreaSeries_Copy.DataFieldY2 = "Y2"
                myPlot.Series.Add(myAreaSeries_Copy)


            Next


            myPlot.RefreshPlot(True)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub

    Private Sub c_View_RangeData_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Refresh_Click()
    End Sub

End Class
