Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Dialog for one groundwater level record. cb_Image holds one ComboBoxItem per symbol, each with
''' an Image of h1.png to h6.png; win_TechnicalScheme_Edit stores the chosen image's source string
''' and finds the index again from the file name.
''' </summary>
Public Class win_TechnicalData_GWLevel
    ''' <summary>
    ''' Stays False on Cancel, Escape or the window's close box; only OK with a numeric depth sets
    ''' it.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The caller converts the depth with CDec, so it must be numeric before isApply is set. A
        ' symbol is always selected, the first one by default.
        If IsNumeric(txt_Depth.Text) Then
            isApply = True
            Me.Close()
        Else
            MessageBox.Show("Set value of depth.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
        End If
    End Sub

    Private Sub win_TechnicalData_GWLevel_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
