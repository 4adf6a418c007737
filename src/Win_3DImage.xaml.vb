Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Places one image in the 3D view. The caller sets Mode ("Add" for a new image), or fills File,
''' Dir and the text boxes from an existing image, and reads them back when isApply is True.
''' </summary>
Public Class Win_3DImage
    Public Mode As String
    ''' <summary>
    ''' File is the image's file name and Dir the folder that holds it.
    ''' </summary>
    Public File As String = ""
    Public Dir As String = ""
    ''' <summary>
    ''' Only Apply sets this, once every value has passed its check.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub Win_3DImage_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If Mode = "Add" Then
            Me.Title = "Insert Image"
        Else
            Me.Title = "Edit Image"
        End If
        lbl_File.Content = File
    End Sub

    Private Sub btn_OpenImage_Click(sender As Object, e As RoutedEventArgs) Handles btn_OpenImage.Click
        Try
            Dim dlgOpen As New System.Windows.Forms.OpenFileDialog()
            dlgOpen.CheckPathExists = True
            dlgOpen.Title = "WellPloter 3D Image"
            dlgOpen.Filter = "BMP Image (.bmp)|*.bmp|JPG Image (.jpg)|*.jpg|JPEG Image (.jpeg)|*.jpeg|PNG Image (.png)|*.png|GIF Image (.gif)|*.gif|TIF Image (.tif)|*.tif|TIFF Image (.tiff)|*.tiff|WDP Image (.wdp)|*.wdp"
            ' On cancel or a missing file, File and Dir keep their previous values.
            If (dlgOpen.ShowDialog() = System.Windows.Forms.DialogResult.OK) AndAlso (IO.File.Exists(dlgOpen.FileName)) Then
                File = IO.Path.GetFileName(dlgOpen.FileName)
                Dir = IO.Path.GetDirectoryName(dlgOpen.FileName)
                lbl_File.Content = File
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The checks stop at the first bad value, which is reported while the window stays open.
        If File = "" Then MessageBox.Show("No image file is selected", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_X1.Text) Then MessageBox.Show("Top left X is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Y1.Text) Then MessageBox.Show("Top left Y is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_X2.Text) Then MessageBox.Show("Bottom right X is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Y2.Text) Then MessageBox.Show("Bottom right Y is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Z.Text) Then MessageBox.Show("Z is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub

        isApply = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Win_3DImage_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
