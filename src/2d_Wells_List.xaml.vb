' Lets the user attach a data set to a 2D well by double-clicking it, and can switch the
' visibility flag of every listed well. A double-click finds which kinds of data the application's
' global lists hold for the well's ID. It offers those kinds in a modal _2D_Wells_Item dialog. If
' the dialog is applied, it writes the chosen type, ID and name back onto the selected Well2DSet.
' The visibility handlers change the bound items in place and then rebind the list so the rows
' redraw.
Imports System.Windows
Imports System.Windows.Input

Public Class _2D_Wells_List

    ''' <summary>
    ''' Runs on any double-click on the list, even when no row is under the pointer, so it returns
    ''' quietly when nothing is selected.
    ''' </summary>
    Public Sub Image_MouseUp() Handles myList.MouseDoubleClick
        Try
            If Not IsNothing(myList.SelectedItem) Then
                Dim myItem = DirectCast(myList.SelectedItem, myDataClass.Well2DSet)
                If Not IsNothing(myItem) Then
                    Dim anItem = New _2D_Wells_Item
                    anItem.WellID = myItem.WellID
                    ' Collects, in a fixed order, the kinds of data available for this well; the
                    ' dialog's type combo shows exactly these entries.
                    Dim intList As New List(Of String)
                    ' Each scan stops at the first record with the same WellID, so a kind is added
                    ' once however many records match.
                    For i = 0 To My.Application.TechnicalScheme_List.Count - 1
                        If My.Application.TechnicalScheme_List(i).WellID = anItem.WellID Then
                            intList.Add("Technical Scheme")
                            Exit For
                        End If
                    Next
                    For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                        If My.Application.GeologicalSchemes_List(i).WellID = anItem.WellID Then
                            intList.Add("Geological Scheme")
                            Exit For
                        End If
                    Next
                    For i = 0 To My.Application.PointData_List.Count - 1
                        If My.Application.PointData_List(i).WellID = anItem.WellID Then
                            ' The four numerical lists share one label and are scanned one after
                            ' another, so checking only the last entry keeps "Numerical Data" from
                            ' appearing twice. For a well found in both PointData_List and
                            ' RangeData_List, the first scan adds the label, and the later scan
                            ' sees it as the last entry and stops.
                            If intList.Count > 0 AndAlso intList(intList.Count - 1) = "Numerical Data" Then
                                Exit For
                            End If
                            intList.Add("Numerical Data")
                            Exit For
                        End If
                    Next
                    For i = 0 To My.Application.PointSumData_List.Count - 1
                        If My.Application.PointSumData_List(i).WellID = anItem.WellID Then
                            If intList.Count > 0 AndAlso intList(intList.Count - 1) = "Numerical Data" Then
                                Exit For
                            End If
                            intList.Add("Numerical Data")
                            Exit For
                        End If
                    Next
                    For i = 0 To My.Application.RangeData_List.Count - 1
                        If My.Application.RangeData_List(i).WellID = anItem.WellID Then
                            If intList.Count > 0 AndAlso intList(intList.Count - 1) = "Numerical Data" Then
                                Exit For
                            End If
                            intList.Add("Numerical Data")
                            Exit For
                        End If
                    Next
                    For i = 0 To My.Application.RangeSumData_List.Count - 1
                        If My.Application.RangeSumData_List(i).WellID = anItem.WellID Then
                            If intList.Count > 0 AndAlso intList(intList.Count - 1) = "Numerical Data" Then
                                Exit For
                            End If
                            intList.Add("Numerical Data")
                            Exit For
                        End If
                    Next
                    For i = 0 To My.Application.OtherData_List.Count - 1
                        If My.Application.OtherData_List(i).WellID = anItem.WellID Then
                            intList.Add("Other Data")
                            Exit For
                        End If
                    Next

                    ' Clearing each source first drops any earlier binding; only the type list is
                    ' filled here, and the data set combo starts empty.
                    anItem.cb_DataType.ItemsSource = Nothing
                    anItem.cb_DataType.ItemsSource = intList
                    anItem.cb_DataSet.ItemsSource = Nothing
                    ' Blocks until the dialog closes; only an applied dialog changes the well.
                    anItem.ShowDialog()
                    If anItem.IsApply Then
                        Dim vData As String
                        Dim vID As String
                        Dim vName As String

                        ' A picked data set takes priority, and the chosen kind decides which
                        ' group type its item is cast to.
                        If anItem.cb_DataSet.Items.Count > 0 And anItem.cb_DataSet.SelectedIndex >= 0 Then
                            Select Case anItem.cb_DataType.SelectedItem.ToString
                                Case "Technical Scheme"
                                    vData = "Technical Scheme"
                                    Dim tempData = DirectCast(anItem.cb_DataSet.SelectedItem, myDataClass.TechnicalData_Group)
                                    vID = tempData.ID
                                    vName = tempData.Name
                                Case "Geological Scheme"
                                    vData = "Geological Scheme"
                                    Dim tempData = DirectCast(anItem.cb_DataSet.SelectedItem, myDataClass.GeologicalScheme_Group)
                                    vID = tempData.ID
                                    vName = tempData.Name
                                Case "Other Data"
                                    vData = "Other Data"
                                    Dim tempData = DirectCast(anItem.cb_DataSet.SelectedItem, myDataClass.OtherData_Group)
                                    vID = tempData.ID
                                    vName = tempData.Name
                            End Select
                        Else
                            ' With no data set picked, only "Numerical Data" is accepted, and it
                            ' is stored with no ID or name.
                            If Not IsNothing(anItem.cb_DataType.SelectedItem) AndAlso anItem.cb_DataType.SelectedItem.ToString = "Numerical Data" Then
                                vData = "Numerical Data"
                                vID = Nothing
                                vName = Nothing
                            Else
                                ' Any other kind with no data set selected leaves the well
                                ' unchanged.
                                Exit Sub
                            End If
                        End If

                        ' Writes onto the Well2DSet taken from the list's selection, so the change
                        ' lands on the bound item itself.
                        myItem.DataType = vData
                        myItem.DataItemID = vID
                        myItem.DataItemName = vName
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure in the lookups or casts is shown to the user instead of being raised.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets IsVisible to False on every well bound to the list; the Checked handler below does the
    ''' same with True.
    ''' </summary>
    Private Sub chck_Visibility_Unchecked(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim myList As New List(Of myDataClass.Well2DSet)
            ' The ItemsSource must be a List(Of Well2DSet); if the list has no source, reading
            ' Count fails and the error is shown in a message box.
            myList = Me.myList.ItemsSource
            For i = 0 To myList.Count - 1
                myList(i).IsVisible = False
            Next
            ' Setting the source to Nothing and back makes the list rebuild its rows so the
            ' changed flags show.
            Me.myList.ItemsSource = Nothing
            Me.myList.ItemsSource = myList
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub chck_Visibility_Checked(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim myList As New List(Of myDataClass.Well2DSet)
            myList = Me.myList.ItemsSource
            For i = 0 To myList.Count - 1
                myList(i).IsVisible = True
            Next
            Me.myList.ItemsSource = Nothing
            Me.myList.ItemsSource = myList
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the window, as the close button does.
    ''' </summary>
    Private Sub _2D_Wells_List_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
