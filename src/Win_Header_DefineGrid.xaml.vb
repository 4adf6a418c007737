''' <summary>
''' Asks for the number of columns and rows of the header grid. The caller presets and reads back
''' each combo's SelectedIndex, which is the count minus 1.
''' </summary>
Public Class Win_Header_DefineGrid

    ''' <summary>
    ''' Set only by OK; Cancel, Escape or closing the window leave it False for the caller.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.IsApply = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Win_Header_DefineGrid_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then Me.Close()

    End Sub

End Class
