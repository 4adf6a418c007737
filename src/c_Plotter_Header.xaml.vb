' Code-behind for a header panel that holds both a rich text box and a grid, and lets the user
' switch which one is visible. The grid can be reshaped through a dialog, resized by content or
' evenly, shown with or without gridlines, and filled with text, label, map and image controls.
' Every handler acts directly on the shared myRichTextBox and myGrid elements, so the order of
' calls only matters through the grid's current definitions.
Imports System.Windows
Imports System.Windows.Controls
Imports GMap.NET

Public Class c_Plotter_Header

    Private Sub Mode_RitchTextBox_Click(sender As Object, e As RoutedEventArgs)
        myRichTextBox.Visibility = Windows.Visibility.Visible
        myGrid.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub Mode_GridLayout_Click(sender As Object, e As RoutedEventArgs)
        myRichTextBox.Visibility = Windows.Visibility.Collapsed
        myGrid.Visibility = Windows.Visibility.Visible
    End Sub

    Private Sub SetHeight_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim _tmp As String
            Dim _tmpDecimal As Decimal = ActualHeight

            ' The prompt is prefilled with the current rendered height, and an empty reply, which
            ' is also what Cancel returns, leaves the height unchanged.
            _tmp = InputBox("Type the height value.", "Height", ActualHeight)

            If (_tmp <> "") Then

                ' If parsing fails, TryParse sets the value to 0, so the check below skips it; for
                ' example, "abc" leaves the height as it was, while "120" sets it to 120.
                Decimal.TryParse(_tmp, _tmpDecimal)

                If (_tmpDecimal > 0) Then
                    Height = _tmpDecimal
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub GridLines_Show_Click(sender As Object, e As RoutedEventArgs)
        myGrid.ShowGridLines = True
    End Sub

    Private Sub GridLines_Hide_Click(sender As Object, e As RoutedEventArgs)
        myGrid.ShowGridLines = False
    End Sub

    Private Sub DefineGrid_Click(sender As Object, e As RoutedEventArgs)

        Try
            Dim wn_define As New Win_Header_DefineGrid
            ' The combo index is the count minus one, so three columns select index 2; an empty
            ' grid gives -1, which clears the selection.
            wn_define.cb_ColumnsCount.SelectedIndex = myGrid.ColumnDefinitions.Count - 1
            wn_define.cb_RowsCount.SelectedIndex = myGrid.RowDefinitions.Count - 1
            wn_define.ShowDialog()

            ' The grid is rebuilt only when the dialog reports that it was applied; closing it any
            ' other way keeps the current layout.
            If wn_define.IsApply Then
                myGrid.ColumnDefinitions.Clear()
                myGrid.RowDefinitions.Clear()

                ' Looping from 0 to the index adds index plus one definitions, so index 2 gives
                ' three columns. New definitions take WPF's default star size, so any earlier Auto
                ' sizing is lost.
                For i As Integer = 0 To wn_define.cb_ColumnsCount.SelectedIndex
                    Dim _ColumnDefinition As New ColumnDefinition()
                    myGrid.ColumnDefinitions.Add(_ColumnDefinition)
                Next

                For i As Integer = 0 To wn_define.cb_RowsCount.SelectedIndex
                    Dim _RowDefinition As New RowDefinition()
                    myGrid.RowDefinitions.Add(_RowDefinition)
                Next

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub CellsSize_ByContent_Click(sender As Object, e As RoutedEventArgs)
        Try

            For i As Integer = 0 To myGrid.ColumnDefinitions.Count - 1
                ' Auto makes each column and row fit its largest child.
                myGrid.ColumnDefinitions(i).Width = GridLength.Auto
            Next

            For i As Integer = 0 To myGrid.RowDefinitions.Count - 1
                myGrid.RowDefinitions(i).Height = GridLength.Auto
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub CellsSize_Uniform_Click(sender As Object, e As RoutedEventArgs)
        Try

            For i As Integer = 0 To myGrid.ColumnDefinitions.Count - 1
                ' Giving every definition one star shares the available space equally.
                myGrid.ColumnDefinitions(i).Width = New GridLength(1, GridUnitType.Star)
            Next

            For i As Integer = 0 To myGrid.RowDefinitions.Count - 1
                myGrid.RowDefinitions(i).Height = New GridLength(1, GridUnitType.Star)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

#Region "ToolBar Grid Items"
    Private Sub AddTextArea_Click(sender As Object, e As RoutedEventArgs)
        Dim _c_label As New ExtTextBox()
        ' No row or column is set, so WPF places the new child in the first cell.
        myGrid.Children.Add(_c_label)
    End Sub

    Private Sub AddLabel_Click(sender As Object, e As RoutedEventArgs)
        Dim _c_label As New ExtLabel()
        myGrid.Children.Add(_c_label)
    End Sub

    Private Sub AddMap_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim _c_map As New ExtMap()

            _c_map.myMap.MapProvider = GMap.NET.MapProviders.OpenStreetMapProvider.Instance
            ' This mode is set on the shared GMaps instance, so it applies to the whole
            ' application and not only to this map.
            GMap.NET.GMaps.Instance.Mode = GMap.NET.AccessMode.ServerAndCache
            _c_map.myMap.ShowCenter = False
            _c_map.myMap.Position = New PointLatLng(54.6961334816182, 25.2985095977783)
            _c_map.myMap.Zoom = 9

            myGrid.Children.Add(_c_map)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AddImage_Click(sender As Object, e As RoutedEventArgs)
        Dim _c_label As New ExtImage()
        myGrid.Children.Add(_c_label)
    End Sub
#End Region

End Class
