' Dialog for one label's text, three depth values and an optional picture. Callers fill the text
' boxes and Item, may call Uprav to show the preview, and after ShowDialog read Mode. "Update"
' means the user confirmed with numeric depths, and the caller then takes the boxes' text and
' Item.FileName. Closing in any other way leaves Mode empty.
Imports System.IO
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for win_OtherData_Text_EditItem.xaml
''' </summary>
Partial Public Class win_OtherData_Text_EditItem

  ''' <summary>
  ''' The dialog itself changes only FileName on this object; text and depths are read from the text
  ''' boxes instead.
  ''' </summary>
  Public Item As New myDataClass.LabelData(Nothing, Nothing, Nothing, Nothing, 0, 0, 0)
  Public Mode As String = ""

  ''' <summary>
  ''' Shows the picture only when FileName names an existing file; an empty or missing name clears
  ''' the preview.
  ''' </summary>
  Public Sub Uprav()
    If File.Exists(Item.FileName) = True Then
      Dim Bit As System.Windows.Media.Imaging.BitmapImage
      Bit = New System.Windows.Media.Imaging.BitmapImage
      Bit.BeginInit()
      Bit.UriSource = New Uri(Item.FileName, UriKind.Absolute)
      Bit.EndInit()
      img_Sample.Source = Bit
    Else
      img_Sample.Source = Nothing
    End If
  End Sub

  Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
    Dim winNew As New win_OtherData_Text_Edit_Icon
    winNew.ShowDialog()
    ' An empty SelectedImage means the picker closed without a choice, so the current picture
    ' stays.
    If winNew.SelectedImage <> "" Then
      Item.FileName = winNew.SelectedImage
      Dim Bit As System.Windows.Media.Imaging.BitmapImage
      Bit = New System.Windows.Media.Imaging.BitmapImage
      Bit.BeginInit()
      Bit.UriSource = New Uri(Item.FileName, UriKind.Absolute)
      Bit.EndInit()
      img_Sample.Source = Bit
    End If
  End Sub

  Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  Private Sub Button3_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
    ' And evaluates all three checks; one non-numeric box keeps the dialog open with Mode still
    ' empty.
    If IsNumeric(txt_DepthFrom.Text) And IsNumeric(txt_DepthIn.Text) And IsNumeric(txt_DepthTo.Text) Then
      Mode = "Update"
      Me.Close()
    Else
      MessageBox.Show("Set values of vertical parameters.", "Idem Error", MessageBoxButton.OK, MessageBoxImage.Warning)
    End If
  End Sub

  Private Sub Button4_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
    ' Clears the picture; Uprav then finds no file and empties the preview.
    Item.FileName = ""
    Uprav()
  End Sub

  Private Sub win_OtherData_Text_EditItem_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
    If e.Key = Key.Escape Then
      Me.Close()
    End If
  End Sub
End Class
