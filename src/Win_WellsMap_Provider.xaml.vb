' A dialog that closes on every action and records in IsApply whether the user confirmed the
' choice or left without applying it.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Ribbon

Class Win_WellsMap_Provider
    ''' <summary>
    ''' Becomes True only through Button2 or a double-click on cb_MapProvider; Button1 and Escape
    ''' close the window with it still False.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

    Private Sub cb_MapProvider_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles cb_MapProvider.MouseDoubleClick
        IsApply = True
        Me.Close()
    End Sub

    Private Sub Win_WellsMap_Provider_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
