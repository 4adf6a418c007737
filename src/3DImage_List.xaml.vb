' Lists images placed in the 3D view and lets the user edit, remove or show and hide them. A
' double-click loads the selected Image3DItem's height, corner coordinates, opacity and file into
' a modal Win_3DImage dialog. It writes the edited values back only when isApply is set. Removal
' and visibility changes alter the bound list in place and rebind it to refresh the display, and
' errors are shown in a message box.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Media3D
Imports WellPlotter.my3DClass
Public Class _3DImage_List

    Sub Image_MouseUp() Handles myList.MouseDoubleClick
        Try
            If IsNothing(myList.SelectedItem) = False Then
                Dim item = DirectCast(myList.SelectedItem, my3DClass.Image3DItem)
                If IsNothing(item) = False Then
                    Dim win As New Win_3DImage
                    win.txt_Z.Text = item.Z
                    win.txt_Y1.Text = item.TopLeft.Y
                    win.txt_X1.Text = item.TopLeft.X
                    win.txt_Y2.Text = item.BottomRight.Y
                    win.txt_X2.Text = item.BottomRight.X
                    ' Opacity is kept as a fraction but edited as a percentage, so 0.35 shows as
                    ' 35 on the slider and 35 is stored back as 0.35.
                    win.sl_Opacity.Value = item.Opacity * 100
                    win.Dir = item.Dir
                    win.File = item.FileName
                    win.ShowDialog()
                    If win.isApply = True Then
                        ' Z is assigned before the corner conversions. If a coordinate box holds
                        ' non-numeric text, CDec throws after Z has changed and leaves the corners
                        ' as they were, and the Catch shows the error.
                        item.Z = win.txt_Z.Text
                        ' Both corners take their Z from txt_Z, so the image lies in a horizontal
                        ' plane at that height, whatever Z the old corners had.
                        item.TopLeft = New Point3D(CDec(win.txt_X1.Text), CDec(win.txt_Y1.Text), CDec(win.txt_Z.Text))
                        item.BottomRight = New Point3D(CDec(win.txt_X2.Text), CDec(win.txt_Y2.Text), CDec(win.txt_Z.Text))
                        item.Opacity = CDec(win.sl_Opacity.Value) / 100
                        item.Dir = win.Dir
                        item.FileName = win.File
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Sub Image2_MouseUp()
        Try
            If IsNothing(myList.SelectedItem) = False Then
                Dim item = DirectCast(myList.SelectedItem, my3DClass.Image3DItem)
                If IsNothing(item) = False Then
                    Dim res As String = MessageBox.Show("Can you really delete selected image from 3D View?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Question)
                    If res = MessageBoxResult.Yes Then
                        Dim source As New List(Of my3DClass.Image3DItem)
                        ' Same in-place removal and rebind as the grid list. ItemsSource must hold
                        ' a List(Of Image3DItem) for this conversion to succeed.
                        source = myList.ItemsSource
                        source.Remove(item)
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
            Dim list As New List(Of my3DClass.Image3DItem)
            list = myList.ItemsSource
            ' Sets IsVisible on every image, not only the selected one, then rebinds so the change
            ' shows.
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
            Dim list As New List(Of my3DClass.Image3DItem)
            list = myList.ItemsSource
            For i = 0 To list.Count - 1
                list.Item(i).IsVisible = True
            Next
            myList.ItemsSource = Nothing
            myList.ItemsSource = list
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub _3DImage_List_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the window the same way Button1 does.
        If e.Key = Key.Escape Then
            Close()
        End If
    End Sub
End Class
