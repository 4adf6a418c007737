' Lets the user pick a well and then one of that well's time series items. On load it fills
' cb_Well from My.Application.WellsList, selects the first well and calls NacitajPolozky, which
' lists the OtherData_List entries whose WellID matches and whose icon path is the time series
' icon. IsApply becomes True only through Button2, while Button1 and Escape close with it still
' False.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls.Primitives
Imports Microsoft.Windows.Controls

Public Class Win_Plotter_Add_TimeSeriesScheme
    ''' <summary>
    ''' Stays False unless Button2 closed the window.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Win_Plotter_Add_TimeSeriesScheme_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub Win_Plotter_Add_TimeSeriesScheme_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Dim Welly As New List(Of myDataClass.KeyValueString)
            For i As Integer = 0 To My.Application.WellsList.Count - 1
                Welly.Add(New myDataClass.KeyValueString(My.Application.WellsList(i).ID, My.Application.WellsList(i).Name))
            Next
            cb_Well.ItemsSource = Welly
            ' With an empty well list, no well is selected and the item list is never filled.
            If Welly.Count > 0 Then
                cb_Well.SelectedIndex = 0
                NacitajPolozky()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub NacitajPolozky()
        Try
            ' A missing selection leaves wel as Nothing, and wel.ID then throws inside the loop,
            ' which the Catch reports.
            Dim wel As myDataClass.KeyValueString = cb_Well.SelectedItem
            Dim Welly As New List(Of myDataClass.KeyValueString)
            For i As Integer = 0 To My.Application.OtherData_List.Count - 1
                ' The icon path is the only test for the time series kind, so items with any other
                ' icon are left out.
                If My.Application.OtherData_List(i).WellID = wel.ID And My.Application.OtherData_List(i).Image = "/WellPlotter;component/Images/DataPanel/TimeSeries_16.png" Then
                    Welly.Add(New myDataClass.KeyValueString(My.Application.OtherData_List(i).ID, My.Application.OtherData_List(i).Name))
                End If
            Next
            cb_WellItem.ItemsSource = Nothing
            ' Unlike the text dialog, no item is preselected here, so cb_WellItem starts with no
            ' selection even when it has entries.
            cb_WellItem.ItemsSource = Welly

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Set before Close, so the flag is already True when the window finishes closing.
        IsApply = True
        Me.Close()
    End Sub
End Class
