' When the control loads, shows in myScheme the technical scheme whose ID equals ItemID, handing
' it both the matching entry and WellID.
Imports System.Windows

Public Class c_View_TechnicalScheme_Table
    Public WellID As String
    Public ItemID As String

    Private Sub c_View_TechnicalScheme_Table_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Only the first matching entry is taken. If none matches, myTemp(0) throws and the
            ' Catch reports it in a message box.
            Dim myTemp As New List(Of myDataClass.TechnicalData_Group)
            For i = 0 To My.Application.TechnicalScheme_List.Count - 1
                If My.Application.TechnicalScheme_List(i).ID = ItemID Then
                    myTemp.Add(My.Application.TechnicalScheme_List(i))
                    Exit For
                End If
            Next

            ' Both values are assigned before RedrawScheme is called, so the redraw works with
            ' them.
            myScheme.well = myTemp(0)

            myScheme.WellID = WellID

            myScheme.RedrawScheme()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub


    Private Sub c_View_TechnicalScheme_Table_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged

    End Sub

    Private Sub ScrollViewer1_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles ScrollViewer1.SizeChanged


    End Sub
End Class
