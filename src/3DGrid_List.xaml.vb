' Lists 3D grid layers and lets the user edit, remove or show and hide them. A double-click copies
' the selected grid's palette, view mode, image, opacity and fringe settings into a modal
' _3DGrid_Item dialog. It also shows or hides the dialog's controls to match the mode, then copies
' the values back only when the dialog reports IsApply. Removal and the visibility handlers change
' the list bound as ItemsSource in place, then rebind it so the display refreshes. The editing,
' removal and visibility handlers catch exceptions and show their message in an error box.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Media3D
Public Class _3DGrid_List

    Sub Image_MouseUp() Handles myList.MouseDoubleClick
        Try
            If IsNothing(myList.SelectedItem) = False Then
                ' DirectCast throws if the selected item is not a GIS_3DGrid, and the exception
                ' ends in the Catch and is shown as an error.
                Dim item = DirectCast(myList.SelectedItem, myDataClass.GIS_3DGrid)
                If IsNothing(item) = False Then
                    Dim win As New _3DGrid_Item
                    ' Each palette entry is stored as a string and parsed with ColorConverter, so
                    ' a colour name such as Red or a hex code is accepted. An entry that cannot be
                    ' parsed throws, and the dialog is never shown.
                    For i = 0 To item.ColorPalete.Count - 1
                        win.Item.Add(ColorConverter.ConvertFromString(item.ColorPalete(i)))
                    Next
                    ' Maps the stored mode string to the combo index: Onecolor 0, Heatmap 1,
                    ' Wireframe 2, Image 3. Any other string leaves the combo at its default
                    ' selection.
                    If item.ViewMode = "Onecolor" Then
                        win.cb_ViewMode.SelectedIndex = 0
                    ElseIf item.ViewMode = "Heatmap" Then
                        win.cb_ViewMode.SelectedIndex = 1
                    ElseIf item.ViewMode = "Wireframe" Then
                        win.cb_ViewMode.SelectedIndex = 2
                    ElseIf item.ViewMode = "Image" Then
                        win.cb_ViewMode.SelectedIndex = 3
                    End If
                    win.sl_ImageOpacity.Value = item.ImageOpacity
                    win.imageFile = item.Image
                    ' Fringes combo index 1 means on and 0 means off, and the same mapping is read
                    ' back after Apply.
                    If item.UseFringes = True Then
                        win.cb_Finges.SelectedIndex = 1
                    Else
                        win.cb_Finges.SelectedIndex = 0
                    End If
                    win.up_FinesCount.Value = item.FringesCount

                    ' Only Image mode shows the image and opacity controls, and only Heatmap shows
                    ' the fringe controls. Onecolor, Wireframe and unknown modes hide both groups.
                    ' This sets the initial layout from the stored mode only.
                    If item.ViewMode = "Image" Then
                        win.lbl_Image.Visibility = Windows.Visibility.Visible
                        win.lbl_Opacity.Visibility = Windows.Visibility.Visible
                        win.btn_OpenImage.Visibility = Windows.Visibility.Visible
                        win.sl_ImageOpacity.Visibility = Windows.Visibility.Visible
                        win.lbl_Fringes.Visibility = Windows.Visibility.Collapsed
                        win.lbl_FringesCount.Visibility = Windows.Visibility.Collapsed
                        win.cb_Finges.Visibility = Windows.Visibility.Collapsed
                        win.up_FinesCount.Visibility = Windows.Visibility.Collapsed

                    ElseIf item.ViewMode = "Heatmap" Then
                        win.lbl_Image.Visibility = Windows.Visibility.Collapsed
                        win.lbl_Opacity.Visibility = Windows.Visibility.Collapsed
                        win.btn_OpenImage.Visibility = Windows.Visibility.Collapsed
                        win.sl_ImageOpacity.Visibility = Windows.Visibility.Collapsed
                        win.lbl_Fringes.Visibility = Windows.Visibility.Visible
                        win.lbl_FringesCount.Visibility = Windows.Visibility.Visible
                        win.cb_Finges.Visibility = Windows.Visibility.Visible
                        win.up_FinesCount.Visibility = Windows.Visibility.Visible
                    Else
                        win.lbl_Image.Visibility = Windows.Visibility.Collapsed
                        win.lbl_Opacity.Visibility = Windows.Visibility.Collapsed
                        win.btn_OpenImage.Visibility = Windows.Visibility.Collapsed
                        win.sl_ImageOpacity.Visibility = Windows.Visibility.Collapsed
                        win.lbl_Fringes.Visibility = Windows.Visibility.Collapsed
                        win.lbl_FringesCount.Visibility = Windows.Visibility.Collapsed
                        win.cb_Finges.Visibility = Windows.Visibility.Collapsed
                        win.up_FinesCount.Visibility = Windows.Visibility.Collapsed
                    End If
                    ' ShowDialog blocks until the dialog closes, so everything below reads the
                    ' dialog's final state.
                    win.ShowDialog()
                    ' When IsApply is False the grid keeps all its old values, because nothing
                    ' above changed the item.
                    If win.IsApply = True Then
                        ' The palette is rebuilt from the dialog's list rather than merged, so
                        ' colours removed in the dialog disappear. Each entry is saved via
                        ' ToString, which for a Color gives the #AARRGGBB form, so Red comes back
                        ' as #FFFF0000.
                        item.ColorPalete.Clear()
                        For i = 0 To win.Item.Count - 1
                            item.ColorPalete.Add(win.Item(i).ToString)
                        Next
                        ' Reverse of the mapping used when opening. If no index from 0 to 3 is
                        ' selected, the previous ViewMode is kept.
                        If win.cb_ViewMode.SelectedIndex = 0 Then
                            item.ViewMode = "Onecolor"
                        ElseIf win.cb_ViewMode.SelectedIndex = 1 Then
                            item.ViewMode = "Heatmap"
                        ElseIf win.cb_ViewMode.SelectedIndex = 2 Then
                            item.ViewMode = "Wireframe"
                        ElseIf win.cb_ViewMode.SelectedIndex = 3 Then
                            item.ViewMode = "Image"
                        End If
                        ' Opacity, image and fringe count are copied whatever the chosen mode,
                        ' even when that mode hid their controls.
                        item.ImageOpacity = win.sl_ImageOpacity.Value

                        item.Image = win.imageFile

                        If win.cb_Finges.SelectedIndex = 0 Then
                            item.UseFringes = False
                        Else
                            item.UseFringes = True
                        End If
                        item.FringesCount = win.up_FinesCount.Value

                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then removes the selected grid from the bound list object itself and
    ''' rebinds it.
    ''' </summary>
    Sub Image2_MouseUp()
        Try
            If IsNothing(myList.SelectedItem) = False Then
                Dim item = DirectCast(myList.SelectedItem, myDataClass.GIS_3DGrid)
                If IsNothing(item) = False Then
                    Dim res As String = MessageBox.Show("Can you really delete selected 3D grid from 3D View?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Question)
                    If res = MessageBoxResult.Yes Then
                        Dim source As New List(Of myDataClass.GIS_3DGrid)
                        ' If ItemsSource holds anything other than a List(Of GIS_3DGrid), this
                        ' conversion throws and the Catch reports it.
                        source = myList.ItemsSource
                        source.Remove(item)
                        ' Clearing ItemsSource before reassigning the same list makes the list
                        ' control regenerate its items. Assigning the same reference alone would
                        ' not count as a change.
                        myList.ItemsSource = Nothing
                        myList.ItemsSource = source
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub chck_Visibility_Unchecked(sender As Object, e As RoutedEventArgs)
        Try
            Dim list As New List(Of myDataClass.GIS_3DGrid)
            list = myList.ItemsSource
            ' Affects every grid in the list regardless of selection. With an empty list the loop
            ' does nothing, and the rebind still runs.
            For i = 0 To list.Count - 1
                list.Item(i).IsVisible = False
            Next
            myList.ItemsSource = Nothing
            myList.ItemsSource = list
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub chck_Visibility_Checked(sender As Object, e As RoutedEventArgs)
        Try
            Dim list As New List(Of myDataClass.GIS_3DGrid)
            list = myList.ItemsSource
            ' Mirror of the Unchecked handler, making every grid visible.
            For i = 0 To list.Count - 1
                list.Item(i).IsVisible = True
            Next
            myList.ItemsSource = Nothing
            myList.ItemsSource = list
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub _3DGrid_List_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the window the same way Button1 does.
        If e.Key = Key.Escape Then
            Close()
        End If
    End Sub
End Class
