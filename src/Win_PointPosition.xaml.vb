' Collects a distance (X) and an altitude (Y) from two text boxes and checks each against
' inclusive limits that the caller must set in MinX, MaxX, MinY and MaxY. The window reports which
' action was chosen through mode. Two buttons close the window with "Move" or "Add New", but only
' when both values pass. Another button closes it with "Close", and four more copy a limit into a
' box. The caller reads mode, together with the text boxes, once the window has closed.
Imports System
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for Win_PointPosition.xaml
''' </summary>
Partial Public Class Win_PointPosition
    Inherits Window


    ''' <summary>
    ''' The default "Close" is what the caller sees when the window is shut by Escape or the title
    ''' bar without a validated choice.
    ''' </summary>
    Public mode As String = "Close"
    ''' <summary>
    ''' These all default to zero, so if they are left unset the only value accepted on either axis
    ''' is 0.
    ''' </summary>
    Public MinX, MinY, MaxX, MaxY As Decimal
    Sub New()
        InitializeComponent()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' If either box is not numeric, the click does nothing and shows no message.
        If IsNumeric(txt_X.Text) And IsNumeric(txt_Y.Text) Then
            ' The bounds are inclusive and X is checked before Y. For example, with MinX 0 and
            ' MaxX 50, an X of 50 passes but 50.1 shows the distance message.
            If CDbl(txt_X.Text) >= MinX And CDbl(txt_X.Text) <= MaxX Then
                If CDbl(txt_Y.Text) >= MinY And CDbl(txt_Y.Text) <= MaxY Then
                    mode = "Move"
                    Me.Close()
                Else
                    MessageBox.Show("The altitude parameter is set out of the available range (" & MinY & " - " & MaxY & ").", "Error", MessageBoxButton.OK)
                End If
            Else
                MessageBox.Show("The distance parameter is set out of the available range (" & MinX & " - " & MaxX & ").", "Error", MessageBoxButton.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This runs the same checks as Button2_Click and differs only in the mode it sets.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        If IsNumeric(txt_X.Text) And IsNumeric(txt_Y.Text) Then
            If CDbl(txt_X.Text) >= MinX And CDbl(txt_X.Text) <= MaxX Then
                If CDbl(txt_Y.Text) >= MinY And CDbl(txt_Y.Text) <= MaxY Then
                    mode = "Add New"
                    Me.Close()
                Else
                    MessageBox.Show("The altitude parameter is set out of the available range (" & MinY & " - " & MaxY & ").", "Error", MessageBoxButton.OK)
                End If
            Else
                MessageBox.Show("The distance parameter is set out of the available range (" & MinX & " - " & MaxX & ").", "Error", MessageBoxButton.OK)
            End If
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        mode = "Close"
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        ' The Decimal limit is converted to text implicitly, so the box then holds a value that
        ' passes the range check exactly.
        txt_X.Text = MinX
    End Sub

    Private Sub Button5_Click(sender As Object, e As RoutedEventArgs) Handles Button5.Click
        txt_X.Text = MaxX
    End Sub

    Private Sub Button6_Click(sender As Object, e As RoutedEventArgs) Handles Button6.Click
        txt_Y.Text = MinY
    End Sub

    Private Sub Button7_Click(sender As Object, e As RoutedEventArgs) Handles Button7.Click
        txt_Y.Text = MaxY
    End Sub

    Private Sub Win_PointPosition_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the window without touching mode.
        If e.Key = Key.Escape Then Me.Close()
    End Sub


End Class
