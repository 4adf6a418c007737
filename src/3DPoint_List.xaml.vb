' Lists GIS_3DPoint entries and edits, hides or deletes them in place. A double-click opens
' _3DPointItem filled with the selected entry's palette strings, converted to colors, and its
' point size. Only when that dialog reports isApply are the colors written back as strings and the
' size copied. Delete and the visibility checkbox change the List bound to myList itself. The list
' is then rebound by setting ItemsSource to Nothing and back, because a plain List raises no
' change notifications.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports Microsoft.Win32
Imports Microsoft.Windows
Imports WellPlotter.myDataClass

Partial Public Class _3DPoint_List

  ' #########################################################################################################
  ' ### EVENT HANDLERS ######################################################################################
  ' #########################################################################################################
  Public Sub Image_MouseUp() Handles myList.MouseDoubleClick
    Try
      If Not IsNothing(myList.SelectedItem) Then
        Dim [myClass] As GIS_3DPoint
        [myClass] = CType(Me.myList.SelectedItem, GIS_3DPoint)

        If Not IsNothing([myClass]) Then
          Dim oknoItem As _3DPointItem = New _3DPointItem

          For i = 0 To [myClass].ColorPalete.Count - 1
            ' ConvertFromString returns Object, and Add converts it to Color. A string that cannot
            ' be parsed throws, and the Catch below shows the message.
            oknoItem.Item.Add(ColorConverter.ConvertFromString([myClass].ColorPalete.Item(i)))
          Next
          oknoItem.up_PointSize.Value = Convert.ToInt32([myClass].PointSize)

          oknoItem.ShowDialog()

          If oknoItem.isApply = True Then

            With [myClass]
              .ColorPalete.Clear()
              For i = 0 To oknoItem.Item.Count - 1
                ' Color.ToString gives the "#AARRGGBB" form, which ConvertFromString reads back on
                ' the next edit.
                .ColorPalete.Add(oknoItem.Item(i).ToString)
              Next
              ' The size is copied only on apply; Escape or Button3 in the item dialog leaves the
              ' entry unchanged.
              .PointSize = oknoItem.up_PointSize.Value
            End With
          End If

        End If
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try
  End Sub

  Public Sub Image2_MouseUp()
    Try
      If Not IsNothing(myList.SelectedItem) Then
        Dim [myClass] As GIS_3DPoint
        [myClass] = CType(Me.myList.SelectedItem, GIS_3DPoint)

        If Not IsNothing([myClass]) Then
          Dim dialog = CInt(MessageBox.Show("Can you really delete selected points from 3D View?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Question))

          If dialog = CInt(MessageBoxResult.Yes) Then

            Dim vyberNe As New List(Of GIS_3DPoint)
            ' The cast yields the list already bound to myList, not a copy, so the empty list
            ' created above is discarded and Remove changes the bound data directly.
            vyberNe = CType(myList.ItemsSource, List(Of GIS_3DPoint))
            vyberNe.Remove([myClass])
            ' Clearing ItemsSource first makes the control redraw when the same list instance is
            ' assigned again.
            myList.ItemsSource = Nothing

            myList.ItemsSource = vyberNe
          End If
        End If
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As RoutedEventArgs) Handles Button1.Click
    Me.Close()
  End Sub

  Private Sub chck_Visibility_Unchecked(sender As Object, e As RoutedEventArgs)
    Try
      Dim [myClass] As New List(Of GIS_3DPoint)
      [myClass] = CType(myList.ItemsSource, List(Of GIS_3DPoint))
      ' If nothing is bound, Count throws here and the error is shown rather than raised.
      For i = 0 To [myClass].Count - 1
        [myClass].Item(i).IsVisible = False
      Next
      myList.ItemsSource = Nothing
      myList.ItemsSource = [myClass]
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

    End Try
  End Sub

  Private Sub chck_Visibility_Checked(sender As Object, e As RoutedEventArgs)
    Try
      Dim [myClass] As New List(Of GIS_3DPoint)
      [myClass] = CType(myList.ItemsSource, List(Of GIS_3DPoint))
      For i = 0 To [myClass].Count - 1
        [myClass].Item(i).IsVisible = True
      Next
      myList.ItemsSource = Nothing
      myList.ItemsSource = [myClass]
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

    End Try
  End Sub

  Private Sub _3DPoint_List_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
    If e.Key = Key.Escape Then

      Me.Close()

    End If
  End Sub

End Class
