' Confirmation dialog: Button2 sets the public isApply flag and closes, while Button1 and Escape
' just close, so the caller reads isApply afterwards.
Imports System.Windows
Imports OxyPlot
Imports OxyPlot.Series
Imports OxyPlot.Wpf
Imports OxyPlot.Data
''' <summary>
''' Interaction logic for Win_Plotter_DeleteSelectedScheme.xaml
''' </summary>
Partial Public Class Win_Plotter_DeleteSelectedScheme

    ''' <summary>
    ''' Starts False, so closing the window any other way reads as declined.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' Set before Close so the flag is ready when the caller resumes.
        isApply = True
        Me.Close()

    End Sub


    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    Private Sub Win_Plotter_DeleteSelectedScheme_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If

    End Sub
End Class
