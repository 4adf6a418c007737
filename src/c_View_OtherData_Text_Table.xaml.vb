' Shows the label entries of one data item in a grid and lets the user reload them, copy them as
' tab-separated text, or open an editor. The Loaded handler and Refresh both filter the
' application-wide LabelData_Item list by ItemID into a new list bound to myGrid, so ItemID must
' be set before the view loads. Copy reads back whatever the grid currently holds. Edit Data takes
' its item ID from the selection in the main window's other-data list, not from this view's
' ItemID.
Imports System.Windows.Controls.Ribbon
Imports System.Windows
Imports System.Windows.Controls
Imports myDataClass

Public Class c_View_OtherData_Text_Table
    ''' <summary>
    ''' Only passed on to the edit window; filtering uses ItemID alone.
    ''' </summary>
    Public WellID As String
    Public ItemID As String

    Private Sub c_View_OtherData_Text_Table_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' A new list is built each time, so entries added to or removed from the shared list show
        ' up only after Refresh rebuilds it.
        Dim SubData As New List(Of LabelData)


        Dim n As Integer

        For n = 0 To My.Application.LabelData_Item.Count - 1
            If My.Application.LabelData_Item.Item(n).ItemID = ItemID Then
                SubData.Add(My.Application.LabelData_Item(n))
            End If
        Next

        myGrid.ItemsSource = SubData


    End Sub
    Private Sub Refresh_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim SubData As New List(Of LabelData)
            Dim n As Integer

            For n = 0 To My.Application.LabelData_Item.Count - 1
                If My.Application.LabelData_Item.Item(n).ItemID = ItemID Then
                    SubData.Add(My.Application.LabelData_Item(n))
                End If
            Next

            myGrid.ItemsSource = SubData
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Copy_Click(sender As Object, e As RoutedEventArgs)
        Try
            Me.Cursor = Input.Cursors.Wait
            Dim ResString As String
            Dim n As Integer

            ResString = "From (m)"
            ResString = ResString & vbTab & "To (m)"
            ResString = ResString & vbTab & "In (m)"
            ResString = ResString & vbTab & "FileName"
            ResString = ResString & vbTab & "Label"


            ' Each row starts with a line break, so the text has no trailing newline; every grid
            ' item is cast to LabelData, and any other item type ends in the Catch.
            For n = 0 To myGrid.Items.Count - 1

                With DirectCast(myGrid.Items.Item(n), LabelData)
                    ResString = ResString & vbNewLine & .DepthFrom
                    ResString = ResString & vbTab & .DepthTo
                    ResString = ResString & vbTab & .DepthIn
                    ResString = ResString & vbTab & .FileName
                    ResString = ResString & vbTab & .Label
                End With

            Next

            Clipboard.Clear()
            Clipboard.SetText(ResString)
            Me.Cursor = Input.Cursors.Arrow


        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Edit_Data_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New win_OtherData_Text_EditData
        win.WellID = WellID

        ' Walks the main window's function tree down to the other-data list to find which group is
        ' selected.
        Dim wm As MainWindow = Application.Current.MainWindow

        Dim WellItem As WellPlotter.c_SourceData = wm.wndFunctionsTree.Content
        Dim ex As WellPlotter.c_SourceData_OtherData_List = WellItem.ex_OtherData.Content
        Dim List As ListView = ex.myList
        ' Nothing happens when no group is selected there.
        If List.SelectedItems.Count = 0 Then Exit Sub
        Dim SelItem As OtherData_Group = List.SelectedItems.Item(0)

        win.ItemID = SelItem.ID
        win.Show()
    End Sub

End Class
