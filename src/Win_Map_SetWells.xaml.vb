' Bulk-edits the wells listed in myList. One checkbox pair sets IsVisible and another sets
' IsLabeled on every WellsList item, and each handler rebinds the list afterwards so the rows
' redraw. Button1 or Escape closes the window.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Ribbon
Imports GMap.NET.WindowsMedia
Class Win_Map_SetWells

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub chck_Visibility_Unchecked(sender As Object, e As RoutedEventArgs)
        Dim myLs As New List(Of WellsMap.WellsList)
        ' Expects ItemsSource to be a List(Of WellsMap.WellsList); there is no Try here, so if the
        ' source is Nothing or of a different type, the exception leaves the handler.
        myLs = Me.myList.ItemsSource
        For i As Integer = 0 To myLs.Count - 1
            myLs(i).IsVisible = False
        Next
        ' Resetting the source to Nothing before reassigning the same list forces the rows to be
        ' regenerated, because assigning the same reference again would not count as a change.
        Me.myList.ItemsSource = Nothing
        Me.myList.ItemsSource = myLs
    End Sub

    Private Sub chck_Visibility_Checked(sender As Object, e As RoutedEventArgs)
        Dim myLs As New List(Of WellsMap.WellsList)
        myLs = Me.myList.ItemsSource
        For i As Integer = 0 To myLs.Count - 1
            myLs(i).IsVisible = True
        Next
        Me.myList.ItemsSource = Nothing
        Me.myList.ItemsSource = myLs
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the visibility pair but drives IsLabeled, which these handlers
    ''' change without touching IsVisible.
    ''' </summary>
    Private Sub chck_Visibility2_Unchecked(sender As Object, e As RoutedEventArgs)
        Dim myLs As New List(Of WellsMap.WellsList)
        myLs = Me.myList.ItemsSource
        For i As Integer = 0 To myLs.Count - 1
            myLs(i).IsLabeled = False
        Next
        Me.myList.ItemsSource = Nothing
        Me.myList.ItemsSource = myLs
    End Sub

    Private Sub chck_Visibility2_Checked(sender As Object, e As RoutedEventArgs)
        Dim myLs As New List(Of WellsMap.WellsList)
        myLs = Me.myList.ItemsSource
        For i As Integer = 0 To myLs.Count - 1
            myLs(i).IsLabeled = True
        Next
        Me.myList.ItemsSource = Nothing
        Me.myList.ItemsSource = myLs
    End Sub

    Private Sub Win_Map_SetWells_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
