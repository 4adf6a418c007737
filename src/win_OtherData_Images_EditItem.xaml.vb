' Modal dialog for one image entry: Button1 picks an image file into Item.FileName and Uprav
' previews it, while the depth text boxes and the alignment and stretch combos are left for the
' caller to read after the dialog closes. Mode becomes "Update" only when Button3 finds all three
' depths numeric, and callers test it to tell OK apart from Cancel or Escape.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports Microsoft.Win32

''' <summary>
''' Interaction logic for win_OtherData_Images_EditItem.xaml
''' </summary>
Public Class win_OtherData_Images_EditItem
    ''' <summary>
    ''' Replaced by the caller when editing; only FileName is changed here.
    ''' </summary>
    Public Item As New myDataClass.ImageData(Nothing, Nothing, Nothing, 0, 0, 0)
    Public Mode As String = ""

    ''' <summary>
    ''' Shows Item.FileName in img_Sample when the file exists; otherwise the preview keeps whatever
    ''' it showed before. The path must be absolute for the Uri.
    ''' </summary>
    Public Sub Uprav()
        Try
            If File.Exists(Me.Item.FileName) Then
                Dim image As New BitmapImage
                image.BeginInit()
                image.UriSource = New Uri(Me.Item.FileName, UriKind.Absolute)
                image.EndInit()
                Me.img_Sample.Source = image
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            Dim dialog As New OpenFileDialog()
            dialog.Filter = ""
            dialog.DefaultExt = ".PNG"
            dialog.Filter = "Image Files(*.BMP;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPG;*.GIF;*.PNG"
            dialog.Multiselect = False
            Dim result As Boolean = dialog.ShowDialog()
            ' Item.FileName changes only when a picked file exists, so cancelling keeps the
            ' previous image and preview.
            If result = True Then
                Dim fileName As String = dialog.FileName
                If File.Exists(dialog.FileName) Then
                    Me.Item.FileName = dialog.FileName
                    Me.Uprav()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        ' Only checks that each depth parses as a number; ranges and ordering aren't checked, and
        ' closing any other way leaves Mode empty.
        If IsNumeric(txt_DepthFrom.Text) And IsNumeric(txt_DepthIn.Text) And IsNumeric(txt_DepthTo.Text) = True Then
            Me.Mode = "Update"
            Me.Close()
        Else
            MessageBox.Show("Set values of vertical parameters.", "Idem Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If
    End Sub

    Private Sub win_OtherData_Images_EditItem_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
