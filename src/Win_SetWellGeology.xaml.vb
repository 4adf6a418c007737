' A confirmation window whose only result is isApply. Button2 sets it True and closes the window,
' while Button1, Escape or the title bar close it with isApply still False, so the caller reads it
' once the window has closed.
Imports System.Windows


''' <summary>
''' Interaction logic for Win_SetWellGeology.xaml
''' </summary>
Partial Public Class Win_SetWellGeology
    Inherits Window

    Public isApply As Boolean = False
    Sub New()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        isApply = True
        Me.Close()
    End Sub

    Private Sub Win_SetWellGeology_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub

End Class
