' Collects the extents and step of a 3D grid in a dialog and reports through the public isApply
' flag whether they were accepted. The caller shows the window, then reads isApply and the text
' boxes once it closes. Only the second button sets the flag, and only after every field passes
' validation.
Imports System.Windows
Imports System.Windows.Input

Public Class _3DGrid_Definition
    ''' <summary>
    ''' Stays False when the window closes through the first button, Escape or the title bar.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Fields are checked in this order, and the first non-numeric one stops the check and
        ' leaves the dialog open; min and max values are not compared with each other.
        If Not IsNumeric(txt_GridStep.Text) Then MessageBox.Show("Grid Step parameter is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Xmax.Text) Then MessageBox.Show("X Max parameter is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Xmin.Text) Then MessageBox.Show("X Min parameter is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Ymax.Text) Then MessageBox.Show("Y Max parameter is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Ymin.Text) Then MessageBox.Show("Y Min parameter is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Zmax.Text) Then MessageBox.Show("Z Max parameter is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        If Not IsNumeric(txt_Zmin.Text) Then MessageBox.Show("Z Min parameter is not number", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub
        isApply = True
        Me.Close()
    End Sub

    Private Sub _3DGrid_Definition_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
