' Lets the user choose a well and one of its point-sum data sets, then adjust a colour for each
' data column before confirming. On load the well list is filled, and if it has a first well,
' NacitajPolozky lists that well's sets from PointSumData_List and calls
' cb_WellItem_SelectionChanged to rebuild PaletteColors. A click on the palette grid edits the
' selected colour through WinColor. IsApply becomes True only through Button2.
Imports System.Windows
Imports System.Windows.Media

Public Class WinChartAddSumAreaData
    ''' <summary>
    ''' Left False by Escape, Button1 or closing the window directly. Only Button2 sets it.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds one colour per data column of the chosen set. Grid_MouseUp edits the entries in place.
    ''' </summary>
    Public PaletteColors As New List(Of myColors)

    ''' <summary>
    ''' A class, not the Color structure itself, so an edit through the selected item changes the
    ''' object stored in PaletteColors.
    ''' </summary>
    Class myColors
        Private m_CLR As Color
        Public Property Clr As Color
            Get
                Return m_CLR
            End Get
            Set(value As Color)
                m_CLR = value
            End Set
        End Property

        Sub New(ByVal Color As Color)
            m_CLR = Color
        End Sub

    End Class

    Private Sub WinChartAddSumAreaData_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Close()
    End Sub

    Private Sub WinChartAddSumAreaData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            '@Stanica
            Dim TmpStanica As New List(Of myDataClass.KeyValueString)
            ' With a start of 0, every well in WellsList is listed by ID and Name.
            Dim Initializer As Integer = 0
            'Item 0
            For i As Integer = Initializer To My.Application.WellsList.Count - 1
                TmpStanica.Add(New myDataClass.KeyValueString(My.Application.WellsList.Item(i).ID, My.Application.WellsList(i).Name))
            Next
            cb_Well.ItemsSource = TmpStanica
            ' An empty well list skips NacitajPolozky, which needs a selected well, so the palette
            ' stays empty.
            If TmpStanica.Count > 0 Then
                cb_Well.SelectedIndex = 0
                NacitajPolozky()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Sub New()
        InitializeComponent()
    End Sub

    Sub NacitajPolozky()
        Try
            ' Each set in PointSumData_List is kept when its WellID equals this selected ID.
            Dim XXX As myDataClass.KeyValueString = cb_Well.SelectedItem
            Dim TmpStanicaItem As New List(Of myDataClass.KeyValueString)
            For i As Integer = 0 To My.Application.PointSumData_List.Count - 1
                If My.Application.PointSumData_List.Item(i).WellID = XXX.ID Then TmpStanicaItem.Add(New myDataClass.KeyValueString(My.Application.PointSumData_List.Item(i).ID, My.Application.PointSumData_List.Item(i).Name))
            Next
            ' Setting ItemsSource to Nothing before the new list forces the combo box to rebind.
            cb_WellItem.ItemsSource = Nothing
            cb_WellItem.ItemsSource = TmpStanicaItem
            If TmpStanicaItem.Count > 0 Then
                cb_WellItem.SelectedIndex = 0
                ' Rebuilds the palette right away for the first data set, instead of waiting for a
                ' later selection.
                cb_WellItem_SelectionChanged()
            Else
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Close()
    End Sub

    Private Sub Grid_MouseUp(sender As Object, e As Input.MouseButtonEventArgs)
        Try
            ' Opens the colour dialog preset to the selected entry's colour.
            Dim TmpColor As myColors = myList.SelectedItem
            Dim W As New WinColor
            W.myColorCanvas.SelectedColor = TmpColor.Clr
            W.ShowDialog()
            ' Nothing changes unless the dialog was applied. The rebind then refreshes the list,
            ' since a List raises no change notifications.
            If W.IsApply = True Then
                TmpColor.Clr = W.myColorCanvas.SelectedColor
                myList.ItemsSource = Nothing
                myList.ItemsSource = PaletteColors
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs from NacitajPolozky and whenever another data set is picked, so the palette has one
    ''' colour for each data column of the chosen set.
    ''' </summary>
    Private Sub cb_WellItem_SelectionChanged()
        Try
            Dim ColorsForSeries As New myDataClass.SeriesColors
            ' Emptied first, so colours edited for the earlier set are discarded.
            PaletteColors.Clear()
            Dim tmpWell As myDataClass.KeyValueString = cb_WellItem.SelectedItem
            If Not IsNothing(tmpWell) Then
                For iCol As Integer = 0 To My.Application.PointSumData_List.Count - 1
                    If My.Application.PointSumData_List.Item(iCol).ID = tmpWell.ID Then
                        ' Starts at 1, so the first column gets no colour. A 5-column table gives
                        ' j = 1 to 4 and adds four colours.
                        For j As Integer = 1 To My.Application.PointSumData_List.Item(iCol).myDataTable.Columns.Count - 1
                            PaletteColors.Add(New myColors(ColorsForSeries.Item(j)))
                        Next
                        ' Rebinding the same list refreshes the display. Exit For ends the search
                        ' at the first matching ID.
                        myList.ItemsSource = Nothing
                        myList.ItemsSource = PaletteColors
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
