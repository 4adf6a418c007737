Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Dialog for one piezometer record. win_TechnicalScheme_Edit fills the text boxes before
''' ShowDialog when it edits a row, and reads them back when IsAdd is True.
''' </summary>
Public Class win_TechnicalData_AddPiezometer
    ''' <summary>
    ''' Stays False on Cancel, Escape or the window's close box; only OK with numeric values sets it.
    ''' </summary>
    Public IsAdd As Boolean = False

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The caller converts all four text boxes with CDec, so each must be numeric before IsAdd
        ' is set.
        If IsNumeric(txt_Depth.Text) And IsNumeric(txt_FilterFrom.Text) And IsNumeric(txt_FilterTo.Text) And IsNumeric(txt_WaterLevel.Text) Then
            IsAdd = True
            Me.Close()
        Else
            MessageBox.Show("Set values of depth, filter from, filter to and water level.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
        End If
    End Sub

    Private Sub win_TechnicalData_AddPiezometer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
