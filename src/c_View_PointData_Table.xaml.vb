' Shows one point-data set as a depth/value table and a line chart, and lets the user copy the
' table to the clipboard or open an editor for a set. The Loaded handler and Refresh_Click do the
' same work: they filter the application-wide PointData_Items collection by PointDataSetID and
' bind the result to both controls. Copy_Click reads back whatever the list currently holds.
' Edit_Data_Click takes its set from the main window's selection, not from this view's fields.
Imports System.Resources
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Partial Public Class c_View_PointData_Table


    Public WellID As String
    ''' <summary>
    ''' Group key for filtering, read on load and on each refresh, so it must be assigned before the
    ''' control is loaded.
    ''' </summary>
    Public PointDataSetID As String


    ''' <summary>
    ''' Rebuilds the filtered list from the shared collection so that edits made elsewhere show up.
    ''' It repeats the Loaded handler step for step.
    ''' </summary>
    Private Sub Refresh_Click(sender As Object, e As RoutedEventArgs)


        Try

            ' Only items whose GroupID equals PointDataSetID are kept. With no match, both
            ' controls get an empty list.
            Dim myPointData_Items As New List(Of myDataClass.PointData_Item)
            For i = 0 To My.Application.PointData_Items.Count - 1
                If My.Application.PointData_Items.Item(i).GroupID = PointDataSetID Then
                    myPointData_Items.Add(My.Application.PointData_Items.Item(i))
                End If
            Next

            ' The table and the chart are fed the same list object, so both show the same points
            ' in the same order.
            myList.ItemsSource = myPointData_Items


            myLineSeries.ItemsSource = myPointData_Items

            Dim MyColors As New myDataClass.SeriesColors
            Dim MyColor As Color
            MyColor = MyColors.Item(0)
            ' The first palette color is used with its alpha forced to 255, so the line is opaque
            ' whatever the palette's alpha is.
            myLineSeries.Color = Color.FromArgb(255, MyColor.R, MyColor.G, MyColor.B)


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub

    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)

        Try
            Me.Cursor = Cursors.Wait
            Dim myText As String
            ' The output is tab-separated text with one header row and one line per item. For
            ' example, a point at depth 12.5 with value 3 adds a line of 12.5, a tab, then 3,
            ' which pastes into two spreadsheet columns.
            myText = "Depth (m)"
            myText = myText & vbTab & "Value"
            For i = 0 To myList.Items.Count - 1
                ' Reads the list's current items, so it copies what the table shows rather than
                ' the shared collection.
                Dim myPoint As myDataClass.PointData_Item = myList.Items(i)
                myText = myText & vbNewLine & myPoint.Depth
                myText = myText & vbTab & myPoint.Value
            Next
            Windows.Clipboard.Clear()
            Windows.Clipboard.SetText(myText)
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' The cursor is restored here as well because an exception skips the reset at the end
            ' of the Try block.
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub

    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)

        Try

            Dim myWindow As New win_PointData_EditData

            myWindow.WellID = WellID
            Dim MainWin As MainWindow = Application.Current.MainWindow
            Dim s_Source As c_SourceData = MainWin.wndFunctionsTree.Content
            Dim myData As c_SourceData_PoinData_List = s_Source.ex_PointData.Content
            Dim UI_List As ListView = myData.myList
            ' The set ID comes from the first row selected in the main window's point-data list,
            ' not from PointDataSetID. With nothing selected, SelectedItems(0) throws and the
            ' message box reports it.
            Dim myPoint As myDataClass.PointData_Group = UI_List.SelectedItems(0)
            myWindow.PoindDataSetID = myPoint.ID
            myWindow.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub c_View_PointData_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded

        Try

            Dim myPointData_Items As New List(Of myDataClass.PointData_Item)
            For i = 0 To My.Application.PointData_Items.Count - 1
                If My.Application.PointData_Items.Item(i).GroupID = PointDataSetID Then
                    myPointData_Items.Add(My.Application.PointData_Items.Item(i))
                End If
            Next

            myList.ItemsSource = myPointData_Items

            myLineSeries.ItemsSource = myPointData_Items

            Dim MyColors As New myDataClass.SeriesColors
            Dim MyColor As Color
            MyColor = MyColors.Item(0)
            myLineSeries.Color = Color.FromArgb(255, MyColor.R, MyColor.G, MyColor.B)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
