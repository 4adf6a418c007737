''' <summary>
''' Asks for a number of plot body columns (or rows, when the caller changes Title and lbl_Des).
''' The caller presets up_ColumnNumber and reads it back after the window closes.
''' </summary>
Public Class WinBodyColumnDefinition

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

    Private Sub WinBodyColumnDefinition_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then Me.Close()

    End Sub

End Class
