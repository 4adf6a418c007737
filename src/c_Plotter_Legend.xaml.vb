' Handles the legend control's click events, each of which opens a modal dialog or input box and
' applies the result only when the user confirms it. Background, border and margin settings change
' the control itself. Font, color and interval settings go to the three axis objects and to
' MyPlot, and MyPlot.RefreshPlot(True) then redraws the plot. Each handler catches any exception
' and shows its message in an error box, so no error leaves the handler.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media

Partial Public Class c_Plotter_Legend
    Inherits System.Windows.Controls.UserControl

    Private Sub Background_SolidColor_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim clr As New WinColor

            clr.ShowDialog()

            ' IsApply is the only check on the dialog's outcome, so closing it without applying
            ' leaves the background unchanged.
            If clr.IsApply = True Then
                Me.Background = New SolidColorBrush(clr.myColorCanvas.SelectedColor)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Backgound_LinearGradient_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim myGr As New WinLinearBackground

            myGr.ShowDialog()
            ' The new background is read from the Background of the dialog's preview element,
            ' whatever brush type that element holds.
            If myGr.IsApply = True Then Me.Background = myGr.myGradient.Background
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Background_RadialGradient_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim myGr As New WinRadialBackgroundDialog

            myGr.ShowDialog()
            If myGr.IsApply = True Then Me.Background = myGr.myGradient.Background
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BorderColor_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim clr As New WinColor

            ' The dialog opens on the current border color. This cast needs BorderBrush to be a
            ' SolidColorBrush: a gradient brush throws here, and the catch block reports the
            ' error.
            Dim bfillColor As SolidColorBrush = Me.BorderBrush
            clr.myColorCanvas.SelectedColor = bfillColor.Color

            clr.ShowDialog()

            If clr.IsApply = True Then
                Me.BorderBrush = New SolidColorBrush(clr.myColorCanvas.SelectedColor)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SchemeMargin_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim myV As New Decimal(Me.Margin.Left)
            ' A cleared or cancelled box, or text that is not a number, changes nothing.
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", Me.Margin.Left), myV) Then Exit Sub
            ' The input is compared with the stored left margin, which already includes the added
            ' 5. For example, typing 10 gives Thickness(15, 15, 15, 0): three sides get the same
            ' offset and the bottom is always 0.
            If myV >= 0 And myV <> Me.Margin.Left Then
                Me.Margin = New Thickness(myV + 5, myV + 5, myV + 5, 0)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BorderWidth_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim myV As New Decimal(Me.BorderThickness.Left)
            ' A cleared or cancelled box returns an empty string, so TryParse fails and nothing
            ' changes.
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", Me.BorderThickness.Left), myV) Then Exit Sub
            If myV >= 0 And myV <> Me.BorderThickness.Left Then
                ' One value sets all four sides, so typing 2 gives Thickness(2). The check above
                ' rejects negative values.
                Me.BorderThickness = New Thickness(Convert.ToDouble(myV))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub clearText_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' Replaces the editable text's whole document with a fresh template: a bold 14-point
            ' heading followed by a 10-point placeholder line.
            Dim doc As New FlowDocument

            Dim p As New Paragraph
            p.FontSize = 14
            ' Zero padding and margin on both paragraphs keep the heading and body lines close
            ' together.
            p.Padding = New Thickness(0)
            p.Margin = New Thickness(0)
            p.FontWeight = FontWeights.ExtraBold
            p.Foreground = New SolidColorBrush(Colors.SteelBlue)
            p.Inlines.Add("Plot Item Header")
            doc.Blocks.Add(p)

            Dim p1 As New Paragraph
            p1.FontSize = 10
            p1.Padding = New Thickness(0)
            p1.Margin = New Thickness(0)
            p1.FontWeight = FontWeights.Normal
            p1.Foreground = New SolidColorBrush(Colors.Black)
            p1.Inlines.Add("Header content (write directly here)...")
            doc.Blocks.Add(p1)

            MyText.Document = doc

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AxisFont_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try

            Dim dlg As New System.Windows.Forms.FontDialog

            ' The dialog starts from the linear axis font only, and the only style mapped across
            ' is Bold versus Regular.
            If my_Ln_Axis.FontWeight = FontWeights.Bold Then
                dlg.Font = New System.Drawing.Font(my_Ln_Axis.Font, CType(my_Ln_Axis.FontSize, Single), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
            Else
                dlg.Font = New System.Drawing.Font(my_Ln_Axis.Font, CType(my_Ln_Axis.FontSize, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            End If

            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' The family name and point size from the dialog go to all three axes, so they
                ' stay the same. Italic and underline choices are not used.
                my_Ln_Axis.Font = dlg.Font.FontFamily.Name
                my_Ln_Axis.FontSize = dlg.Font.Size

                my_DateAxis.Font = dlg.Font.FontFamily.Name
                my_DateAxis.FontSize = dlg.Font.Size

                my_Log_Axis.Font = dlg.Font.FontFamily.Name
                my_Log_Axis.FontSize = dlg.Font.Size
                If dlg.Font.Bold = True Then
                    my_Ln_Axis.FontWeight = FontWeights.Bold
                    my_DateAxis.FontWeight = FontWeights.Bold
                    my_Log_Axis.FontWeight = FontWeights.Bold
                Else
                    my_Ln_Axis.FontWeight = FontWeights.Regular
                    my_DateAxis.FontWeight = FontWeights.Regular
                    my_Log_Axis.FontWeight = FontWeights.Regular
                End If
                ' The axis changes show on screen only after this refresh.
                MyPlot.RefreshPlot(True)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AxisColor_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim clr As New WinColor

            clr.ShowDialog()

            If clr.IsApply = True Then
                ' The color is set on the plot as a whole rather than on each axis, and the plot
                ' applies it when it redraws.
                MyPlot.TextColor = clr.myColorCanvas.SelectedColor
                MyPlot.RefreshPlot(True)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub AxisInterval_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim myV As New Decimal(my_Ln_Axis.IntervalLength)
            ' The result of TryParse is not checked here. When parsing fails, TryParse sets myV to
            ' 0, so the strictly positive check below rejects it.
            Decimal.TryParse(InputBox("Type values inverval.", "Border Width", my_Ln_Axis.IntervalLength), myV)
            ' The interval must be greater than zero and different from the current one. The check
            ' reads the linear axis, but all three axes then get the same value.
            If myV > 0 And myV <> my_Ln_Axis.IntervalLength Then
                my_Log_Axis.IntervalLength = CType(myV, Double)
                my_Ln_Axis.IntervalLength = CType(myV, Double)
                my_DateAxis.IntervalLength = CType(myV, Double)
                MyPlot.RefreshPlot(True)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
