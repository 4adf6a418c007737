' Lists the 3D lines and edits each one in place. Double-clicking an entry opens _3DLine_Item with
' that line's palette and width, and writes the results back to the same object only when the
' dialog is applied. Image2_MouseUp removes the selected line after asking for confirmation. The
' visibility checkbox handlers set IsVisible on every listed line. Every change goes through the
' List(Of myDataClass.GIS_3DLines) bound to myList.ItemsSource, which each method casts back and
' then rebinds.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation

Partial Public Class _3DLine_List
    Inherits System.Windows.Window

    Sub Image_MouseUp() Handles myList.MouseDoubleClick
        Try
            If IsNothing(myList.SelectedItem) = False Then
                Dim it As myDataClass.GIS_3DLines = myList.SelectedItem
                If IsNothing(it) = False Then
                    Dim win As New _3DLine_Item
                    For i As Integer = 0 To it.ColorPalete.Count - 1
                        ' Palette entries are colour strings that ConvertFromString parses into
                        ' Colors. An unparsable entry throws, and the catch below reports it
                        ' without opening the dialog.
                        win.Item.Add(ColorConverter.ConvertFromString(it.ColorPalete(i)))
                    Next
                    ' Convert.ToInt32 rounds a fractional width to a whole number for the control.
                    ' Applying the dialog then stores that rounded value back in LineWidth.
                    win.up_PointSize.Value = Convert.ToInt32(it.LineWidth)
                    win.ShowDialog()
                    If win.isApply = True Then
                        it.ColorPalete.Clear()
                        For i = 0 To win.Item.Count - 1
                            ' Colours are written back as Color.ToString in #AARRGGBB form, which
                            ' ConvertFromString accepts on the next edit.
                            it.ColorPalete.Add(win.Item(i).ToString)
                        Next
                        it.LineWidth = win.up_PointSize.Value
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
                Dim it As myDataClass.GIS_3DLines = myList.SelectedItem
                If IsNothing(it) = False Then
                    Dim qu As String = MessageBox.Show("Can you really delete selected lines from 3D View?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Question)
                    If qu = MessageBoxResult.Yes Then
                        Dim lst As New List(Of myDataClass.GIS_3DLines)
                        lst = myList.ItemsSource
                        lst.Remove(it)
                        ' Clearing ItemsSource and assigning it again makes the list control
                        ' re-read the plain List, which raises no change notifications of its own.
                        myList.ItemsSource = Nothing
                        myList.ItemsSource = lst
                    End If
                End If
            End If
           
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub chck_Visibility_Unchecked(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try


            Dim lst As New List(Of myDataClass.GIS_3DLines)
            lst = myList.ItemsSource
            ' This affects every listed line, not only the selection. The rebind below refreshes
            ' the shown check states.
            For i As Integer = 0 To lst.Count - 1
                lst(i).IsVisible = False
            Next
            myList.ItemsSource = Nothing
            myList.ItemsSource = lst
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub chck_Visibility_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim lst As New List(Of myDataClass.GIS_3DLines)
            lst = myList.ItemsSource
            ' Same as the unchecked handler, except that IsVisible is set to True on every line.
            For i As Integer = 0 To lst.Count - 1
                lst(i).IsVisible = True
            Next
            myList.ItemsSource = Nothing
            myList.ItemsSource = lst
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub _3DLine_List_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
