' A plot column that shows user text, with border, background, margin, width and grid column
' edited from click handlers. Each handler shows a dialog or input box, then updates this control
' and mirrors the change onto AttachedLegend when one exists. RedrawScheme runs after border,
' margin and width changes. It creates the companion legend once, only for log plots, and applies
' the stored border fields to this control. The legend is placed beside this control in the same
' Grid column, so the parent must be a Grid.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls
Imports System.Data.SqlClient
Imports System.Windows.Media.Animation
Imports System.Windows.Media
Imports System.Windows.Forms
Imports System.Windows
Imports System.Windows.Documents
Imports System.Windows.Media.Effects
Imports OxyPlot.Wpf

Public Class c_Plotter_CustomText

    Public WellID As String
    ''' <summary>
    ''' Companion legend shown above this column. RedrawScheme creates it once. Nothing means no
    ''' legend, and every handler then skips mirroring.
    ''' </summary>
    Public AttachedLegend As c_Plotter_Legend
    ''' <summary>
    ''' Only when True does RedrawScheme build a legend; otherwise AttachedLegend stays as assigned
    ''' from outside.
    ''' </summary>
    Public IsInLogPlot As Boolean = False

    ''' <summary>
    ''' Border settings are kept in fields and only applied to the control by RedrawScheme. Handlers
    ''' change them first and call RedrawScheme afterwards.
    ''' </summary>
    Public PlotBorderThickness As Integer = 1
    ''' <summary>
    ''' Transparent by default, so the border stays invisible whatever its thickness until a color
    ''' is chosen.
    ''' </summary>
    Public PlotBorderColor As Windows.Media.Color = Windows.Media.Colors.Transparent

    Public Sub RedrawScheme()
        Try
            ' The Nothing check means repeated calls reuse the first legend rather than stacking
            ' new ones in the parent grid.
            If IsInLogPlot AndAlso IsNothing(AttachedLegend) Then

                Dim ls As New c_Plotter_Legend
                ls.Width = Me.Width
                ' Hiding the legend's plot and list leaves only its text area, which gets the
                ' fixed title and hint below.
                ls.MyPlot.Visibility = Windows.Visibility.Collapsed
                ls.MyList.Visibility = Windows.Visibility.Collapsed

                Dim myDoc As New FlowDocument
                Dim MyTitle As New Paragraph
                MyTitle.FontSize = 14
                MyTitle.Padding = New Thickness(0)
                MyTitle.Margin = New Thickness(0)
                MyTitle.FontWeight = FontWeights.ExtraBold
                MyTitle.Foreground = New SolidColorBrush(Colors.SteelBlue)
                MyTitle.Inlines.Add("Custom Text Column")
                myDoc.Blocks.Add(MyTitle)

                Dim MyDose As New Paragraph
                MyDose.FontSize = 10
                MyDose.Padding = New Thickness(0)
                MyDose.Margin = New Thickness(0)
                MyDose.FontWeight = FontWeights.Normal
                MyDose.Foreground = New SolidColorBrush(Colors.Black)
                MyDose.Inlines.Add("In this column you can write your custom text.")
                myDoc.Blocks.Add(MyDose)

                ls.MyText.Document = myDoc

                ' The legend is added as a sibling in the parent Grid. A parent that is not a Grid
                ' makes this step fail, and the Catch shows the error.
                Dim prnt As Grid = Me.Parent
                ' The legend copies left, top and right margins but always gets a bottom margin of
                ' 0; SchemeMargin_Click keeps this same rule.
                ls.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                prnt.Children.Add(ls)
                Grid.SetColumn(ls, Grid.GetColumn(Me))

                AttachedLegend = ls

            End If

            ' This runs on every call, legend or not, which is how the border handlers make their
            ' stored values visible.
            Me.BorderThickness = New Windows.Thickness(PlotBorderThickness)
            Me.BorderBrush = New SolidColorBrush(PlotBorderColor)
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)

        Try
            ' The background is set directly here and not through RedrawScheme. The legend gets
            ' its own brush of the same color.
            Dim wd As New WinColor()
            wd.ShowDialog()

            If wd.IsApply = True Then
                Me.Background = New SolidColorBrush(wd.myColorCanvas.SelectedColor)
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = New SolidColorBrush(wd.myColorCanvas.SelectedColor)
                End If
            End If
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Backgound_LinearGradient_Click(sender As Object, e As RoutedEventArgs)

        Try
            Dim wd As New WinLinearBackground()
            wd.ShowDialog()

            If wd.IsApply = True Then
                ' The dialog's brush object is given to both this control and the legend.
                Me.Background = wd.myGradient.Background
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = wd.myGradient.Background
                End If
            End If
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)

        Try
            Dim wd As New WinRadialBackgroundDialog
            wd.ShowDialog()

            If wd.IsApply = True Then
                Me.Background = wd.myGradient.Background
                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Background = wd.myGradient.Background
                End If
            End If
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)

        Try
            Dim wd As New WinColor()
            ' The dialog opens preset to the current border color.
            wd.myColorCanvas.SelectedColor = PlotBorderColor
            wd.ShowDialog()

            If wd.IsApply = True Then

                PlotBorderColor = wd.myColorCanvas.SelectedColor

                If Not IsNothing(AttachedLegend) Then
                    ' The legend's border brush is set here, while this control's own border is
                    ' applied by RedrawScheme from PlotBorderColor.
                    AttachedLegend.BorderBrush = New SolidColorBrush(wd.myColorCanvas.SelectedColor)
                End If

                RedrawScheme()

            End If
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub SchemeMargin_Click(sender As Object, e As RoutedEventArgs)

        Try
            ' The value starts as the current left margin, which the input box also offers as its
            ' default.
            Dim maginvalue As New Decimal(Me.Margin.Left)
            ' Empty (cancelled) or non-numeric input keeps the current margin.
            If Not Decimal.TryParse(InputBox("Type margin value.", "Margin", Me.Margin.Left), maginvalue) Then Exit Sub

            ' Negative values and values equal to the current left margin are ignored. For
            ' example, typing 5 with a margin of 0 sets a uniform margin of 5 on all four sides.
            If maginvalue >= 0 And Not maginvalue = Me.Margin.Left Then

                Me.Margin = New Thickness(maginvalue)

                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.Margin = New Thickness(Me.Margin.Left, Me.Margin.Top, Me.Margin.Right, 0)
                End If

                RedrawScheme()

            End If

        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)

        Try
            Dim widthvalue As New Decimal(PlotBorderThickness)
            ' Cancelled or non-numeric input exits, the same as for the margin.
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", PlotBorderThickness), widthvalue) Then Exit Sub

            If widthvalue >= 0 And Not widthvalue = PlotBorderThickness Then

                ' The Decimal is narrowed to Integer. VB rounds half to even here, so 2.5 becomes
                ' 2 and 3.5 becomes 4.
                PlotBorderThickness = widthvalue

                If Not IsNothing(AttachedLegend) Then
                    AttachedLegend.BorderThickness = New Thickness(widthvalue)
                End If

                RedrawScheme()

            End If

        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub SetColumn_Click(sender As Object, e As RoutedEventArgs)

        Try

            ' TryCast yields Nothing for a parent that is not a Grid, which leads to the info
            ' message instead of an error.
            Dim plot_body_grid As Grid = TryCast(Me.Parent, Grid)
            If Not IsNothing(plot_body_grid) Then

                If plot_body_grid.Name = "Plot_Body_Grid" Then

                    Dim mycolumn As New WinSetColumn()
                    Dim columns As New List(Of Integer)
                    Dim i As Integer

                    ' With no column definitions, nothing happens and no dialog opens.
                    If plot_body_grid.ColumnDefinitions.Count > 0 Then

                        For i = 0 To plot_body_grid.ColumnDefinitions.Count - 1 Step 1
                            ' The combo lists 1-based numbers, so the selected index equals the
                            ' zero-based grid column. With 3 columns the items are 1, 2, 3, and
                            ' picking 2 is index 1, which is column 1.
                            columns.Add(i + 1)
                        Next
                        mycolumn.cb_Column.ItemsSource = columns

                        ' The current column is preselected so applying without a change keeps the
                        ' position.
                        mycolumn.cb_Column.SelectedIndex = Grid.GetColumn(Me)
                        mycolumn.ShowDialog()
                        If mycolumn.IsApply = True Then
                            Grid.SetColumn(Me, mycolumn.cb_Column.SelectedIndex)
                            If Not IsNothing(AttachedLegend) Then
                                Grid.SetColumn(AttachedLegend, mycolumn.cb_Column.SelectedIndex)
                            End If
                        End If

                    End If

                Else
                    Windows.MessageBox.Show("This function is active only if this scheme is displayed in the plot.", "Info", Windows.MessageBoxButton.OK, MessageBoxImage.Asterisk)
                End If
            Else
                Windows.MessageBox.Show("This function is active only if this scheme is displayed in the plot.", "Info", Windows.MessageBoxButton.OK, MessageBoxImage.Asterisk)
            End If
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub

    Private Sub SetWidth_Click(sender As Object, e As RoutedEventArgs)

        Try
            Dim MyWidthTemp As New Decimal(ActualWidth)
            ' An empty string from the input box, such as after Cancel, leaves the width
            ' untouched.
            Dim MyNewWidth As String = InputBox("Type the width value.", "Width", ActualWidth)
            If MyNewWidth <> "" Then
                ' A failed parse sets the value to 0, so non-numeric text goes to the auto-width
                ' branch below.
                Decimal.TryParse(MyNewWidth, MyWidthTemp)
                If MyWidthTemp > 0 Then
                    Me.Width = MyWidthTemp
                    If Not IsNothing(AttachedLegend) Then
                        AttachedLegend.Width = MyWidthTemp
                    End If
                    RedrawScheme()
                Else
                    ' NaN clears the fixed width, so any value of zero or less, or unparsable
                    ' text, returns both controls to automatic sizing.
                    Me.Width = Double.NaN
                    If Not IsNothing(AttachedLegend) Then
                        AttachedLegend.Width = Double.NaN
                    End If
                    RedrawScheme()
                End If
            End If
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

End Class
