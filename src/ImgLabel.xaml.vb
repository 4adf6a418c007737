' Lets the user pick a colour in the colour dialog and applies it as the text colour of the
' element at index 1 in mygrid's children.
Imports System.Windows.Controls.Primitives

Public Class ImgLabel

    Private Sub myFontColor_Click(sender As Object, e As RoutedEventArgs)
        Dim temp As New WinColor
        temp.ShowDialog()
        If temp.IsApply = True Then
            Dim mylbl As Object = mygrid.Children(1)
            mylbl.Foreground = New SolidColorBrush(temp.myColorCanvas.SelectedColor)
        End If
    End Sub
End Class
