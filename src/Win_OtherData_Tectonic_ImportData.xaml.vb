' Maps columns of an imported string table to depth, angle and magnitude, and turns each row into
' a tectonic data row. Before ShowDialog the caller fills dt, dataGrid and the three combo boxes
' with the header names, and it reads mydata after the dialog closes. Loaded preselects columns by
' name. The convert button fills mydata and closes; every other way out leaves mydata unchanged.
Imports System.Windows

Public Class win_OtherData_Tectonic_ImportData
    Public dt As New DataTable
    Public mydata As New List(Of myDataClass.TectonicData)

    Private Sub win_OtherData_Tectonic_ImportData_KeyDown(sender As Object, e As Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub


    Private Sub win_OtherData_Tectonic_ImportData_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Case-insensitive substring match. The loop does not stop at the first match, so the
            ' last matching header wins: "Depth" followed by "Dep_err" selects "Dep_err". With no
            ' match the index stays -1 and that value is not read.
            For i = 0 To cb_Depth.Items.Count - 1
                If cb_Depth.Items(i).ToString.ToLower.Contains("dep") = True Then
                    cb_Depth.SelectedIndex = i
                End If
            Next
            For i = 0 To cb_Angle.Items.Count - 1
                If cb_Angle.Items(i).ToString.ToLower.Contains("ang") = True Then
                    cb_Angle.SelectedIndex = i
                End If
            Next
            For i = 0 To cb_Magnitude.Items.Count - 1
                If cb_Magnitude.Items(i).ToString.ToLower.Contains("mag") = True Then
                    cb_Magnitude.SelectedIndex = i
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Combo indexes match the column indexes of dt because the lists were filled in column order.
    ''' An unmapped value stays 0. Text that CDec cannot read raises "Parsing Error" and leaves the
    ''' dialog open. Rows converted before that are taken out of mydata again.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim angle, depth, magnitude As Decimal
        Dim startCount As Integer = mydata.Count
        Try
            For i = 0 To dt.Rows.Count - 1
                If cb_Depth.SelectedIndex >= 0 Then
                    ' CDec reads the text with the current culture's number settings. A null field
                    ' from a short row also throws.
                    depth = CDec(dt.Rows(i)(cb_Depth.SelectedIndex))
                End If
                If cb_Angle.SelectedIndex >= 0 Then
                    angle = CDec(dt.Rows(i)(cb_Angle.SelectedIndex))
                End If
                If cb_Magnitude.SelectedIndex >= 0 Then
                    magnitude = CDec(dt.Rows(i)(cb_Magnitude.SelectedIndex))
                End If
                ' The constructor takes angle, magnitude, depth in that order. The IDs are left
                ' empty for the calling window to fill in.
                Dim it As New myDataClass.TectonicData(Nothing, Nothing, angle, magnitude, depth)
                mydata.Add(it)
                depth = Nothing
                angle = Nothing
                magnitude = Nothing
            Next
            Me.Close()
        Catch ex As Exception
            mydata.RemoveRange(startCount, mydata.Count - startCount)
            MessageBox.Show(ex.Message, "Parsing Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
End Class
