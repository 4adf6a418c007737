' Lets the user switch every section entry in myList on or off at once. The checked and unchecked
' handlers set IsVisible on each item of the bound list and then rebind it, while Button1 or
' Escape closes the window.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Ribbon
Class Win_Map_SetSections

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub chck_Visibility_Unchecked(sender As Object, e As RoutedEventArgs)
        Try
            Dim myLs As New List(Of WellsMap.SectionList)
            ' ItemsSource must hold a List(Of WellsMap.SectionList); if it holds any other type or
            ' Nothing, the code throws and the Catch shows the message in a box.
            myLs = Me.myList.ItemsSource
            For i As Integer = 0 To myLs.Count - 1
                myLs(i).IsVisible = False
            Next
            ' Clearing the source and reassigning the same list makes the control rebuild its
            ' rows, so they show the new IsVisible values.
            Me.myList.ItemsSource = Nothing
            Me.myList.ItemsSource = myLs
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub chck_Visibility_Checked(sender As Object, e As RoutedEventArgs)
        Try
            Dim myLs As New List(Of WellsMap.SectionList)
            myLs = Me.myList.ItemsSource
            For i As Integer = 0 To myLs.Count - 1
                myLs(i).IsVisible = True
            Next
            Me.myList.ItemsSource = Nothing
            Me.myList.ItemsSource = myLs
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Win_Map_SetSections_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
