' Lists the image records that belong to one data item and lets the user refresh, copy or edit
' them. The owner sets ItemID before loading. The Loaded handler and the refresh button both
' rebuild the grid by scanning the application-wide ImageData_Item collection for records whose
' ItemID matches. Copy exports the rows currently in the grid, and the edit button opens an editor
' for the group selected in the main window's other-data list.
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class c_View_OtherData_Images_Table
    '#################################################################
    '#####-----                FIELDS                      -----#####
    '#################################################################
    Public WellID As String
    ''' <summary>
    ''' Filter key compared with each record's ItemID, so records with any other value are left out
    ''' of the grid.
    ''' </summary>
    Public ItemID As String
    '#################################################################
    '#####-----                METHODS                     -----#####
    '#################################################################
    Private Sub c_View_OtherData_Images_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' A new list is built on every load, so the grid gets a fresh source holding only the
            ' matching records.
            Dim myList As List(Of myDataClass.ImageData)
            myList = New List(Of myDataClass.ImageData)
            For i As Integer = 0 To My.Application.ImageData_Item.Count - 1
                If My.Application.ImageData_Item(i).ItemID = ItemID Then
                    myList.Add(My.Application.ImageData_Item(i))
                End If
            Next
            Me.myGrid.ItemsSource = myList
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same filter as the Loaded handler, so records added to or removed from the shared
    ''' collection since loading show up.
    ''' </summary>
    Private Sub Refresh_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myList As List(Of myDataClass.ImageData)
            myList = New List(Of myDataClass.ImageData)
            For i As Integer = 0 To My.Application.ImageData_Item.Count - 1
                If My.Application.ImageData_Item(i).ItemID = ItemID Then
                    myList.Add(My.Application.ImageData_Item(i))
                End If
            Next
            Me.myGrid.ItemsSource = myList
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)
        Try
            Me.Cursor = Cursors.Wait 'set cursor: the start of long running process
            '------------------------------------------------------------------------------------------------
            Dim temp As String
            temp = "From (m)"
            temp += vbTab + "To (m)"
            temp += vbTab + "In (m)"
            temp += vbTab + "FileName"

            ' Each grid row becomes one tab-separated line of From, To, In and file name under the
            ' header. For example, a record from 10 to 12 with In 11 and file core.png adds 10,
            ' 12, 11 and core.png separated by tabs.
            For i As Integer = 0 To Me.myGrid.Items.Count - 1
                Dim myDepth As myDataClass.ImageData = Me.myGrid.Items.Item(i)
                temp += vbNewLine & myDepth.DepthFrom
                temp += vbTab & myDepth.DepthTo
                temp += vbTab & myDepth.DepthIn
                temp += vbTab & myDepth.FileName
            Next

            Clipboard.Clear()
            Clipboard.SetText(temp)
            '------------------------------------------------------------------------------------------------
            Me.Cursor = Cursors.Arrow 'set cursor: the end of long running process
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Finally restores the arrow cursor whether the copy succeeds or fails.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim wnd As New win_OtherData_Images_EditData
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
            item = OT_list.SelectedItems.Item(0)

            ' The editor receives the ID of the group selected in the main window, not this view's
            ' ItemID. With nothing selected, the lookup above throws and the error box appears.
            wnd.ItemID = item.ID

            wnd.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
