' Runs the main window's ribbon commands for the docked plot documents.
' myDockPanel_ActiveDocumentChanged works out which kind of document is active, stores it in one
' of three shared fields and shows the matching contextual tab group. The remaining handlers act
' on myActivePlot: paper DPI and size, backgrounds, borders, margins, visibility, clearing content
' and adding schemes. Each handler that changes a plot first checks myActivePlot, so a click does
' nothing while a map, 2D plot or section editor is active. Dialog-driven handlers open a modal
' window and read its IsApply flag and chosen values only after it closes.
Imports System.Windows
Imports OxyPlot

Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' InitializeComponent must run first because every handler below uses elements such as Ribbon
    ''' and myDockPanel, and those exist only after the window's markup has been loaded.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The title is set once, when the window raises Loaded, and replaces any title the window had
    ''' before.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Me.Title = "Well Plotter 3D"
    End Sub


    ''' <summary>
    ''' Detaches the license only when the application is registered and the user answers Yes to the
    ''' warning. If the user says No, or the application is not registered, nothing happens. The
    ''' Windows Forms MessageBox is used here, so its result is compared with the Windows Forms
    ''' DialogResult and not with the WPF MessageBoxResult used further down.
    ''' </summary>
    Private Sub ObmeVikOnline_Click_1(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        If run.isRegistered Then
            Dim aResult As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show("Can you really detach your license from this computer? This process automatically terminates application and you can lose all your unsaved work.", "Detach License", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning)
            If aResult = System.Windows.Forms.DialogResult.Yes Then
                ' The activation window is modal, so the registration state checked next reflects
                ' whatever that window did before it was closed.
                Dim win_LicenseActivation As New LicenseActivation
                win_LicenseActivation.ShowDialog()

                ' End stops the process at once, with no closing events and no save prompts, and
                ' only when the license really became unregistered. If the dialog was cancelled
                ' and the application is still registered, it keeps running.
                If Not run.isRegistered Then
                    End
                End If
            End If
        End If
    End Sub



    ''' <summary>
    ''' Called when the docked document changes. It unwraps the active ContentControl and tries four
    ''' content types in turn, and each match overwrites all three active-document fields.
    ''' Contextual group 0 belongs to the 3D plot, group 1 to the section editor and group 2 to the
    ''' 2D plot. For example, activating a c_2DPlotter_Area clears myActivePlot, so every plot
    ''' command in this file becomes a no-op until a c_Plotter_Area is activated again.
    ''' </summary>
    Public Sub myDockPanel_ActiveDocumentChanged()
        Try

            ' If ActiveDocument is Nothing, or is not a ContentControl, reading Content throws.
            ' The empty Catch below then ends the method, so the fields and tab groups keep their
            ' previous state.
            Dim givenPlot As c_Plotter_Area = TryCast(CType(Me.myDockPanel.ActiveDocument, System.Windows.Controls.ContentControl).Content, c_Plotter_Area)
            If Not IsNothing(givenPlot) Then
                myActivePlot = givenPlot
                myActive2DPlot = Nothing
                myActiveSectionEditor = Nothing
                Me.Ribbon.SelectedItem = Me.cTab_Plot_Main
                Me.Ribbon.ContextualTabGroups(0).Visibility = Windows.Visibility.Visible
                Me.Ribbon.ContextualTabGroups(1).Visibility = Windows.Visibility.Hidden
                Me.Ribbon.ContextualTabGroups(2).Visibility = Windows.Visibility.Hidden
            End If

            ' Uses separate If blocks rather than ElseIf, so each TryCast is evaluated even when
            ' an earlier one already matched.
            Dim givenPlot2D As c_2DPlotter_Area = TryCast(CType(Me.myDockPanel.ActiveDocument, System.Windows.Controls.ContentControl).Content, c_2DPlotter_Area)
            If Not IsNothing(givenPlot2D) Then
                myActivePlot = Nothing
                myActive2DPlot = givenPlot2D
                myActiveSectionEditor = Nothing
                Me.Ribbon.SelectedItem = Me.cTab_2DPlot_Main
                Me.Ribbon.ContextualTabGroups(0).Visibility = Windows.Visibility.Hidden
                Me.Ribbon.ContextualTabGroups(1).Visibility = Windows.Visibility.Hidden
                Me.Ribbon.ContextualTabGroups(2).Visibility = Windows.Visibility.Visible
            End If


            ' A map clears all three active fields and hides every contextual group. The ribbon's
            ' selected tab is left unchanged, unlike in the other three cases.
            Dim givenMap As WellsMap = TryCast(CType(Me.myDockPanel.ActiveDocument, System.Windows.Controls.ContentControl).Content, WellsMap)
            If Not IsNothing(givenMap) Then
                myActivePlot = Nothing
                myActive2DPlot = Nothing
                myActiveSectionEditor = Nothing
                Me.Ribbon.ContextualTabGroups(0).Visibility = Windows.Visibility.Hidden
                Me.Ribbon.ContextualTabGroups(1).Visibility = Windows.Visibility.Hidden
                Me.Ribbon.ContextualTabGroups(2).Visibility = Windows.Visibility.Hidden
            End If

            ' The section editor has its own tab group, index 1, which both plot cases hide.
            Dim givenSectionEditor As c_SectionEdit = TryCast(CType(Me.myDockPanel.ActiveDocument, System.Windows.Controls.ContentControl).Content, c_SectionEdit)
            If Not IsNothing(givenSectionEditor) Then
                myActivePlot = Nothing
                myActive2DPlot = Nothing
                myActiveSectionEditor = givenSectionEditor
                Me.Ribbon.SelectedItem = Me.cTab_SectionEditor_Main
                Me.Ribbon.ContextualTabGroups(0).Visibility = Windows.Visibility.Hidden
                Me.Ribbon.ContextualTabGroups(1).Visibility = Windows.Visibility.Visible
                Me.Ribbon.ContextualTabGroups(2).Visibility = Windows.Visibility.Hidden
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the active 3D plot and collapses its tab group. Collapsed, unlike the Hidden state
    ''' used in the change handler, also gives up the group's layout space. After this call every 3D
    ''' plot command here ignores clicks until another plot is activated.
    ''' </summary>
    Public Sub ClosePloterTabs()
        myActivePlot = Nothing
        Me.Ribbon.ContextualTabGroups(0).Visibility = Windows.Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Same as ClosePloterTabs, for the 2D plot and tab group index 2.
    ''' </summary>
    Public Sub Close2DPloterTabs()
        myActive2DPlot = Nothing
        Me.Ribbon.ContextualTabGroups(2).Visibility = Windows.Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Opens the dialog modally and reads nothing back from it here.
    ''' </summary>
    Private Sub rb_NewPlot_Click(sender As Object, e As RoutedEventArgs)

        Dim newPlot As New win_Plotter_AddNew

        newPlot.ShowDialog()

    End Sub

    ''' <summary>
    ''' Each DPI button stores a fixed value and then calls Plot_ResizePaper, in that order. The
    ''' width and height handlers call the same method after they change their values, so the paper
    ''' is rebuilt from the properties just set.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_60_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 60
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the 60 DPI handler, with 75.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_75_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 75
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with 96.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_96_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 96
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with 120.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_120_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 120
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with 150.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_150_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 150
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with 200.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_200_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 200
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with 300.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_300_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 300
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with 400.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_400_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 400
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with 600.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_600_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 600
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with 800.
    ''' </summary>
    Private Sub rb_Plot_DPIResolution_800_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.PlotDPI = 800
            myActivePlot.Plot_ResizePaper()
        End If
    End Sub

    ''' <summary>
    ''' Prompts for a width in centimetres, with the current PlotWidth as the default text. The
    ''' resize runs only for a strictly positive value.
    ''' </summary>
    Private Sub rb_Plot_Width_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim givenWidth As Decimal = 0
            ' The TryParse result is ignored on purpose. A failed parse leaves givenWidth at zero,
            ' which the positive check below rejects. So Cancel (an empty string), "abc", "0" and
            ' "-5" all leave the plot unchanged, while "21" sets the width to 21 and resizes.
            ' Parsing follows the current culture's decimal separator.
            Decimal.TryParse(InputBox("Set plot paper width (in cm).", "Plot Paper Width", myActivePlot.PlotWidth), givenWidth)

            If givenWidth > 0 Then
                myActivePlot.PlotWidth = givenWidth
                myActivePlot.Plot_ResizePaper()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the width prompt, applied to PlotHeight.
    ''' </summary>
    Private Sub rb_Plot_Height_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim givenHeight As Decimal = 0
            Decimal.TryParse(InputBox("Set plot paper height (in cm).", "Plot Paper Height", myActivePlot.PlotHeight), givenHeight)

            If givenHeight > 0 Then
                myActivePlot.PlotHeight = givenHeight
                myActivePlot.Plot_ResizePaper()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works only with an active 3D plot. How the maximal depth is obtained is left entirely to
    ''' Plot_SetMaximalDepth.
    ''' </summary>
    Private Sub rb_MaximalDepth_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plot_SetMaximalDepth()
        End If
    End Sub

    ''' <summary>
    ''' The solid colour is applied only if the colour dialog reports IsApply after closing. A new
    ''' SolidColorBrush is built from the selected colour each time.
    ''' </summary>
    Private Sub rb_Plot_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActivePlot.Plot_Paper.Background = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Assigns the dialog's own gradient brush object, rather than building a new one, to the paper
    ''' background.
    ''' </summary>
    Private Sub rb_Plot_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetGradientLinear As New WinLinearBackground

            win_SetGradientLinear.ShowDialog()

            If win_SetGradientLinear.IsApply Then
                myActivePlot.Plot_Paper.Background = win_SetGradientLinear.myGradient.Background
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same as the linear gradient handler, using the radial gradient dialog.
    ''' </summary>
    Private Sub rb_Plot_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then

            Dim win_SetGradientRadial As New WinRadialBackgroundDialog

            win_SetGradientRadial.ShowDialog()

            If win_SetGradientRadial.IsApply Then
                myActivePlot.Plot_Paper.Background = win_SetGradientRadial.myGradient.Background
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the border brush changes; the thickness is left as it is, so a zero-thickness border
    ''' stays invisible after a colour is chosen.
    ''' </summary>
    Private Sub rb_Plot_BorderColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActivePlot.Plot_Paper.BorderBrush = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prompts for one value and applies it to all four sides of the paper border.
    ''' </summary>
    Private Sub rb_Plot_BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim givenThickness As Decimal = 0
            ' Only the left side is shown as the current value, and the new Thickness is uniform,
            ' so any differing top, right or bottom thickness is replaced. Zero is accepted, which
            ' removes the border; an empty or unparsable entry changes nothing.
            If Not Decimal.TryParse(InputBox("Set plot paper border thickness.", "Plot Border Thickness", myActivePlot.Plot_Paper.BorderThickness.Left), givenThickness) Then Exit Sub

            ' Rejects negative values. A negative entry is parsed successfully but ignored.
            If givenThickness >= 0 Then
                myActivePlot.Plot_Paper.BorderThickness = New Thickness(givenThickness)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the header area of the active plot.
    ''' </summary>
    Private Sub rb_Header_Visibility_Visible_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plot_Header.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Uses Collapsed, so the hidden header also releases its layout space.
    ''' </summary>
    Private Sub rb_Header_Visibility_Hidden_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plot_Header.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Shows the footer area of the active plot.
    ''' </summary>
    Private Sub rb_Footer_Visibility_Visible_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plot_Footer.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Collapsed, as with the header, so the footer stops taking up space.
    ''' </summary>
    Private Sub rb_Footer_Visibility_Hidden_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plot_Footer.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Same colour-dialog flow as the paper background, applied to the header.
    ''' </summary>
    Private Sub rb_Plot_Header_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActivePlot.Plot_Header.Background = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Header gets the linear gradient dialog's brush object itself.
    ''' </summary>
    Private Sub rb_Plot_Header_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetGradientLinear As New WinLinearBackground

            win_SetGradientLinear.ShowDialog()

            If win_SetGradientLinear.IsApply Then
                myActivePlot.Plot_Header.Background = win_SetGradientLinear.myGradient.Background
            End If

        End If
    End Sub

    ''' <summary>
    ''' Header gets the radial gradient dialog's brush object itself.
    ''' </summary>
    Private Sub rb_Plot_Header_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then

            Dim win_SetGradientRadial As New WinRadialBackgroundDialog

            win_SetGradientRadial.ShowDialog()

            If win_SetGradientRadial.IsApply Then
                myActivePlot.Plot_Header.Background = win_SetGradientRadial.myGradient.Background
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changes the header border colour only; its thickness is kept.
    ''' </summary>
    Private Sub rb_Plot_Header_BorderColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActivePlot.Plot_Header.BorderBrush = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Header border thickness prompt, seeded with the current left thickness.
    ''' </summary>
    Private Sub rb_Plot_Header_BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim givenThickness As Decimal = 0
            ' Same rules as the paper border: uniform thickness, zero accepted, and empty or
            ' unparsable input changes nothing.
            If Not Decimal.TryParse(InputBox("Set plot header border thickness.", "Header Border Thickness", myActivePlot.Plot_Header.BorderThickness.Left), givenThickness) Then Exit Sub

            ' Negative values are ignored.
            If givenThickness >= 0 Then
                myActivePlot.Plot_Header.BorderThickness = New Thickness(givenThickness)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Same colour-dialog flow, applied to the footer background.
    ''' </summary>
    Private Sub rb_Plot_Footer_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActivePlot.Plot_Footer.Background = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Footer gets the linear gradient dialog's brush object itself.
    ''' </summary>
    Private Sub rb_Plot_Footer_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetGradientLinear As New WinLinearBackground

            win_SetGradientLinear.ShowDialog()

            If win_SetGradientLinear.IsApply Then
                myActivePlot.Plot_Footer.Background = win_SetGradientLinear.myGradient.Background
            End If

        End If
    End Sub

    ''' <summary>
    ''' Footer gets the radial gradient dialog's brush object itself.
    ''' </summary>
    Private Sub rb_Plot_Footer_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then

            Dim win_SetGradientRadial As New WinRadialBackgroundDialog

            win_SetGradientRadial.ShowDialog()

            If win_SetGradientRadial.IsApply Then
                myActivePlot.Plot_Footer.Background = win_SetGradientRadial.myGradient.Background
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changes the footer border colour only.
    ''' </summary>
    Private Sub rb_Plot_Footer_BorderColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActivePlot.Plot_Footer.BorderBrush = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Footer border thickness prompt, seeded with the current left thickness.
    ''' </summary>
    Private Sub rb_Plot_Footer_BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim givenThickness As Decimal = 0
            ' Same rules as the paper border: uniform thickness, zero accepted, and empty or
            ' unparsable input changes nothing.
            If Not Decimal.TryParse(InputBox("Set plot footer border thickness.", "Footer Border Thickness", myActivePlot.Plot_Footer.BorderThickness.Left), givenThickness) Then Exit Sub

            ' Negative values are ignored.
            If givenThickness >= 0 Then
                myActivePlot.Plot_Footer.BorderThickness = New Thickness(givenThickness)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same colour-dialog flow, applied to the plot body.
    ''' </summary>
    Private Sub rb_Plot_Body_Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActivePlot.Plot_Body.Background = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Body gets the linear gradient dialog's brush object itself.
    ''' </summary>
    Private Sub rb_Plot_Body_Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetGradientLinear As New WinLinearBackground

            win_SetGradientLinear.ShowDialog()

            If win_SetGradientLinear.IsApply Then
                myActivePlot.Plot_Body.Background = win_SetGradientLinear.myGradient.Background
            End If

        End If
    End Sub

    ''' <summary>
    ''' Body gets the radial gradient dialog's brush object itself.
    ''' </summary>
    Private Sub rb_Plot_Body_Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then

            Dim win_SetGradientRadial As New WinRadialBackgroundDialog

            win_SetGradientRadial.ShowDialog()

            If win_SetGradientRadial.IsApply Then
                myActivePlot.Plot_Body.Background = win_SetGradientRadial.myGradient.Background
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changes the body border colour only.
    ''' </summary>
    Private Sub rb_Plot_Body_BorderColor_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_SetColor As New WinColor

            win_SetColor.ShowDialog()

            If win_SetColor.IsApply Then
                myActivePlot.Plot_Body.BorderBrush = New System.Windows.Media.SolidColorBrush(win_SetColor.myColorCanvas.SelectedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Body border thickness prompt, seeded with the current left thickness.
    ''' </summary>
    Private Sub rb_Plot_Body_BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim givenThickness As Decimal = 0
            ' Same rules as the paper border: uniform thickness, zero accepted, and empty or
            ' unparsable input changes nothing.
            If Not Decimal.TryParse(InputBox("Set plot body border thickness.", "Body Border Thickness", myActivePlot.Plot_Body.BorderThickness.Left), givenThickness) Then Exit Sub

            ' Negative values are ignored.
            If givenThickness >= 0 Then
                myActivePlot.Plot_Body.BorderThickness = New Thickness(givenThickness)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Column handling for the body is left entirely to the active plot's Plot_Body_AddColumns.
    ''' </summary>
    Private Sub rb_Plot_Body_ColumnDefinition_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plot_Body_AddColumns()
        End If
    End Sub

    ''' <summary>
    ''' Fills the margin dialog with the header's current four margins, converted to text, then
    ''' shows it modally.
    ''' </summary>
    Private Sub rb_Plot_Header_Margin_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_setMargin As New WinMargin

            win_setMargin.txt_Left.Text = myActivePlot.Plot_Header.Margin.Left
            win_setMargin.txt_Bottom.Text = myActivePlot.Plot_Header.Margin.Bottom
            win_setMargin.txt_Right.Text = myActivePlot.Plot_Header.Margin.Right
            win_setMargin.txt_Top.Text = myActivePlot.Plot_Header.Margin.Top

            win_setMargin.ShowDialog()

            Try
                If win_setMargin.IsApply Then
                    ' The Thickness constructor takes Left, Top, Right, Bottom in that order,
                    ' which differs from the order the text boxes were filled. The texts are
                    ' converted to Double implicitly, so "10","5","10","5" gives a 10 left/right
                    ' and 5 top/bottom margin. A non-numeric entry throws before the assignment,
                    ' so the margin stays unchanged.
                    myActivePlot.Plot_Header.Margin = New Thickness(win_setMargin.txt_Left.Text, win_setMargin.txt_Top.Text, win_setMargin.txt_Right.Text, win_setMargin.txt_Bottom.Text)
                End If
            Catch ex As Exception
                ' Shows the conversion error and keeps the dialog's values from being partly
                ' applied.
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same margin flow as the header, for the footer.
    ''' </summary>
    Private Sub rb_Plot_Footer_Margin_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_setMargin As New WinMargin

            win_setMargin.txt_Left.Text = myActivePlot.Plot_Footer.Margin.Left
            win_setMargin.txt_Bottom.Text = myActivePlot.Plot_Footer.Margin.Bottom
            win_setMargin.txt_Right.Text = myActivePlot.Plot_Footer.Margin.Right
            win_setMargin.txt_Top.Text = myActivePlot.Plot_Footer.Margin.Top

            win_setMargin.ShowDialog()

            Try
                If win_setMargin.IsApply Then
                    ' Constructor order is Left, Top, Right, Bottom, as for the header.
                    myActivePlot.Plot_Footer.Margin = New Thickness(win_setMargin.txt_Left.Text, win_setMargin.txt_Top.Text, win_setMargin.txt_Right.Text, win_setMargin.txt_Bottom.Text)
                End If
            Catch ex As Exception
                ' Any conversion failure is reported, and the footer margin is left as it was.
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same margin flow as the header, for the body.
    ''' </summary>
    Private Sub rb_Plot_Body_Margin_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim win_setMargin As New WinMargin

            win_setMargin.txt_Left.Text = myActivePlot.Plot_Body.Margin.Left
            win_setMargin.txt_Bottom.Text = myActivePlot.Plot_Body.Margin.Bottom
            win_setMargin.txt_Right.Text = myActivePlot.Plot_Body.Margin.Right
            win_setMargin.txt_Top.Text = myActivePlot.Plot_Body.Margin.Top

            win_setMargin.ShowDialog()

            Try
                If win_setMargin.IsApply Then
                    ' Constructor order is Left, Top, Right, Bottom, as for the header.
                    myActivePlot.Plot_Body.Margin = New Thickness(win_setMargin.txt_Left.Text, win_setMargin.txt_Top.Text, win_setMargin.txt_Right.Text, win_setMargin.txt_Bottom.Text)
                End If
            Catch ex As Exception
                ' Any conversion failure is reported, and the body margin is left as it was.
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation first, because clearing the header content cannot be undone from this
    ''' handler.
    ''' </summary>
    Private Sub rb_Plot_Header_ClearContent_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim aResult As String = MessageBox.Show("Can you really clear the content of plot header?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Warning)


            ' Only an explicit Yes clears; No or closing the box keeps the content.
            If aResult = MessageBoxResult.Yes Then
                myActivePlot.Plot_Header_ClearContent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation step, for the footer.
    ''' </summary>
    Private Sub rb_Plot_Footer_ClearContent_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim aResult As String = MessageBox.Show("Can you really clear the content of plot footer?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Warning)


            ' Only Yes clears the footer.
            If aResult = MessageBoxResult.Yes Then
                myActivePlot.Plot_Footer_ClearContent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation step, for the body.
    ''' </summary>
    Private Sub rb_Plot_Body_ClearContent_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            Dim aResult As String = MessageBox.Show("Can you really clear the content of plot body?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Warning)


            ' Only Yes clears the body.
            If aResult = MessageBoxResult.Yes Then
                myActivePlot.Plot_Body_ClearContent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns on the built-in cell-boundary lines of the body's WPF Grid. They are for layout
    ''' viewing only and are not styleable.
    ''' </summary>
    Private Sub rb_Body_Gridlines_Show_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plot_Body_Grid.ShowGridLines = True
        End If
    End Sub

    ''' <summary>
    ''' Turns the body grid lines off again.
    ''' </summary>
    Private Sub rb_Body_Gridlines_Hide_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plot_Body_Grid.ShowGridLines = False
        End If
    End Sub

    ''' <summary>
    ''' How a technical scheme is added is decided by the active plot's own method.
    ''' </summary>
    Private Sub Plot_Add_TechnicalScheme_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plotter_Add_TechnicalScheme()
        End If
    End Sub

    ''' <summary>
    ''' How a geological scheme is added is decided by the active plot's own method.
    ''' </summary>
    Private Sub Plot_Add_GeologicalScheme_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plotter_Add_GeologicalScheme()
        End If
    End Sub

    ''' <summary>
    ''' How a numeric plot is added is decided by the active plot's own method.
    ''' </summary>
    Private Sub Plot_Add_NumericalData_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(myActivePlot) Then
            myActivePlot.Plotter_Add_NumericPlot()
        End If
    End Sub

End Class
