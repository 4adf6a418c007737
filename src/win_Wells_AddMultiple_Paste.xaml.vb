Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' The paste step of Win_Wells_AddMultiple: tab-separated lines, for example cells copied from a
''' spreadsheet, become new Well_Item objects in Wells. The columns are taken in a fixed order, so
''' there is no header line.
''' </summary>
Public Class win_Wells_AddMultiple_Paste

    Public Wells As New List(Of myDataClass.Well_Item)
    ''' <summary>
    ''' Set only by OK; Cancel, Escape and the window's close box leave it False.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub win_Wells_AddMultiple_Paste_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Wells.Clear()

        Dim parsor As New Microsoft.VisualBasic.FileIO.TextFieldParser(New IO.StringReader(txt_Data.Text))
        parsor.TextFieldType = FileIO.FieldType.Delimited
        parsor.Delimiters = {vbTab}

        Try
            While parsor.EndOfData = False
                Dim field As String() = parsor.ReadFields()
                ' Missing columns stay empty, and TryParse leaves a number at 0 when its text is
                ' empty or not numeric, as for a single new well.
                Dim values(7) As String
                For i As Integer = 0 To Math.Min(field.Length, 8) - 1
                    values(i) = field(i)
                Next
                Dim tempDepth As Double, tempX As Double, tempY As Double, tempZ As Double, tempLat As Double, tempLon As Double
                Double.TryParse(values(2), tempDepth)
                Double.TryParse(values(3), tempX)
                Double.TryParse(values(4), tempY)
                Double.TryParse(values(5), tempZ)
                Double.TryParse(values(6), tempLat)
                Double.TryParse(values(7), tempLon)

                Wells.Add(New myDataClass.Well_Item(values(0), values(1), tempDepth, tempX, tempY, tempZ, tempLat, tempLon, False))
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        isApply = True
        Me.Close()
    End Sub
End Class
