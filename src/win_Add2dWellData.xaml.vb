' A WPF dialog in which the user builds a list of well and data-set pairs. Picking a well fills
' the data-type combo with only the categories that have entries for that well in the
' application-wide lists. Picking a type fills the data-set combo. Button1 appends the current
' choice to SelItems and rebinds myList. Button4 empties the list, Button2 closes with IsApply
' set, and Button3 or Escape close without it, so the caller reads IsApply and SelItems after the
' window closes.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Imports WellPlotter.myDataClass

Partial Public Class win_Add2DWellData
    ''' <summary>
    ''' Stays False unless the window is closed through Button2, so the caller can tell an apply
    ''' from a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Accumulates one Well2DSet per Button1 click, with no duplicate check, and is the same list
    ''' instance bound to myList.
    ''' </summary>
    Public SelItems As New List(Of Well2DSet)
#Region "event"
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' Rebuilds the type list for the chosen well by scanning each global list only until its first
    ''' match, so the types always appear in the order Technical Scheme, Geological Scheme,
    ''' Numerical Data, Other Data.
    ''' </summary>
    Private Sub cb_Well_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_Well.SelectionChanged
        Try
            Dim selectWell As Well_Item = cb_Well.SelectedItem
            Dim selectWellID As String = selectWell.ID

            Dim allTypes As New List(Of String)

            For i = 0 To My.Application.TechnicalScheme_List.Count - 1
                If My.Application.TechnicalScheme_List(i).WellID = selectWellID Then
                    allTypes.Add("Technical Scheme")
                    Exit For
                End If
            Next

            For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                If My.Application.GeologicalSchemes_List(i).WellID = selectWellID Then
                    allTypes.Add("Geological Scheme")
                    Exit For
                End If
            Next

            For i = 0 To My.Application.PointData_List.Count - 1
                If My.Application.PointData_List(i).WellID = selectWellID Then
                    ' Four lists share the "Numerical Data" label and are scanned one after
                    ' another, so checking only the last added entry is enough to keep one copy;
                    ' for a well with point and range data, PointData adds it and RangeData sees
                    ' it last and exits.
                    If allTypes.Count > 0 AndAlso allTypes(allTypes.Count - 1) = "Numerical Data" Then Exit For
                    allTypes.Add("Numerical Data")
                    Exit For
                End If
            Next
            For i = 0 To My.Application.PointSumData_List.Count - 1
                If My.Application.PointSumData_List(i).WellID = selectWellID Then
                    If allTypes.Count > 0 AndAlso allTypes(allTypes.Count - 1) = "Numerical Data" Then Exit For
                    allTypes.Add("Numerical Data")
                    Exit For
                End If
            Next

            For i = 0 To My.Application.RangeData_List.Count - 1
                If My.Application.RangeData_List(i).WellID = selectWellID Then
                    If allTypes.Count > 0 AndAlso allTypes(allTypes.Count - 1) = "Numerical Data" Then Exit For
                    allTypes.Add("Numerical Data")
                    Exit For
                End If
            Next
            For i = 0 To My.Application.RangeSumData_List.Count - 1
                If My.Application.RangeSumData_List(i).WellID = selectWellID Then
                    If allTypes.Count > 0 AndAlso allTypes(allTypes.Count - 1) = "Numerical Data" Then Exit For
                    allTypes.Add("Numerical Data")
                    Exit For
                End If
            Next

            For i = 0 To My.Application.OtherData_List.Count - 1
                If My.Application.OtherData_List(i).WellID = selectWellID Then
                    allTypes.Add("Other Data")
                    Exit For
                End If
            Next


            ' Clearing before assigning resets the combo, and emptying cb_DataSet stops a set from
            ' the previously chosen well staying selectable.
            cb_DataType.ItemsSource = Nothing
            cb_DataType.ItemsSource = allTypes
            cb_DataSet.ItemsSource = Nothing


        Catch ex As Exception
            ' Any exception during the rebuild is shown to the user instead of leaving the
            ' handler.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills cb_DataSet with the groups of the chosen type that belong to the selected well; when
    ''' the type selection is cleared by a well change, SelectedItem is Nothing and nothing is done.
    ''' </summary>
    Private Sub cb_DataType_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_DataType.SelectionChanged
        Try
            Dim selectWell As Well_Item = cb_Well.SelectedItem
            Dim selectWellID As String = selectWell.ID

            If IsNothing(cb_DataType.SelectedItem) = False Then
                Dim selectType As String = cb_DataType.SelectedItem.ToString

                Select Case selectType
                    Case "Technical Scheme"
                        Dim afterjustwell As New List(Of TechnicalData_Group)
                        For i = 0 To My.Application.TechnicalScheme_List.Count - 1
                            If My.Application.TechnicalScheme_List(i).WellID = selectWellID Then
                                afterjustwell.Add(My.Application.TechnicalScheme_List(i))
                            End If
                        Next

                        cb_DataSet.ItemsSource = Nothing
                        cb_DataSet.ItemsSource = afterjustwell

                    Case "Geological Scheme"
                        Dim afterjustwell As New List(Of GeologicalScheme_Group)
                        For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                            If My.Application.GeologicalSchemes_List(i).WellID = selectWellID Then
                                afterjustwell.Add(My.Application.GeologicalSchemes_List(i))
                            End If
                        Next
                        cb_DataSet.ItemsSource = Nothing
                        cb_DataSet.ItemsSource = afterjustwell


                    ' Numerical data has no individual sets to choose, so the set combo is left
                    ' empty, and Button1 relies on that empty combo to recognise this case.
                    Case "Numerical Data"
                        cb_DataSet.ItemsSource = Nothing

                    Case "Other Data"
                        Dim afterjustwell As New List(Of OtherData_Group)
                        For i = 0 To My.Application.OtherData_List.Count - 1
                            If My.Application.OtherData_List(i).WellID = selectWellID Then
                                afterjustwell.Add(My.Application.OtherData_List(i))
                            End If
                        Next
                        cb_DataSet.ItemsSource = Nothing
                        cb_DataSet.ItemsSource = afterjustwell

                End Select

                ' Preselects the first set, so Button1 can add straight away without a further
                ' click.
                If cb_DataSet.Items.Count > 0 Then cb_DataSet.SelectedIndex = 0

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the current well, type and set selection into a Well2DSet and appends it to SelItems.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            Dim selectWell As Well_Item = cb_Well.SelectedItem
            Dim selectWellID As String = selectWell.ID

            Dim myWell2Dset As Well2DSet
                Dim myType As String
                Dim myGIS_ID As String
                Dim myName As String

            ' With a set selected, the ID and name come from the group object matching the chosen
            ' type. Otherwise only "Numerical Data" is added, with Nothing for both, and any other
            ' type returns without adding.
            If cb_DataSet.Items.Count > 0 And cb_DataSet.SelectedIndex >= 0 Then
                Dim selectType As String = cb_DataType.SelectedItem.ToString
                    Select Case selectType
                        Case "Technical Scheme"
                            myType = "Technical Scheme"
                            Dim selectSet As TechnicalData_Group = cb_DataSet.SelectedItem
                            myGIS_ID = selectSet.ID
                            myName = selectSet.Name

                        Case "Geological Scheme"
                            myType = "Geological Scheme"
                            Dim selectSet As GeologicalScheme_Group = cb_DataSet.SelectedItem
                            myGIS_ID = selectSet.ID
                            myName = selectSet.Name

                        Case "Other Data"
                            myType = "Other Data"
                            Dim selectSet As OtherData_Group = cb_DataSet.SelectedItem
                            myGIS_ID = selectSet.ID
                            myName = selectSet.Name

                    End Select
            Else
                If cb_DataType.SelectedItem.ToString = "Numerical Data" Then

                    myType = "Numerical Data"
                    myGIS_ID = Nothing
                    myName = Nothing
                Else
                    Return
                End If
            End If


            ' The well's ID and name are stored alongside the type, so each entry stands alone
            ' once the combos change.
            myWell2Dset = New Well2DSet(selectWellID, selectWell.Name, myType, myGIS_ID, myName)
            SelItems.Add(myWell2Dset)

            ' SelItems is a plain List that raises no change events and is the instance already
            ' bound, so reassigning it alone would not refresh the view; setting Nothing first
            ' forces myList to re-read it.
            myList.ItemsSource = Nothing
            myList.ItemsSource = SelItems

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try

    End Sub
    ''' <summary>
    ''' Empties the accumulated selection and rebinds in the same Nothing-then-list way, so the view
    ''' shows the empty list.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        SelItems.Clear()
        myList.ItemsSource = Nothing
        myList.ItemsSource = SelItems
    End Sub


#End Region

#Region "other"
    ''' <summary>
    ''' Escape behaves like Button3: the window closes with IsApply left as it was.
    ''' </summary>
    Private Sub win_Add2DWellData_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

#End Region

End Class
