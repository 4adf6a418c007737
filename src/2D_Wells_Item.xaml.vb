' Lets the user pick a data type and then one dataset that belongs to a single well. Choosing a
' type in cb_DataType rebuilds cb_DataSet from the matching application-wide list. Only entries
' whose WellID equals this window's WellID are kept, and the first one is preselected. Button2
' sets IsApply before closing; Button3 and Escape close without setting it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class _2D_Wells_Item
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Well whose datasets are listed; assign it before cb_DataType changes, because each filter
    ''' compares against it.
    ''' </summary>
    Public WellID As String

    Private Sub cb_DataType_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_DataType.SelectionChanged
        Try
            If Not IsNothing(cb_DataType.SelectedItem) Then
                ' The selected item's ToString text picks the source list, so the items must
                ' render exactly as these case labels; any other text leaves cb_DataSet as it was.
                Select Case cb_DataType.SelectedItem.ToString
                    Case "Technical Scheme"
                        Dim Tech_ListDataSet As New List(Of myDataClass.TechnicalData_Group)
                        For i = 0 To My.Application.TechnicalScheme_List.Count - 1
                            If My.Application.TechnicalScheme_List(i).WellID = WellID Then
                                Tech_ListDataSet.Add(My.Application.TechnicalScheme_List(i))
                            End If
                        Next
                        cb_DataSet.ItemsSource = Nothing
                        cb_DataSet.ItemsSource = Tech_ListDataSet
                    Case "Geological Scheme"
                        Dim geol_ListDataSet As New List(Of myDataClass.GeologicalScheme_Group)
                        For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                            If My.Application.GeologicalSchemes_List(i).WellID = WellID Then
                                geol_ListDataSet.Add(My.Application.GeologicalSchemes_List(i))
                            End If
                        Next
                        cb_DataSet.ItemsSource = Nothing
                        cb_DataSet.ItemsSource = geol_ListDataSet

                    Case "Numerical Data"
                        ' Numerical Data has no per-well list here, so the dataset box is left
                        ' empty.
                        cb_DataSet.ItemsSource = Nothing

                    Case "Other Data"
                        Dim other_ListDataSet As New List(Of myDataClass.OtherData_Group)
                        For i = 0 To My.Application.OtherData_List.Count - 1
                            If My.Application.OtherData_List(i).WellID = WellID Then
                                other_ListDataSet.Add(My.Application.OtherData_List(i))
                            End If
                        Next
                        cb_DataSet.ItemsSource = Nothing
                        cb_DataSet.ItemsSource = other_ListDataSet

                End Select
                ' Preselects the first matching dataset; when the filtered list is empty, nothing
                ' gets selected.
                If cb_DataSet.Items.Count > 0 Then cb_DataSet.SelectedIndex = 0
            End If
        Catch ex As Exception
            ' A failure while filtering or binding is shown to the user instead of escaping the
            ' event handler.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

    Private Sub _2D_Wells_Item_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub

End Class
