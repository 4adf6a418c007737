' Edits the list of image entries attached to one ItemID. On load, the entries with that ItemID
' are copied from the shared My.Application.ImageData_Item list into Items, which is the grid's
' source. Add, edit and delete work only on Items, and edits swap in new objects, so the shared
' list is not touched until Button3 rebuilds it. Adding and editing both open
' win_OtherData_Images_EditItem as a modal dialog and read its controls once it closes with Mode
' set to "Update". WellID and ItemID must be set before the window is shown, since loading filters
' on ItemID and new entries take both.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media

''' <summary>
''' Interaction logic for win_OtherData_Images_EditData.xaml
''' </summary>
Public Class win_OtherData_Images_EditData
    ''' <summary>
    ''' Stamped onto every entry created by Button1; it plays no part in choosing which shared
    ''' entries are loaded or replaced.
    ''' </summary>
    Public WellID As String
    ''' <summary>
    ''' Key of the entries this window edits; read by the Loaded handler and by Button3 when
    ''' splitting the shared list.
    ''' </summary>
    Public ItemID As String
    ''' <summary>
    ''' Working copy bound to myGrid; it starts out holding the same objects as the shared list, but
    ''' edits replace those objects rather than changing them.
    ''' </summary>
    Public Items As List(Of myDataClass.ImageData) = New List(Of myDataClass.ImageData)

    Private Sub win_OtherData_Images_EditData_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without applying, so any changes held only in Items are dropped.
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub win_OtherData_Images_EditData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Keeps the shared list's order among the matching entries; entries with another
            ' ItemID are skipped whatever their WellID.
            For i = 0 To My.Application.ImageData_Item.Count - 1
                If My.Application.ImageData_Item(i).ItemID = Me.ItemID Then
                    Me.Items.Add(My.Application.ImageData_Item(i))
                End If
            Next
            ' List(Of T) sends no change notifications, so the source is cleared and set again to
            ' make the grid rebuild its rows; the same pair follows every change below.
            Me.myGrid.ItemsSource = Nothing
            Me.myGrid.ItemsSource = Me.Items
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            ' ShowDialog blocks until the dialog closes; Mode is "Update" only if its OK button
            ' accepted three numeric depths, otherwise nothing is added.
            Dim WINN As New win_OtherData_Images_EditItem()
            WINN.ShowDialog()
            If WINN.Mode = "Update" Then
                ' All three CDec calls run before Add, so a text that IsNumeric accepts but
                ' Decimal can't hold throws into the Catch with Items unchanged. FileName is
                ' Nothing when no file was picked, since the dialog's Item starts that way.
                Me.Items.Add(New myDataClass.ImageData(Me.WellID, Me.ItemID, WINN.Item.FileName, CDec(WINN.txt_DepthFrom.Text), CDec(WINN.txt_DepthTo.Text), CDec(WINN.txt_DepthIn.Text)))
                ' Combo indices 0 to 3 map onto Left, Center, Right and Stretch; any other index
                ' leaves the value the ImageData constructor set. The new entry is the last in
                ' Items, hence Count - 1.
                Select Case WINN.cb_HorizontalAlignment.SelectedIndex
                    Case Is = 0
                        Me.Items(Me.Items.Count - 1).HorizontalAlignment = Windows.HorizontalAlignment.Left
                    Case Is = 1
                        Me.Items(Me.Items.Count - 1).HorizontalAlignment = Windows.HorizontalAlignment.Center
                    Case Is = 2
                        Me.Items(Me.Items.Count - 1).HorizontalAlignment = Windows.HorizontalAlignment.Right
                    Case Is = 3
                        Me.Items(Me.Items.Count - 1).HorizontalAlignment = Windows.HorizontalAlignment.Stretch
                End Select
                Select Case WINN.cb_VerticalAlignment.SelectedIndex
                    Case Is = 0
                        Me.Items(Me.Items.Count - 1).VerticalAlignment = Windows.VerticalAlignment.Top
                    Case Is = 1
                        Me.Items(Me.Items.Count - 1).VerticalAlignment = Windows.VerticalAlignment.Center
                    Case Is = 2
                        Me.Items(Me.Items.Count - 1).VerticalAlignment = Windows.VerticalAlignment.Bottom
                    Case Is = 3
                        Me.Items(Me.Items.Count - 1).VerticalAlignment = Windows.VerticalAlignment.Stretch
                End Select
                ' Only three stretch modes are offered; the combo order None, Fill, Uniform must
                ' match the reverse mapping in ImgUpdateItem_MouseUp.
                Select Case WINN.cb_Stretch.SelectedIndex
                    Case Is = 0
                        Me.Items(Me.Items.Count - 1).Stretch = Windows.Media.Stretch.None
                    Case Is = 1
                        Me.Items(Me.Items.Count - 1).Stretch = Windows.Media.Stretch.Fill
                    Case Is = 2
                        Me.Items(Me.Items.Count - 1).Stretch = Windows.Media.Stretch.Uniform
                End Select
                Me.myGrid.ItemsSource = Nothing
                Me.myGrid.ItemsSource = Me.Items
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Apply: rebuilds the shared list from every entry of another ItemID, in its old order,
    ''' followed by the working copy. Example: shared [A(1), B(2), C(1)] with ItemID 1 and Items [A,
    ''' D] becomes [B, A, D], so this ItemID's entries move to the end.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            Dim Items As New List(Of myDataClass.ImageData)
            If My.Application.ImageData_Item.Count > 0 Then
                For i = 0 To My.Application.ImageData_Item.Count - 1
                    If My.Application.ImageData_Item(i).ItemID <> Me.ItemID Then
                        Items.Add(My.Application.ImageData_Item(i))
                    End If
                Next
            End If
            My.Application.ImageData_Item.Clear()
            My.Application.ImageData_Item.AddRange(Items)
            ' Applying twice gives the same result, because the second pass first filters out the
            ' entries the first pass appended and then appends Items again.
            My.Application.ImageData_Item.AddRange(Me.Items)
            MessageBox.Show("Your changes was applied.", "Image Data Set Changes", MessageBoxButton.OK, MessageBoxImage.Information)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub ImgDeleteItem_MouseUp(sender As Object, e As MouseButtonEventArgs)
        Try
            ' Acts on the grid's selected row; with no selection, Remove gets Nothing and the list
            ' stays as it is.
            Dim vysledek As String = MessageBox.Show("Can you really delete selected item?", "Delete Selected Item", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If vysledek = MessageBoxResult.Yes Then
                Dim Item As myDataClass.ImageData = CType(Me.myGrid.SelectedItem, myDataClass.ImageData)
                Me.Items.Remove(Item)
                Me.myGrid.ItemsSource = Nothing
                Me.myGrid.ItemsSource = Me.Items
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the selected row through win_OtherData_Images_EditItem. The dialog gets a copy of the
    ''' row, so cancelling leaves the row untouched; with no selection the first access to Item
    ''' throws and the Catch reports it.
    ''' </summary>
    Private Sub ImgUpdateItem_MouseUp(sender As Object, e As MouseButtonEventArgs)
        Try
            Dim Item As myDataClass.ImageData = CType(Me.myGrid.SelectedItem, myDataClass.ImageData)
            Dim WINN As New win_OtherData_Images_EditItem()
            WINN.Item = New myDataClass.ImageData(Item.WellID, Item.ItemID, Item.FileName, Item.DepthFrom, Item.DepthTo, Item.DepthIn)
            WINN.Item.HorizontalAlignment = Item.HorizontalAlignment
            WINN.Item.VerticalAlignment = Item.VerticalAlignment
            WINN.Item.Stretch = Item.Stretch
            ' Reverse of the mapping in Button1_Click, so the combos open on the row's current
            ' settings; a value outside the mapped ones leaves the combo at its own default.
            Select Case Item.HorizontalAlignment
                Case Is = Windows.HorizontalAlignment.Left
                    WINN.cb_HorizontalAlignment.SelectedIndex = 0
                Case Is = Windows.HorizontalAlignment.Center
                    WINN.cb_HorizontalAlignment.SelectedIndex = 1
                Case Is = Windows.HorizontalAlignment.Right
                    WINN.cb_HorizontalAlignment.SelectedIndex = 2
                Case Is = Windows.HorizontalAlignment.Stretch
                    WINN.cb_HorizontalAlignment.SelectedIndex = 3
            End Select
            Select Case Item.VerticalAlignment
                Case Is = Windows.VerticalAlignment.Top
                    WINN.cb_VerticalAlignment.SelectedIndex = 0
                Case Is = Windows.VerticalAlignment.Center
                    WINN.cb_VerticalAlignment.SelectedIndex = 1
                Case Is = Windows.VerticalAlignment.Bottom
                    WINN.cb_VerticalAlignment.SelectedIndex = 2
                Case Is = Windows.VerticalAlignment.Stretch
                    WINN.cb_VerticalAlignment.SelectedIndex = 3
            End Select
            Select Case Item.Stretch
                Case Is = Windows.Media.Stretch.None
                    WINN.cb_Stretch.SelectedIndex = 0
                Case Is = Windows.Media.Stretch.Fill
                    WINN.cb_Stretch.SelectedIndex = 1
                Case Is = Windows.Media.Stretch.Uniform
                    WINN.cb_Stretch.SelectedIndex = 2
            End Select
            ' The Decimal depths are converted to text implicitly; Uprav then shows the preview
            ' from the copied FileName.
            WINN.txt_DepthFrom.Text = Item.DepthFrom
            WINN.txt_DepthIn.Text = Item.DepthIn
            WINN.txt_DepthTo.Text = Item.DepthTo
            WINN.Uprav()
            WINN.ShowDialog()
            If WINN.Mode = "Update" Then
                ' The new values go into a fresh entry that replaces the row in the working copy,
                ' so a conversion failure leaves the row as it was.
                Dim Edited As New myDataClass.ImageData(Item.WellID, Item.ItemID, WINN.Item.FileName, CDec(WINN.txt_DepthFrom.Text), CDec(WINN.txt_DepthTo.Text), CDec(WINN.txt_DepthIn.Text))
                ' Copying the old layout first means an unmapped combo index below keeps the row's
                ' previous setting instead of the constructor default.
                Edited.HorizontalAlignment = Item.HorizontalAlignment
                Edited.VerticalAlignment = Item.VerticalAlignment
                Edited.Stretch = Item.Stretch
                ' Replaces the original object at its own position, so the row keeps its place in
                ' the grid.
                Me.Items(Me.Items.IndexOf(Item)) = Edited
                ' From here on Item is the new entry, so the combo mappings below write to it.
                Item = Edited
                Select Case WINN.cb_HorizontalAlignment.SelectedIndex
                    Case Is = 0
                        Item.HorizontalAlignment = Windows.HorizontalAlignment.Left
                    Case Is = 1
                        Item.HorizontalAlignment = Windows.HorizontalAlignment.Center
                    Case Is = 2
                        Item.HorizontalAlignment = Windows.HorizontalAlignment.Right
                    Case Is = 3
                        Item.HorizontalAlignment = Windows.HorizontalAlignment.Stretch
                End Select
                Select Case WINN.cb_VerticalAlignment.SelectedIndex
                    Case Is = 0
                        Item.VerticalAlignment = Windows.VerticalAlignment.Top
                    Case Is = 1
                        Item.VerticalAlignment = Windows.VerticalAlignment.Center
                    Case Is = 2
                        Item.VerticalAlignment = Windows.VerticalAlignment.Bottom
                    Case Is = 3
                        Item.VerticalAlignment = Windows.VerticalAlignment.Stretch
                End Select
                Select Case WINN.cb_Stretch.SelectedIndex
                    Case Is = 0
                        Item.Stretch = Windows.Media.Stretch.None
                    Case Is = 1
                        Item.Stretch = Windows.Media.Stretch.Fill
                    Case Is = 2
                        Item.Stretch = Windows.Media.Stretch.Uniform
                End Select
                Me.myGrid.ItemsSource = Nothing
                Me.myGrid.ItemsSource = Me.Items
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
