''' <summary>
''' The radial twin of WinLinearBackground. Grad is one brush changed in place by every handler.
''' The preview border and any caller reading Grad share that same instance, so callers should
''' check IsApply before using it.
''' </summary>
Public Class WinRadialBackgroundDialog
    'Fields
    Public Grad As New RadialGradientBrush
    ''' <summary>
    ''' Only Apply sets this. Cancel, Escape and the title bar close with it False, while Grad still
    ''' holds the last preview.
    ''' </summary>
    Public IsApply As Boolean = False

    ''' <summary>
    ''' Rebuilds Grad from the selected pattern and both canvas colours. The pattern change and both
    ''' colour changes call this one body.
    ''' </summary>
    Private Sub RedrawGradient()
        ' Clearing first lets each rebuild start fresh; without it, stops would pile up on every
        ' change.
        Grad.GradientStops.Clear()
        ' Indexes follow the ComboBoxItem order in the XAML. Points are relative to the border's
        ' box, so (0,0) is the top-left corner. Colour 1 sits at the centre point and colour 2 at
        ' the edge of the ellipse; a corner centre needs radius 1 to reach the far corners.
        Select Case ComboBox1.SelectedIndex
            Case 0
                Grad.Center = New Point(0.5, 0.5)
                Grad.RadiusX = 0.5
                Grad.RadiusY = 0.5
            Case 1
                Grad.Center = New Point(0, 0)
                Grad.RadiusX = 1
                Grad.RadiusY = 1
            Case 2
                Grad.Center = New Point(1, 0)
                Grad.RadiusX = 1
                Grad.RadiusY = 1
            Case 3
                Grad.Center = New Point(0, 1)
                Grad.RadiusX = 1
                Grad.RadiusY = 1
            Case 4
                Grad.Center = New Point(1, 1)
                Grad.RadiusX = 1
                Grad.RadiusY = 1
            Case 5
                Grad.Center = New Point(0.5, 0.5)
                Grad.RadiusX = 0.5
                Grad.RadiusY = 0.5
            Case Else
                ' Index -1 matches no pattern and leaves Grad with no stops.
                Exit Sub
        End Select
        ' The gradient starts where it is centred.
        Grad.GradientOrigin = Grad.Center

        Dim g1 As New GradientStop
        g1.Color = cnv_1.SelectedColor
        g1.Offset = 0
        Grad.GradientStops.Add(g1)
        Dim g2 As New GradientStop
        g2.Color = cnv_2.SelectedColor
        If ComboBox1.SelectedIndex = 5 Then
            ' Mirrored: colour 1 at the centre and at the edge, colour 2 in the ring between.
            g2.Offset = 0.5
            Grad.GradientStops.Add(g2)
            Dim g3 As New GradientStop
            g3.Color = cnv_1.SelectedColor
            g3.Offset = 1
            Grad.GradientStops.Add(g3)
        Else
            g2.Offset = 1
            Grad.GradientStops.Add(g2)
        End If
        ' The same instance is assigned every time, so later stop edits already show through it.
        myGradient.Background = Grad
    End Sub

    Private Sub ComboBox1_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles ComboBox1.SelectionChanged
        RedrawGradient()
    End Sub

    Private Sub cnv_1_SelectedColorChanged(sender As System.Object, e As System.Windows.RoutedPropertyChangedEventArgs(Of System.Windows.Media.Color)) Handles cnv_1.SelectedColorChanged
        RedrawGradient()
    End Sub

    Private Sub cnv_2_SelectedColorChanged(sender As System.Object, e As System.Windows.RoutedPropertyChangedEventArgs(Of System.Windows.Media.Color)) Handles cnv_2.SelectedColorChanged
        RedrawGradient()
    End Sub

    Private Sub WinRadialBackgroundDialog_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes like Cancel and leaves IsApply False.
        If (e.Key = System.Windows.Input.Key.Escape) Then Close()
    End Sub

    Private Sub WinRadialBackgroundDialog_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' ComboBox1 starts with no selection, so this change from -1 raises SelectionChanged and
        ' draws the first preview.
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        IsApply = True
        Close()
    End Sub
End Class
