Imports OxyPlot.Annotations
Imports OxyPlot
Imports Microsoft.Win32
Imports System.Windows.Threading
Imports System.Windows.Resources
Imports WPFToolkit.Extended.Command
Imports System.Windows


Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' The 2D plot's ribbon tabs repeat the well plot's buttons on myActive2DPlot. Each handler does
    ''' nothing while no 2D plot is active. PlotDPI must be set before Plot_ResizePaper so the paper
    ''' is resized with the new resolution.
    ''' </summary>
    Private Sub rb_2DPlot_DPIResolution_60_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_60.Click
        ' The 60 dpi button writes a fixed value. Only the plot held in myActive2DPlot at the
        ' moment of the click is changed.
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 60
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Each resolution button overwrites PlotDPI outright, so the last button clicked wins. For
    ''' example, 300 followed by 75 leaves the plot at 75 dpi, and the paper is resized for 75.
    ''' </summary>
    Private Sub rb_2DPlot_DPIResolution_75_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_75.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 75
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    Private Sub rb_2DPlot_DPIResolution_96_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_96.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 96
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    Private Sub rb_2DPlot_DPIResolution_120_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_120.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 120
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' 150 dpi follows the same set-then-resize order as the other resolution handlers. Reversing
    ''' the two calls would resize the paper with the resolution from before the click.
    ''' </summary>
    Private Sub rb_2DPlot_DPIResolution_150_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_150.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 150
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    Private Sub rb_2DPlot_DPIResolution_200_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_200.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 200
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    Private Sub rb_2DPlot_DPIResolution_300_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_300.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 300
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    Private Sub rb_2DPlot_DPIResolution_400_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_400.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 400
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    Private Sub rb_2DPlot_DPIResolution_600_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_600.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 600
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' 800 is the highest fixed resolution offered here. Any other value would need another handler
    ''' with the same two steps.
    ''' </summary>
    Private Sub rb_2DPlot_DPIResolution_800_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_DPIResolution_800.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.PlotDPI = 800
            myActive2DPlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Asks for the paper width in centimetres. The box is prefilled with the current PlotWidth,
    ''' which is converted implicitly to the prompt's default text. The reply is parsed with
    ''' Decimal.TryParse under the current culture, so the decimal separator must match the system
    ''' setting.
    ''' </summary>
    Private Sub rb_2DPlot_Width_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Width.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim givenWidth As Decimal = 0
            ' Cancel, unparsable text, zero or a negative width leave the paper as it is.
            Decimal.TryParse(InputBox("Set plot paper width (in cm).", "Plot Paper Width", myActive2DPlot.PlotWidth), givenWidth)

            ' Worked case: typing 29.7 gives givenWidth 29.7, which passes the test, so PlotWidth
            ' becomes 29.7 before the paper is resized. Typing -5 parses but fails the test, so
            ' nothing changes.
            If givenWidth > 0 Then
                myActive2DPlot.PlotWidth = givenWidth
                ' The resize comes after the new width is stored, so the paper is rebuilt with the
                ' value just entered.
                myActive2DPlot.Plot_ResizePaper()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Height follows the width handler. Cancel returns an empty string, TryParse fails and leaves
    ''' givenHeight at 0, and the positive test then skips the update.
    ''' </summary>
    Private Sub rb_2DPlot_Height_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Height.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim givenHeight As Decimal = 0
            Decimal.TryParse(InputBox("Set plot paper height (in cm).", "Plot Paper Height", myActive2DPlot.PlotHeight), givenHeight)

            ' The strict greater-than test rejects 0 even though it parses. For example, "0"
            ' leaves the height as it was, while "14.8" sets PlotHeight to 14.8.
            If givenHeight > 0 Then
                myActive2DPlot.PlotHeight = givenHeight
                ' The resize runs only after PlotHeight has been assigned, for the same reason as
                ' in the width handler.
                myActive2DPlot.Plot_ResizePaper()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new WinColor dialog is built on every click. ShowDialog is modal, so IsApply and the
    ''' selected colour are read only after the user has closed it.
    ''' </summary>
    Private Sub rb_2DPlot_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Background_SolidColor.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                ' The new solid brush replaces whatever background the paper had, including a
                ' gradient set by the two handlers below.
                myActive2DPlot.Plot_Paper.Background = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The linear-gradient dialog keeps its result as the Background of its myGradient element.
    ''' That brush becomes the paper background only when IsApply is true.
    ''' </summary>
    Private Sub rb_2DPlot_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Background_LinearGradient.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetGradientLinear As New WinLinearBackground

            win_SetGradientLinear.ShowDialog()

            If win_SetGradientLinear.IsApply Then
                myActive2DPlot.Plot_Paper.Background = win_SetGradientLinear.myGradient.Background
            End If

        End If
    End Sub

    ''' <summary>
    ''' Works like the linear case, but through WinRadialBackgroundDialog. If the dialog is closed
    ''' without applying, the old background stays.
    ''' </summary>
    Private Sub rb_2DPlot_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Background_RadialGradient.Click
        If Not IsNothing(myActive2DPlot) Then

            Dim win_SetGradientRadial As New WinRadialBackgroundDialog

            win_SetGradientRadial.ShowDialog()

            If win_SetGradientRadial.IsApply Then
                myActive2DPlot.Plot_Paper.Background = win_SetGradientRadial.myGradient.Background
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the border brush changes here. The colour shows only where BorderThickness is above
    ''' zero, which rb_2DPlot_BorderWidth sets.
    ''' </summary>
    Private Sub rb_2DPlot_BorderColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_BorderColor.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActive2DPlot.Plot_Paper.BorderBrush = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The prompt is prefilled with the left side of the current border thickness only. If the
    ''' sides were set unevenly elsewhere, the other three sides are not shown.
    ''' </summary>
    Private Sub rb_2DPlot_BorderWidth_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_BorderWidth.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim givenThickness As Decimal = 0
            ' Uniform thickness on all four sides; zero is accepted, and empty or unparsable input
            ' changes nothing.
            If Not Decimal.TryParse(InputBox("Set plot paper border thickness.", "Plot Border Thickness", myActive2DPlot.Plot_Paper.BorderThickness.Left), givenThickness) Then Exit Sub

            ' Worked case: "2.5" sets 2.5 on every side, "0" removes the visible border, and "-1"
            ' parses but fails this test, so the border is kept.
            If givenThickness >= 0 Then
                ' The Decimal is converted implicitly to the Double that the uniform Thickness
                ' constructor takes.
                myActive2DPlot.Plot_Paper.BorderThickness = New Thickness(givenThickness)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Visible gives back the layout space that the hidden handler's collapse took away.
    ''' </summary>
    Private Sub rb_2DHeader_Visibility_Visible_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DHeader_Visibility_Visible.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.Plot_Header.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    Private Sub rb_2DHeader_Visibility_Hidden_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DHeader_Visibility_Hidden.Click
        If Not IsNothing(myActive2DPlot) Then
            ' Collapsed, so the header gives up its space in the paper layout.
            myActive2DPlot.Plot_Header.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Footer visibility works the same way as the header pair, but on Plot_Footer.
    ''' </summary>
    Private Sub rb_2DFooter_Visibility_Visible_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DFooter_Visibility_Visible.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.Plot_Footer.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Collapsing the footer also frees its layout space, as the header's hidden handler does.
    ''' </summary>
    Private Sub rb_2DFooter_Visibility_Hidden_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DFooter_Visibility_Hidden.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.Plot_Footer.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' The WinMargin dialog is filled with the header's current margin, with each Double turned
    ''' into text for its box. Unchanged boxes therefore write the same value back.
    ''' </summary>
    Private Sub rb_2DPlot_Header_Margin_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Header_Margin.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_setMargin As New WinMargin

            win_setMargin.txt_Left.Text = myActive2DPlot.Plot_Header.Margin.Left
            win_setMargin.txt_Bottom.Text = myActive2DPlot.Plot_Header.Margin.Bottom
            win_setMargin.txt_Right.Text = myActive2DPlot.Plot_Header.Margin.Right
            win_setMargin.txt_Top.Text = myActive2DPlot.Plot_Header.Margin.Top

            ' ShowDialog blocks until the user closes the dialog, so the four boxes hold the final
            ' edited text when read below.
            win_setMargin.ShowDialog()

            ' Only the apply step is guarded. If any box fails to convert, the assignment never
            ' happens and the old margin stays. No range check is made, so negative values pass
            ' through.
            Try
                If win_setMargin.IsApply Then
                    ' Thickness takes left, top, right, bottom; non-numeric text throws.
                    myActive2DPlot.Plot_Header.Margin = New Thickness(win_setMargin.txt_Left.Text, win_setMargin.txt_Top.Text, win_setMargin.txt_Right.Text, win_setMargin.txt_Bottom.Text)
                End If
            Catch ex As Exception
                ' Worked case: Left "5" and Top "abc" raise a conversion error. Its message is
                ' shown here and the header margin is left untouched.
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same colour-dialog pattern as the paper background, applied to Plot_Header only.
    ''' </summary>
    Private Sub rb_2DPlot_Header_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Header_Background_SolidColor.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActive2DPlot.Plot_Header.Background = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The header takes the brush from the linear dialog's myGradient element when applied.
    ''' </summary>
    Private Sub rb_2DPlot_Header_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Header_Background_LinearGradient.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetGradientLinear As New WinLinearBackground

            win_SetGradientLinear.ShowDialog()

            If win_SetGradientLinear.IsApply Then
                myActive2DPlot.Plot_Header.Background = win_SetGradientLinear.myGradient.Background
            End If

        End If
    End Sub

    ''' <summary>
    ''' The radial dialog's brush goes to the header background on apply, and nothing changes
    ''' otherwise.
    ''' </summary>
    Private Sub rb_2DPlot_Header_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Header_Background_RadialGradient.Click
        If Not IsNothing(myActive2DPlot) Then

            Dim win_SetGradientRadial As New WinRadialBackgroundDialog

            win_SetGradientRadial.ShowDialog()

            If win_SetGradientRadial.IsApply Then
                myActive2DPlot.Plot_Header.Background = win_SetGradientRadial.myGradient.Background
            End If
        End If
    End Sub

    ''' <summary>
    ''' The header border colour shows only when the header's BorderThickness is above zero.
    ''' </summary>
    Private Sub rb_2DPlot_Header_BorderColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Header_BorderColor.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActive2DPlot.Plot_Header.BorderBrush = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the paper border width, prefilled from Plot_Header's left border thickness.
    ''' </summary>
    Private Sub rb_2DPlot_Header_BorderWidth_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Header_BorderWidth.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim givenThickness As Decimal = 0
            ' Uniform thickness on all four sides; zero is accepted, and empty or unparsable input
            ' changes nothing.
            If Not Decimal.TryParse(InputBox("Set plot header border thickness.", "Header Border Thickness", myActive2DPlot.Plot_Header.BorderThickness.Left), givenThickness) Then Exit Sub

            If givenThickness >= 0 Then
                myActive2DPlot.Plot_Header.BorderThickness = New Thickness(givenThickness)
            End If

        End If
    End Sub

    Private Sub rb_2DPlot_Header_ClearContent_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Header_ClearContent.Click
        If Not IsNothing(myActive2DPlot) Then
            ' Clearing only happens on Yes. No and closing the box keep the header content.
            Dim aResult As String = MessageBox.Show("Can you really clear the content of plot header?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Warning)


            ' The clearing itself is left entirely to Plot_Header_ClearContent on the active plot.
            If aResult = MessageBoxResult.Yes Then
                myActive2DPlot.Plot_Header_ClearContent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Footer margin follows the header margin handler. The boxes are prefilled from Plot_Footer,
    ''' and a conversion error is reported without changing the margin.
    ''' </summary>
    Private Sub rb_2DPlot_Footer_Margin_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Footer_Margin.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_setMargin As New WinMargin

            win_setMargin.txt_Left.Text = myActive2DPlot.Plot_Footer.Margin.Left
            win_setMargin.txt_Bottom.Text = myActive2DPlot.Plot_Footer.Margin.Bottom
            win_setMargin.txt_Right.Text = myActive2DPlot.Plot_Footer.Margin.Right
            win_setMargin.txt_Top.Text = myActive2DPlot.Plot_Footer.Margin.Top

            win_setMargin.ShowDialog()

            Try
                If win_setMargin.IsApply Then
                    ' Thickness takes left, top, right, bottom; non-numeric text throws.
                    myActive2DPlot.Plot_Footer.Margin = New Thickness(win_setMargin.txt_Left.Text, win_setMargin.txt_Top.Text, win_setMargin.txt_Right.Text, win_setMargin.txt_Bottom.Text)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Solid footer background, built as a new brush from the colour dialog's selection.
    ''' </summary>
    Private Sub rb_2DPlot_Footer_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Footer_Background_SolidColor.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActive2DPlot.Plot_Footer.Background = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The linear-gradient brush from the dialog replaces the footer background only on apply.
    ''' </summary>
    Private Sub rb_2DPlot_Footer_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Footer_Background_LinearGradient.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetGradientLinear As New WinLinearBackground

            win_SetGradientLinear.ShowDialog()

            If win_SetGradientLinear.IsApply Then
                myActive2DPlot.Plot_Footer.Background = win_SetGradientLinear.myGradient.Background
            End If

        End If
    End Sub

    ''' <summary>
    ''' The radial-gradient brush from the dialog replaces the footer background only on apply.
    ''' </summary>
    Private Sub rb_2DPlot_Footer_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Footer_Background_RadialGradient.Click
        If Not IsNothing(myActive2DPlot) Then

            Dim win_SetGradientRadial As New WinRadialBackgroundDialog

            win_SetGradientRadial.ShowDialog()

            If win_SetGradientRadial.IsApply Then
                myActive2DPlot.Plot_Footer.Background = win_SetGradientRadial.myGradient.Background
            End If
        End If
    End Sub

    ''' <summary>
    ''' The footer border colour shows only where the footer's BorderThickness is above zero.
    ''' </summary>
    Private Sub rb_2DPlot_Footer_BorderColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Footer_BorderColor.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActive2DPlot.Plot_Footer.BorderBrush = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prefilled from the footer's left border thickness. Negative or unparsable input leaves the
    ''' footer border as it is.
    ''' </summary>
    Private Sub rb_2DPlot_Footer_BorderWidth_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Footer_BorderWidth.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim givenThickness As Decimal = 0
            ' Uniform thickness on all four sides; zero is accepted, and empty or unparsable input
            ' changes nothing.
            If Not Decimal.TryParse(InputBox("Set plot footer border thickness.", "Footer Border Thickness", myActive2DPlot.Plot_Footer.BorderThickness.Left), givenThickness) Then Exit Sub

            If givenThickness >= 0 Then
                myActive2DPlot.Plot_Footer.BorderThickness = New Thickness(givenThickness)
            End If

        End If
    End Sub

    Private Sub rb_2DPlot_Footer_ClearContent_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Footer_ClearContent.Click
        If Not IsNothing(myActive2DPlot) Then
            ' Clearing only happens on Yes. No and closing the box keep the footer content.
            Dim aResult As String = MessageBox.Show("Can you really clear the content of plot footer?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Warning)


            If aResult = MessageBoxResult.Yes Then
                ' Footer content is cleared by Plot_Footer_ClearContent, and only after the Yes
                ' answer checked above.
                myActive2DPlot.Plot_Footer_ClearContent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Body margin uses the same prefill, modal edit and guarded apply as the header and footer
    ''' margins, here on Plot_Body.
    ''' </summary>
    Private Sub rb_2DPlot_Body_Margin_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_Margin.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_setMargin As New WinMargin

            win_setMargin.txt_Left.Text = myActive2DPlot.Plot_Body.Margin.Left
            win_setMargin.txt_Bottom.Text = myActive2DPlot.Plot_Body.Margin.Bottom
            win_setMargin.txt_Right.Text = myActive2DPlot.Plot_Body.Margin.Right
            win_setMargin.txt_Top.Text = myActive2DPlot.Plot_Body.Margin.Top

            win_setMargin.ShowDialog()

            Try
                If win_setMargin.IsApply Then
                    ' Thickness takes left, top, right, bottom; non-numeric text throws.
                    myActive2DPlot.Plot_Body.Margin = New Thickness(win_setMargin.txt_Left.Text, win_setMargin.txt_Top.Text, win_setMargin.txt_Right.Text, win_setMargin.txt_Bottom.Text)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Plot_Body gets its own background, separate from the paper's and from Plot_Body_Grid.
    ''' </summary>
    Private Sub rb_2DPlot_Body_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_Background_SolidColor.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActive2DPlot.Plot_Body.Background = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Linear gradient for the body, taken from the dialog's myGradient element on apply.
    ''' </summary>
    Private Sub rb_2DPlot_Body_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_Background_LinearGradient.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetGradientLinear As New WinLinearBackground

            win_SetGradientLinear.ShowDialog()

            If win_SetGradientLinear.IsApply Then
                myActive2DPlot.Plot_Body.Background = win_SetGradientLinear.myGradient.Background
            End If

        End If
    End Sub

    ''' <summary>
    ''' Radial gradient for the body, taken from the dialog's myGradient element on apply.
    ''' </summary>
    Private Sub rb_2DPlot_Body_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_Background_RadialGradient.Click
        If Not IsNothing(myActive2DPlot) Then

            Dim win_SetGradientRadial As New WinRadialBackgroundDialog

            win_SetGradientRadial.ShowDialog()

            If win_SetGradientRadial.IsApply Then
                myActive2DPlot.Plot_Body.Background = win_SetGradientRadial.myGradient.Background
            End If
        End If
    End Sub

    ''' <summary>
    ''' The body border colour shows only with a body BorderThickness above zero.
    ''' </summary>
    Private Sub rb_2DPlot_Body_BorderColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_BorderColor.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActive2DPlot.Plot_Body.BorderBrush = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Body border width follows the same parse, range and uniform-thickness rules as the paper
    ''' border.
    ''' </summary>
    Private Sub rb_2DPlot_Body_BorderWidth_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_BorderWidth.Click
        If Not IsNothing(myActive2DPlot) Then
            Dim givenThickness As Decimal = 0
            ' Uniform thickness on all four sides; zero is accepted, and empty or unparsable input
            ' changes nothing.
            If Not Decimal.TryParse(InputBox("Set plot body border thickness.", "Body Border Thickness", myActive2DPlot.Plot_Body.BorderThickness.Left), givenThickness) Then Exit Sub

            If givenThickness >= 0 Then
                myActive2DPlot.Plot_Body.BorderThickness = New Thickness(givenThickness)
            End If

        End If
    End Sub

    ''' <summary>
    ''' ShowGridLines draws WPF's dashed lines along the cell boundaries of Plot_Body_Grid. This
    ''' makes the columns and rows added by the buttons below visible without changing their sizes.
    ''' </summary>
    Private Sub rb_2DBody_Gridlines_Show_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DBody_Gridlines_Show.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.Plot_Body_Grid.ShowGridLines = True
        End If
    End Sub

    ''' <summary>
    ''' Hiding the lines leaves the column and row definitions, and any content placed in them, as
    ''' they are.
    ''' </summary>
    Private Sub rb_2DBody_Gridlines_Hide_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DBody_Gridlines_Hide.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.Plot_Body_Grid.ShowGridLines = False
        End If
    End Sub

    ''' <summary>
    ''' How many columns are added, and how, is decided inside Plot_Body_AddColumns.
    ''' </summary>
    Private Sub rb_2DPlot_Body_ColumnDefinition_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_ColumnDefinition.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.Plot_Body_AddColumns()
        End If
    End Sub

    ''' <summary>
    ''' Row creation is left wholly to Plot_Body_AddRows.
    ''' </summary>
    Private Sub rb_2DPlot_Body_RowDefinition_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_RowDefinition.Click
        If Not IsNothing(myActive2DPlot) Then
            myActive2DPlot.Plot_Body_AddRows()
        End If
    End Sub

    ''' <summary>
    ''' The loop runs from 0 to Count - 1, so a grid with no column definitions is left unchanged.
    ''' Row heights are never touched.
    ''' </summary>
    Private Sub rb_2DBody_ColumnsSize_ByContent_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DBody_ColumnsSize_ByContent.Click
        If Not IsNothing(myActive2DPlot) Then
            ' Auto sizes every body column to its widest content.
            For i As Integer = 0 To myActive2DPlot.Plot_Body_Grid.ColumnDefinitions.Count - 1
                myActive2DPlot.Plot_Body_Grid.ColumnDefinitions(i).Width = GridLength.Auto
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Each column gets a star weight of 1, replacing any Auto or fixed width. For example, three
    ''' columns each take a third of the grid's width.
    ''' </summary>
    Private Sub rb_2DBody_Gridlines_ColumnsSize_Uniform_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DBody_Gridlines_ColumnsSize_Uniform.Click
        If Not IsNothing(myActive2DPlot) Then
            ' Equal star weights share the grid width evenly.
            For i As Integer = 0 To myActive2DPlot.Plot_Body_Grid.ColumnDefinitions.Count - 1
                myActive2DPlot.Plot_Body_Grid.ColumnDefinitions(i).Width = New GridLength(1, GridUnitType.Star)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Adding a geological scheme is left entirely to AddGeologicalScheme.
    ''' </summary>
    Private Sub _2DPlot_Add_Scheme_Click(sender As Object, e As RoutedEventArgs) Handles _2DPlot_Add_Scheme.Click
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.AddGeologicalScheme()
    End Sub

    ''' <summary>
    ''' The geological legend is created by AddGeologicalLegend on the active plot.
    ''' </summary>
    Private Sub _2DPlot_Add_GeoLegend_Click(sender As Object, e As RoutedEventArgs) Handles _2DPlot_Add_GeoLegend.Click
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.AddGeologicalLegend()
    End Sub

    ''' <summary>
    ''' Adding an image is handled by AddImage on the active plot.
    ''' </summary>
    Private Sub _2DPlot_Add_Image_Click(sender As Object, e As RoutedEventArgs) Handles _2DPlot_Add_Image.Click
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.AddImage()
    End Sub

    ''' <summary>
    ''' Text items are added by Add_Text on the active plot.
    ''' </summary>
    Private Sub _2DPlot_Add_Text_Click(sender As Object, e As RoutedEventArgs) Handles _2DPlot_Add_Text.Click
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Add_Text()
    End Sub

    Private Sub rb_2DPlot_Body_ClearContent_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Body_ClearContent.Click
        ' Plot_Body_ClearContent of the 2D plot asks the question itself, so it is not asked here
        ' a second time.
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Plot_Body_ClearContent()
    End Sub

    ''' <summary>
    ''' The item buttons act on schemes through the plot's Schemes_ methods. Which items they touch,
    ''' and how they ask for values, is decided there.
    ''' </summary>
    Private Sub rb_2DPlot_Item_Width_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Item_Width.Click
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Schemes_Width()
    End Sub

    ''' <summary>
    ''' Margins for scheme items are handled by Schemes_Margin.
    ''' </summary>
    Private Sub rb_2DPlot_Item_Margin_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Item_Margin.Click
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Schemes_Margin()
    End Sub

    ''' <summary>
    ''' Solid backgrounds for scheme items are handled by Schemes_Background_SolidColor.
    ''' </summary>
    Private Sub rb_2DPlot_Item_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Item_Background_SolidColor.Click
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Schemes_Background_SolidColor()
    End Sub

    Private Sub rb_2DPlot_Item_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Item_Background_LinearGradient.Click
        ' Linear-gradient backgrounds for scheme items are handled by
        ' Schemes_Backgound_LinearGradient.
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Schemes_Backgound_LinearGradient()
    End Sub

    Private Sub rb_2DPlot_Item_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Item_Background_RadialGradient.Click
        ' Radial-gradient backgrounds for scheme items are handled by
        ' Schemes_Background_RadialGradient.
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Schemes_Background_RadialGradient()
    End Sub

    Private Sub rb_2DPlot_Item_BorderColor_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Item_BorderColor.Click
        ' Border colour for scheme items is handled by Schemes_BorderColor.
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Schemes_BorderColor()
    End Sub

    Private Sub rb_2DPlot_Item_BorderWidth_Click(sender As Object, e As RoutedEventArgs) Handles rb_2DPlot_Item_BorderWidth.Click
        ' Border width for scheme items is handled by Schemes_BorderWidth.
        If Not IsNothing(myActive2DPlot) Then myActive2DPlot.Schemes_BorderWidth()
    End Sub

End Class
