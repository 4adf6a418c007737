' Shows the tectonic records of one data item twice, as a list and as a tectonogram plot, with
' copy and edit actions. The owner sets ItemID before loading. The Loaded handler and the refresh
' button both filter the application-wide TectonicData_Item collection by that ItemID, bind the
' result to the list, and push the same records into the plot's DataList before replotting.
' Resizing the list replots the diagram, and the edit button opens an editor for the group
' selected in the main window's other-data list.
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class c_View_OtherData_Tectonic_Table
    '#################################################################
    '#####-----                FIELDS                      -----#####
    '#################################################################
    Public WellID As String
    Public ItemID As String
    '#################################################################
    '#####-----                METHODS                     -----#####
    '#################################################################
    Private Sub c_View_OtherData_Tectonic_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' The local myList shadows the list control of the same name, so the control is
            ' reached only through Me.myList.
            Dim myList As List(Of myDataClass.TectonicData)
            myList = New List(Of myDataClass.TectonicData)
            For i As Integer = 0 To My.Application.TectonicData_Item.Count - 1
                If My.Application.TectonicData_Item(i).ItemID = ItemID Then
                    myList.Add(My.Application.TectonicData_Item(i))
                End If
            Next
            Me.myList.ItemsSource = myList
            ' Clearing DataList before AddRange keeps repeated loads from stacking earlier records
            ' in the plot, and the plot is drawn only once the data is in place.
            Me.myTectonogram.DataList.Clear()
            Me.myTectonogram.DataList.AddRange(myList)
            Me.myTectonogram.PlotTectonogram()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)
        Try
            Me.Cursor = Cursors.Wait 'set cursor: the start of long running process
            '------------------------------------------------------------------------------------------------
            Dim temp As String
            ' Header row for the tab-separated export. Each list row then adds a line of depth,
            ' angle and magnitude, for example 850, 30 and 2.5 separated by tabs.
            temp = "Depth (m)"
            temp += vbTab + "Angle"
            temp += vbTab + "Magnitude"

            For i As Integer = 0 To Me.myList.Items.Count - 1
                Dim macro As myDataClass.TectonicData
                macro = Me.myList.Items(i)
                temp += vbNewLine & macro.Depth
                temp += vbTab & macro.Angle
                temp += vbTab & macro.Magnitude
            Next

            Clipboard.Clear()
            Clipboard.SetText(temp)
            '------------------------------------------------------------------------------------------------
            Me.Cursor = Cursors.Arrow 'set cursor: the end of long running process
        Catch ex As Exception
            ' With no Finally block, the cursor is reset separately on the success path and here
            ' in the catch.
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim wnd As New win_OtherData_Tectonic_EditData
            wnd.WellID = Me.WellID

            Dim myMain As MainWindow
            myMain = Application.Current.MainWindow
            Dim mySource As c_SourceData
            mySource = myMain.wndFunctionsTree.Content

            Dim OD_list As c_SourceData_OtherData_List
            OD_list = mySource.ex_OtherData.Content
            Dim OT_list As ListView
            OT_list = OD_list.myList
            Dim item As myDataClass.OtherData_Group
            ' Uses the main window's first selected group, not this view's ItemID. An empty
            ' selection throws, and the catch reports it.
            item = OT_list.SelectedItems.Item(0)

            wnd.ItemID = item.ID

            wnd.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the Loaded logic, so records added to or removed from the shared collection since
    ''' loading reach both the list and the plot.
    ''' </summary>
    Private Sub Refresh_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myList As List(Of myDataClass.TectonicData)
            myList = New List(Of myDataClass.TectonicData)
            For i As Integer = 0 To My.Application.TectonicData_Item.Count - 1
                If My.Application.TectonicData_Item(i).ItemID = ItemID Then
                    myList.Add(My.Application.TectonicData_Item(i))
                End If
            Next
            Me.myList.ItemsSource = myList
            Me.myTectonogram.DataList.Clear()
            Me.myTectonogram.DataList.AddRange(myList)
            Me.myTectonogram.PlotTectonogram()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub spl_Right_MouseUp(sender As Object, e As MouseButtonEventArgs)
    End Sub

    Private Sub myList_SizeChanged(sender As Object, e As SizeChangedEventArgs)
        ' Replots from the DataList already held by the plot whenever the list changes size,
        ' without filtering the records again.
        Me.myTectonogram.PlotTectonogram()
    End Sub


End Class
