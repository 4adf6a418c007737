' Modal dialog for editing one section's display settings; after ShowDialog returns, the caller
' reads isApply to decide whether to keep the edits.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input


Public Class _3DProfiles_Item
    ''' <summary>
    ''' Becomes True only through Button2; Escape and Button1 close with it False, so the caller
    ''' discards the edits.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub _3DProfiles_Item_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = System.Windows.Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        isApply = True
        Me.Close()
    End Sub
End Class
