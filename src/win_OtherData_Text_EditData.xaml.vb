' Edits the text labels that belong to one item of a well, working on a local copy until the user
' saves. On load, the shared application entries whose ItemID matches are gathered into Items and
' shown in the grid. Add, update and delete act only on Items, through the
' win_OtherData_Text_EditItem dialog. Button3 then writes Items back into the shared list. WellID
' and ItemID should be set before the window is shown, because loading filters by ItemID and added
' rows take both.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for win_OtherData_Text_EditData.xaml
''' </summary>
Partial Public Class win_OtherData_Text_EditData

  ''' <summary>
  ''' Callers fill these before showing the window: ItemID picks which shared entries are edited,
  ''' and WellID is stamped on the rows added here.
  ''' </summary>
  Public WellID As String
  Public ItemID As String
  ''' <summary>
  ''' Working set behind the grid; rows here reach the shared list only when Button3 is pressed.
  ''' </summary>
  Public Items As New List(Of myDataClass.LabelData)

  Private Sub win_OtherData_Text_EditData_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
    If e.Key = Key.Escape Then
      Me.Close()
    End If
  End Sub

  Private Sub win_OtherData_Text_EditData_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
    Try

      For i = 0 To My.Application.LabelData_Item.Count - 1
        If My.Application.LabelData_Item(i).ItemID = ItemID Then
          Items.Add(My.Application.LabelData_Item(i))
        End If
      Next

      ' The grid is bound to a plain List, which raises no change notices, so the source is set to
      ' Nothing and back to force a re-read; the same pair follows each edit below.
      myGrid.ItemsSource = Nothing
      myGrid.ItemsSource = Items
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try
  End Sub

  Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
    Try
      Dim winAddNew As New win_OtherData_Text_EditItem
      winAddNew.ShowDialog()
      ' The dialog sets Mode to "Update" only after its three depth boxes pass IsNumeric, so CDec
      ' receives numeric text here; any conversion failure still lands in the Catch.
      If winAddNew.Mode = "Update" Then
        Items.Add(New myDataClass.LabelData(WellID, ItemID, winAddNew.txt_Text.Text, winAddNew.Item.FileName, CDec(winAddNew.txt_DepthFrom.Text), CDec(winAddNew.txt_DepthTo.Text), CDec(winAddNew.txt_DepthIn.Text)))
        myGrid.ItemsSource = Nothing
        myGrid.ItemsSource = Items
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try
  End Sub

  Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  Private Sub Button3_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
    Try
      ' Rebuilds the shared list as all entries of other items followed by the current Items, so
      ' this item's labels move to the end of the list; if Items is empty, the item keeps no
      ' labels at all.
      Dim priv As New List(Of myDataClass.LabelData)
      If My.Application.LabelData_Item.Count > 0 Then
        For i = 0 To My.Application.LabelData_Item.Count - 1
          If My.Application.LabelData_Item(i).ItemID <> ItemID Then
            priv.Add(My.Application.LabelData_Item(i))
          End If
        Next
      End If
      My.Application.LabelData_Item.Clear()
      My.Application.LabelData_Item.AddRange(priv)
      My.Application.LabelData_Item.AddRange(Items)
      MessageBox.Show("Your changes was applied.", "Text Data Set Changes", MessageBoxButton.OK, MessageBoxImage.Information)
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try
  End Sub

  Private Sub ImgDeleteItem_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
    Try
      Dim hh As String = MessageBox.Show("Can you really delete selected item?", "Delete Selected Item", MessageBoxButton.YesNo, MessageBoxImage.Question)
      If hh = MessageBoxResult.Yes Then
        Dim selItem As myDataClass.LabelData = myGrid.SelectedItem
        Items.Remove(selItem)
        myGrid.ItemsSource = Nothing
        myGrid.ItemsSource = Items
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try
  End Sub

  Private Sub ImgUpdateItem_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
    Dim selItem As myDataClass.LabelData = myGrid.SelectedItem
    Dim winUpdateNew As New win_OtherData_Text_EditItem
    ' The dialog is given a copy, so picking or clearing a picture there changes only the copy's
    ' FileName until the edit is accepted.
    winUpdateNew.Item = New myDataClass.LabelData(selItem.WellID, selItem.ItemID, selItem.Label, selItem.FileName, selItem.DepthFrom, selItem.DepthTo, selItem.DepthIn)
    winUpdateNew.txt_DepthFrom.Text = selItem.DepthFrom
    winUpdateNew.txt_DepthIn.Text = selItem.DepthIn
    winUpdateNew.txt_DepthTo.Text = selItem.DepthTo
    winUpdateNew.txt_Text.Text = selItem.Label

    ' A file name that is not an absolute URI makes the Uri constructor throw; the Catch then
    ' leaves the preview empty instead of aborting the edit.
    If IsNothing(selItem.FileName) = False And selItem.FileName <> "" Then
      Try
        Dim source2 As System.Windows.Media.Imaging.BitmapImage = New System.Windows.Media.Imaging.BitmapImage()
        source2.BeginInit()
        source2.UriSource = New Uri(selItem.FileName, UriKind.Absolute)
        source2.EndInit()
        winUpdateNew.img_Sample.Source = source2
      Catch ex As Exception
        winUpdateNew.img_Sample.Source = Nothing
      End Try
    End If

    ' Uprav redoes the preview from the copy's FileName and clears it when that file does not
    ' exist on disk.
    winUpdateNew.Uprav()
    winUpdateNew.ShowDialog()
    If winUpdateNew.Mode = "Update" Then
      ' The edit goes into a fresh entry that replaces the row in this working copy, so the shared
      ' entry changes only when Save Changes is pressed.
      Items(Items.IndexOf(selItem)) = New myDataClass.LabelData(selItem.WellID, selItem.ItemID, winUpdateNew.txt_Text.Text, winUpdateNew.Item.FileName, winUpdateNew.txt_DepthFrom.Text, winUpdateNew.txt_DepthTo.Text, winUpdateNew.txt_DepthIn.Text)
      myGrid.ItemsSource = Nothing
      myGrid.ItemsSource = Items
    End If
  End Sub
End Class
