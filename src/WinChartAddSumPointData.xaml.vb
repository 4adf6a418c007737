' A dialog for choosing a well, then one of that well's summed point data sets, and setting
' display options and a color for each data column of that set. Loading fills the well combo from
' My.Application.WellsList and selects the first well. NacitajPolozky then lists the
' PointSumData_List entries whose WellID matches that well. Picking an entry rebuilds
' PaletteColors, and clicking a palette row lets the user edit that row's color.
Imports System.Windows
Imports IntegerUpDown = Microsoft.Windows.Controls.IntegerUpDown
Public Class WinChartAddSumPointData

    ''' <summary>
    ''' Escape and Button1 close the window with this still False; only Button2 sets it True before
    ''' closing.
    ''' </summary>
    Public IsApply As Boolean = False


    ''' <summary>
    ''' Holds one entry for each column of the selected data set's table except column 0.
    ''' cb_WellItem_SelectionChanged rebuilds it, and Grid_MouseUp edits it in place.
    ''' </summary>
    Public PaletteColors As New List(Of myColors)

    ''' <summary>
    ''' Wraps a Color in a settable property, so a palette entry can be changed in place and then
    ''' rebound.
    ''' </summary>
    Public Class myColors
        Private m_CLR As System.Windows.Media.Color
        Public Property Clr As System.Windows.Media.Color
            Get
                Return Me.m_CLR
            End Get
            Set(value As System.Windows.Media.Color)
                Me.m_CLR = value
            End Set
        End Property
        Public Sub New(Color As System.Windows.Media.Color)
            Me.m_CLR = Color
        End Sub
    End Class

    Private Sub WinChartAddSumPointData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub

    Private Sub WinChartAddSumPointData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Dim myData As New List(Of myDataClass.KeyValueString)
            For I = 0 To My.Application.WellsList.Count - 1
                myData.Add(New myDataClass.KeyValueString(My.Application.WellsList.Item(I).ID, My.Application.WellsList.Item(I).Name))
            Next

            cb_DisplayMode.SelectedIndex = 0
            cb_Well.ItemsSource = myData
            ' With no wells, NacitajPolozky is not called, because it would read the ID of a null
            ' selection.
            If myData.Count > 0 Then
                cb_Well.SelectedIndex = 0
                NacitajPolozky()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub NacitajPolozky()
        Try
            ' Needs a selected well. If none is selected, reading mySelectedWell.ID throws and the
            ' catch shows the message.
            Dim mySelectedWell As myDataClass.KeyValueString = cb_Well.SelectedItem

            Dim myData As New List(Of myDataClass.KeyValueString)
            For I = 0 To My.Application.PointSumData_List.Count - 1
                If My.Application.PointSumData_List.Item(I).WellID = mySelectedWell.ID Then
                    myData.Add(New myDataClass.KeyValueString(My.Application.PointSumData_List.Item(I).ID, My.Application.PointSumData_List.Item(I).Name))
                End If
            Next

            cb_WellItem.ItemsSource = Nothing
            cb_WellItem.ItemsSource = myData
            If myData.Count > 0 Then
                cb_WellItem.SelectedIndex = 0
                cb_WellItem_SelectionChanged()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.IsApply = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Index 0 enables only the point size and type controls. Any other index enables only the line
    ''' smoothing, thickness and type controls.
    ''' </summary>
    Private Sub cb_DisplayMode_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs)
        Try
            If cb_DisplayMode.SelectedIndex = 0 Then
                cb_IsLineSmooth.IsEnabled = False
                cb_LineThickness.IsEnabled = False
                cb_LineType.IsEnabled = False
                cb_PointsSize.IsEnabled = True
                cb_PointType.IsEnabled = True
            Else
                cb_IsLineSmooth.IsEnabled = True
                cb_LineThickness.IsEnabled = True
                cb_LineType.IsEnabled = True
                cb_PointsSize.IsEnabled = False
                cb_PointType.IsEnabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Grid_MouseUp(sender As Object, e As Windows.Input.MouseButtonEventArgs)
        Try
            ' Needs a selected palette row. With none, reading mySelector.Clr throws and the catch
            ' reports it.
            Dim mySelector As myColors = myList.SelectedItem

            Dim W As New WinColor
            W.myColorCanvas.SelectedColor = mySelector.Clr
            W.ShowDialog()

            If W.IsApply = True Then
                ' Sets the color on the same myColors object, so PaletteColors keeps the new value
                ' at the same position.
                mySelector.Clr = W.myColorCanvas.SelectedColor
                ' A List(Of T) raises no change notifications, so the source is cleared and
                ' reassigned to make the list redraw.
                myList.ItemsSource = Nothing
                myList.ItemsSource = PaletteColors
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub cb_WellItem_SelectionChanged()
        Try
            ' Gives the default colors by index: palette entry J takes mySC.Item(J).
            Dim mySC As New myDataClass.SeriesColors

            ' The palette is cleared before the null check, so it ends empty when no data set is
            ' selected.
            PaletteColors.Clear()
            Dim mySelectedPoint As myDataClass.KeyValueString = cb_WellItem.SelectedItem
            If IsNothing(mySelectedPoint) = True Then Exit Sub

            For I = 0 To My.Application.PointSumData_List.Count - 1
                If My.Application.PointSumData_List.Item(I).ID = mySelectedPoint.ID Then
                    ' Column 0 is skipped. For example, a table with 4 columns gives J = 1, 2, 3
                    ' and three palette entries.
                    For J = 1 To My.Application.PointSumData_List.Item(I).myDataTable.Columns.Count - 1
                        PaletteColors.Add(New myColors(mySC.Item(J)))
                    Next
                    myList.ItemsSource = Nothing
                    myList.ItemsSource = PaletteColors
                    ' Only the first entry whose ID matches builds the palette.
                    Exit For
                End If

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
