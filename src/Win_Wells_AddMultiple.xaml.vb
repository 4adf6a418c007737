Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Adds several wells at once. The rows are new Well_Item objects edited in myGrid; they join
''' My.Application.WellsList only when "Add Wells" is pressed.
''' </summary>
Public Class Win_Wells_AddMultiple

    Public Wells As New List(Of myDataClass.Well_Item)

    Private Sub Win_Wells_AddMultiple_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub

    Private Sub Win_Wells_AddMultiple_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        myGrid.ItemsSource = Nothing
        myGrid.ItemsSource = Wells
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' New rows get a numbered name that counts the wells already in the program, and zeros
        ' that are edited in the grid.
        Wells.Add(New myDataClass.Well_Item("Well " & My.Application.WellsList.Count + Wells.Count + 1, "", 0, 0, 0, 0, 0, 0, False))
        myGrid.ItemsSource = Nothing
        myGrid.ItemsSource = Wells
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            Dim mc As c_WellsList
            Dim uc As MainWindow

            ' Every row needs a name, as a single new well does; otherwise nothing is added.
            For i As Integer = 0 To Wells.Count - 1
                If IsNothing(Wells(i).Name) OrElse Wells(i).Name = "" Then
                    MessageBox.Show("Name of Well is required parameter.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Return
                End If
            Next

            For i As Integer = 0 To Wells.Count - 1
                My.Application.WellsList.Add(Wells(i))
            Next

            ' As with a single new well, the list is refreshed through the main window's
            ' wndDocuments, which holds the c_WellsList.
            uc = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)
            mc = DirectCast(DirectCast(uc.wndDocuments, ContentControl).Content, c_WellsList)
            mc.WellsList_Refresh()

            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click
        Try
            Dim win As New win_Wells_AddMultiple_Paste
            win.ShowDialog()
            ' The pasted wells are added after the rows already in the grid.
            If win.isApply And win.Wells.Count > 0 Then
                Wells.AddRange(win.Wells)
                myGrid.ItemsSource = Nothing
                myGrid.ItemsSource = Wells
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
