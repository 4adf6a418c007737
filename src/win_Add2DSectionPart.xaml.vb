Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for win_Add2DSectionPart.xaml. The caller sets lst_Sections.ItemsSource to
''' the sections to choose from and, when IsApply is True, reads lst_Sections2.Items in order.
''' </summary>
Partial Public Class win_Add2DSectionPart

    ''' <summary>
    ''' Set to True only by OK. Cancel, Escape and the window's close box all leave it False.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends the section selected on the left, so the right list keeps the order of the clicks.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        If Not IsNothing(lst_Sections.SelectedItem) Then
            lst_Sections2.Items.Add(lst_Sections.SelectedItem)
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        If lst_Sections2.SelectedIndex >= 0 Then
            lst_Sections2.Items.RemoveAt(lst_Sections2.SelectedIndex)
        End If
    End Sub

    Private Sub win_Add2DSectionPart_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

End Class
