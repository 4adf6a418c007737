' Builds a live preview of a linear gradient from two color choosers, cnv_1 and cnv_2, and a
' layout list, ComboBox1, and paints it on myGradient's background. Three handlers rebuild the one
' shared brush, Grad, in place with the same switch on the selected index: the combo changing and
' either color changing. Loaded sets the index to 0, which produces the first preview. Button2
' sets IsApply and closes, while Button1 and Escape close with it still False. Grad stays public,
' so it is readable in either case.
Imports System.Windows
Imports System.Windows.Media

Public Class WinLinearBackground
    'Fields
    Public Grad As New LinearGradientBrush
    ''' <summary>
    ''' Stays False unless Button2 is clicked, which is the only place that sets it.
    ''' </summary>
    Public IsApply As Boolean = False

    Private Sub ComboBox1_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles ComboBox1.SelectionChanged
        ' Clearing first is needed because every case adds its stops. Without it, stops pile up on
        ' each event, and two rebuilds in case 0 would leave four stops with duplicate offsets.
        Grad.GradientStops.Clear()
        ' An index of -1 (nothing selected) or above 5 matches no case. Grad is then left with no
        ' stops after the Clear, and myGradient.Background is not reassigned.
        Select Case ComboBox1.SelectedIndex
            Case 0
                ' Case 0 runs from (0,0.5) to (1,0.5) in the brush's default relative coordinates,
                ' a left-to-right fade through the vertical middle, with cnv_1's color at the left
                ' edge and cnv_2's at the right.
                Grad.StartPoint = New Point(0, 0.5)
                Grad.EndPoint = New Point(1, 0.5)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                ' Each case ends by assigning Grad to the preview, so myGradient shows the stops
                ' just built.
                myGradient.Background = Grad
            Case 1
                ' Case 1 runs from the top-left corner (0,0) to the bottom-right corner (1,1), a
                ' diagonal fade from cnv_1 to cnv_2.
                Grad.StartPoint = New Point(0, 0)
                Grad.EndPoint = New Point(1, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 2
                ' Case 2 runs from the top-right corner (1,0) to the bottom-left corner (0,1), the
                ' opposite diagonal to case 1.
                Grad.StartPoint = New Point(1, 0)
                Grad.EndPoint = New Point(0, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 3
                ' Case 3 is vertical, top to bottom, with three stops: cnv_1 at 0, cnv_2 at 0.5
                ' and cnv_1 again at 1. The second color forms a band in the middle that fades
                ' back to the first at both top and bottom.
                Grad.StartPoint = New Point(0.5, 0)
                Grad.EndPoint = New Point(0.5, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 0.5
                Grad.GradientStops.Add(g2)
                Dim g3 As New GradientStop
                g3.Color = cnv_1.SelectedColor
                g3.Offset = 1
                Grad.GradientStops.Add(g3)
                myGradient.Background = Grad
            Case 4
                ' Case 4 has the same top-to-bottom geometry as case 3 but only two stops, a plain
                ' fade from cnv_1 at the top to cnv_2 at the bottom.
                Grad.StartPoint = New Point(0.5, 0)
                Grad.EndPoint = New Point(0.5, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 5
                ' Case 5 is horizontal like case 0 but uses the three-stop pattern of case 3:
                ' cnv_1 at both the left and right edges and cnv_2 in the center at offset 0.5.
                Grad.StartPoint = New Point(0, 0.5)
                Grad.EndPoint = New Point(1, 0.5)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 0.5
                Grad.GradientStops.Add(g2)
                Dim g3 As New GradientStop
                g3.Color = cnv_1.SelectedColor
                g3.Offset = 1
                Grad.GradientStops.Add(g3)
                myGradient.Background = Grad
        End Select
    End Sub

    ''' <summary>
    ''' Repeats the SelectionChanged logic case for case. It reads both colors from the choosers
    ''' rather than from e, so the result is the same whichever chooser changed. Any edit to a
    ''' layout must be made in all three handlers, or the preview will differ depending on what the
    ''' user touched last.
    ''' </summary>
    Private Sub cnv_2_SelectedColorChanged(sender As System.Object, e As System.Windows.RoutedPropertyChangedEventArgs(Of System.Windows.Media.Color)) Handles cnv_2.SelectedColorChanged
        Grad.GradientStops.Clear()
        ' The layout comes from the combo's current index, so changing cnv_2 keeps the chosen
        ' direction and only swaps the color at its stops, which are offset 1 in cases 0, 1, 2 and
        ' 4 and offset 0.5 in cases 3 and 5.
        Select Case ComboBox1.SelectedIndex
            Case 0
                Grad.StartPoint = New Point(0, 0.5)
                Grad.EndPoint = New Point(1, 0.5)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 1
                Grad.StartPoint = New Point(0, 0)
                Grad.EndPoint = New Point(1, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 2
                Grad.StartPoint = New Point(1, 0)
                Grad.EndPoint = New Point(0, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 3
                Grad.StartPoint = New Point(0.5, 0)
                Grad.EndPoint = New Point(0.5, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 0.5
                Grad.GradientStops.Add(g2)
                Dim g3 As New GradientStop
                g3.Color = cnv_1.SelectedColor
                g3.Offset = 1
                Grad.GradientStops.Add(g3)
                myGradient.Background = Grad
            Case 4
                Grad.StartPoint = New Point(0.5, 0)
                Grad.EndPoint = New Point(0.5, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 5
                Grad.StartPoint = New Point(0, 0.5)
                Grad.EndPoint = New Point(1, 0.5)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 0.5
                Grad.GradientStops.Add(g2)
                Dim g3 As New GradientStop
                g3.Color = cnv_1.SelectedColor
                g3.Offset = 1
                Grad.GradientStops.Add(g3)
                myGradient.Background = Grad
        End Select
    End Sub

    ''' <summary>
    ''' Same rebuild as the other two handlers, here triggered by cnv_1. In the three-stop layouts,
    ''' cases 3 and 5, cnv_1's color appears at both ends, so one change here updates two stops.
    ''' </summary>
    Private Sub cnv_1_SelectedColorChanged(sender As System.Object, e As System.Windows.RoutedPropertyChangedEventArgs(Of System.Windows.Media.Color)) Handles cnv_1.SelectedColorChanged
        Grad.GradientStops.Clear()
        ' Like the other handlers, an index outside 0 to 5 leaves Grad cleared with no stops.
        Select Case ComboBox1.SelectedIndex
            Case 0
                Grad.StartPoint = New Point(0, 0.5)
                Grad.EndPoint = New Point(1, 0.5)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 1
                Grad.StartPoint = New Point(0, 0)
                Grad.EndPoint = New Point(1, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 2
                Grad.StartPoint = New Point(1, 0)
                Grad.EndPoint = New Point(0, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 3
                Grad.StartPoint = New Point(0.5, 0)
                Grad.EndPoint = New Point(0.5, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 0.5
                Grad.GradientStops.Add(g2)
                Dim g3 As New GradientStop
                g3.Color = cnv_1.SelectedColor
                g3.Offset = 1
                Grad.GradientStops.Add(g3)
                myGradient.Background = Grad
            Case 4
                Grad.StartPoint = New Point(0.5, 0)
                Grad.EndPoint = New Point(0.5, 1)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 1
                Grad.GradientStops.Add(g2)
                myGradient.Background = Grad
            Case 5
                Grad.StartPoint = New Point(0, 0.5)
                Grad.EndPoint = New Point(1, 0.5)
                Dim g1 As New GradientStop
                g1.Color = cnv_1.SelectedColor
                g1.Offset = 0
                Grad.GradientStops.Add(g1)
                Dim g2 As New GradientStop
                g2.Color = cnv_2.SelectedColor
                g2.Offset = 0.5
                Grad.GradientStops.Add(g2)
                Dim g3 As New GradientStop
                g3.Color = cnv_1.SelectedColor
                g3.Offset = 1
                Grad.GradientStops.Add(g3)
                myGradient.Background = Grad
        End Select
    End Sub

    Private Sub WinLinearBackground_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the same way as Button1, leaving IsApply False.
        If (e.Key = System.Windows.Input.Key.Escape) Then Close()
    End Sub

    Private Sub WinLinearBackground_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' Setting the index raises SelectionChanged when it actually changes, which builds the
        ' initial left-to-right gradient. Without this, Grad has no stops until the user picks a
        ' layout or a color.
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Cancel path: closes with IsApply still False. Grad keeps whatever was last previewed, so
        ' IsApply is the only thing that marks this outcome.
        Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The flag is set before Close, so it is already True once the window has closed.
        IsApply = True
        Close()
    End Sub
End Class
