' Handlers that let the user edit this label control at run time while it sits in a Grid. Most of
' them open a dialog or input box filled with the current value, and write the result back only
' when the user confirms with IsApply, OK, a non-empty answer or Yes. Layout and appearance
' properties (grid cell, span, size, margin, alignment, background and border) are set on the
' ExtLabel itself. Text, font and font colour go to its inner element named Label. The handlers
' share no state beyond these properties, so they can run in any order.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports WellPlotter.WinColor
Imports WellPlotter.WinLinearBackground
Imports WellPlotter.WinRadialBackgroundDialog
Imports WellPlotter.WinGridRowColumn
Imports WellPlotter.WinMargin
Imports WellPlotter.WinAlignment
Imports WellPlotter.WinSize

Public Class ExtLabel
    ''' <summary>
    ''' Removes this control from its parent Grid after a Yes/No prompt. If the parent is not a
    ''' Grid, the conversion throws and the message is shown instead of removing anything.
    ''' </summary>
    Private Sub Delete_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim result As String = MessageBox.Show("Can you really delete selected control.", "Delete", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If result = MessageBoxResult.Yes Then
                Dim objParent As Grid = Me.Parent
                objParent.Children.Remove(Me)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the control to another cell. Each combo box lists the numbers 1 to Count for the
    ''' parent's row or column definitions, so an item's SelectedIndex equals the zero-based grid
    ''' index. For example, a label in row index 2 shows "3" selected, and choosing "1" sets row 0.
    ''' </summary>
    Private Sub Row_Column_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim objParent As Grid = Me.Parent
            Dim lst_Rows As New List(Of Integer)
            Dim lst_Columns As New List(Of Integer)
            For i As Integer = 0 To objParent.RowDefinitions.Count - 1 Step 1
                lst_Rows.Add(i + 1)
            Next
            For i As Integer = 0 To objParent.ColumnDefinitions.Count - 1 Step 1
                lst_Columns.Add(i + 1)
            Next
            ' The same dialog serves placement and span, so its captions are set here.
            Dim w_RowColumn As New WinGridRowColumn
            w_RowColumn.lbl_Row.Content = "Row"
            w_RowColumn.lbl_Column.Content = "Column"
            w_RowColumn.cb_Row.ItemsSource = lst_Rows
            w_RowColumn.cb_Column.ItemsSource = lst_Columns
            w_RowColumn.cb_Row.SelectedIndex = Grid.GetRow(Me)
            w_RowColumn.cb_Column.SelectedIndex = Grid.GetColumn(Me)
            w_RowColumn.ShowDialog()
            ' Nothing changes unless the dialog reports that the user applied it.
            If w_RowColumn.IsApply Then
                Grid.SetRow(Me, w_RowColumn.cb_Row.SelectedIndex)
                Grid.SetColumn(Me, w_RowColumn.cb_Column.SelectedIndex)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Changes how many rows and columns the control covers. Spans start at 1 while indexes start
    ''' at 0, so the span is shifted down by one going into the dialog and up by one coming back.
    ''' For example, a span of 2 selects index 1, shown as "2". Because the lists stop at Count, a
    ''' span can cover at most the number of defined rows or columns.
    ''' </summary>
    Private Sub Row_Column_Span_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim objParent As Grid = Me.Parent
            Dim lst_Rows As New List(Of Integer)
            Dim lst_Columns As New List(Of Integer)
            For i As Integer = 0 To objParent.RowDefinitions.Count - 1 Step 1
                lst_Rows.Add(i + 1)
            Next
            For i As Integer = 0 To objParent.ColumnDefinitions.Count - 1 Step 1
                lst_Columns.Add(i + 1)
            Next
            Dim w_RowColumn As New WinGridRowColumn
            w_RowColumn.lbl_Row.Content = "Row Span"
            w_RowColumn.lbl_Column.Content = "Column Span"
            w_RowColumn.cb_Row.ItemsSource = lst_Rows
            w_RowColumn.cb_Column.ItemsSource = lst_Columns
            w_RowColumn.cb_Row.SelectedIndex = Grid.GetRowSpan(Me) - 1
            w_RowColumn.cb_Column.SelectedIndex = Grid.GetColumnSpan(Me) - 1
            w_RowColumn.ShowDialog()
            If w_RowColumn.IsApply Then
                Grid.SetRowSpan(Me, w_RowColumn.cb_Row.SelectedIndex + 1)
                Grid.SetColumnSpan(Me, w_RowColumn.cb_Column.SelectedIndex + 1)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the text of the inner Label.
    ''' </summary>
    Private Sub TextContent_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim strText As String = Label.Content
            Dim result As String = InputBox("Type the text content for label object.", "Label Text", strText)
            ' InputBox returns an empty string when cancelled, so an empty answer keeps the old
            ' text; the text can never be cleared here.
            If result <> "" Then
                Label.Content = result
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Bridges the WPF font to a Windows Forms FontDialog and back. Only family, size and bold
    ''' versus regular make the trip; other weights become Normal on return.
    ''' </summary>
    Private Sub SetFont_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim FontDialog1 As New System.Windows.Forms.FontDialog()
            If Label.FontWeight.Equals(FontWeights.Bold) Then
                ' The WPF FontSize number is passed as a point size unchanged, and read back the
                ' same way, so 12 stays 12.
                FontDialog1.Font = New System.Drawing.Font(Label.FontFamily.ToString, Label.FontSize, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
            Else
                FontDialog1.Font = New System.Drawing.Font(Label.FontFamily.ToString, Label.FontSize, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            End If
            If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Label.FontFamily = New Media.FontFamily(FontDialog1.Font.FontFamily.Name)
                Label.FontSize = FontDialog1.Font.Size
                If FontDialog1.Font.Bold Then
                    Label.FontWeight = FontWeights.Bold
                Else
                    Label.FontWeight = FontWeights.Normal
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a uniform background colour on the control. This handler and the other colour and
    ''' gradient handlers have no error trap.
    ''' </summary>
    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        Dim w_Color As New WinColor
        w_Color.ShowDialog()
        If w_Color.IsApply Then
            Background = New SolidColorBrush(w_Color.myColorCanvas.SelectedColor)
        End If
    End Sub

    ''' <summary>
    ''' Takes the brush shown on the gradient dialog's preview element as the control's background.
    ''' </summary>
    Private Sub Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim w_LinearGradient As New WinLinearBackground
        w_LinearGradient.ShowDialog()
        If w_LinearGradient.IsApply Then
            Background = w_LinearGradient.myGradient.Background
        End If
    End Sub

    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim w_RadialGradient As New WinRadialBackgroundDialog
        w_RadialGradient.ShowDialog()
        If w_RadialGradient.IsApply Then
            Background = w_RadialGradient.myGradient.Background
        End If
    End Sub

    ''' <summary>
    ''' Sets the border colour. The border only shows once BorderWidth_Click gives it a thickness
    ''' above zero.
    ''' </summary>
    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Dim w_Color As New WinColor
        w_Color.ShowDialog()
        If w_Color.IsApply Then
            BorderBrush = New SolidColorBrush(w_Color.myColorCanvas.SelectedColor)
        End If
    End Sub

    ''' <summary>
    ''' Applies one width to all four border sides, starting from the current left side. For
    ''' example, "2.5" gives a thickness of 2.5 on every side.
    ''' </summary>
    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim tmpThickness As Decimal = BorderThickness.Left
            Dim result As String = InputBox("Type border width value.", "Border Width", tmpThickness)
            ' A cancelled box returns an empty string; that and any non-numeric entry keep the
            ' current width.
            If Not Decimal.TryParse(result, tmpThickness) Then Return
            ' A negative width is ignored and the current border is kept.
            If tmpThickness >= 0 Then
                BorderThickness = New Thickness(tmpThickness)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Pre-fills the dialog with the rendered size, not the Height and Width set on the control.
    ''' The text comparisons below convert late, so non-numeric text throws and ends up in the error
    ''' message.
    ''' </summary>
    Private Sub SetSize_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim w_Size As New WinSize
            w_Size.txt_Height.Text = ActualHeight
            w_Size.txt_Width.Text = ActualWidth
            w_Size.ShowDialog()
            If w_Size.IsApply Then
                ' A value of 0 or less sets NaN, which returns that dimension to automatic sizing.
                ' For example, height "0" becomes auto and width "120" becomes a fixed 120.
                If w_Size.txt_Height.Text > 0 Then
                    Height = w_Size.txt_Height.Text
                Else
                    Height = Double.NaN
                End If
                If w_Size.txt_Width.Text > 0 Then
                    Width = w_Size.txt_Width.Text
                Else
                    Width = Double.NaN
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the outer margin through four text boxes, each filled from the matching side.
    ''' </summary>
    Private Sub SetMargin_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim w_Margin As New WinMargin
            w_Margin.txt_Bottom.Text = Margin.Bottom
            w_Margin.txt_Left.Text = Margin.Left
            w_Margin.txt_Right.Text = Margin.Right
            w_Margin.txt_Top.Text = Margin.Top
            w_Margin.ShowDialog()
            If w_Margin.IsApply Then
                ' The Thickness constructor takes left, top, right, bottom in that order, so the
                ' boxes are read in that order. CDec throws on non-numeric text, and the margin is
                ' then left unchanged.
                Margin = New Thickness(CDec(w_Margin.txt_Left.Text), CDec(w_Margin.txt_Top.Text), CDec(w_Margin.txt_Right.Text), CDec(w_Margin.txt_Bottom.Text))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the combo item matching the current alignments. The item order is Left, Center,
    ''' Right, Stretch and Top, Center, Bottom, Stretch.
    ''' </summary>
    Private Sub SetAlign_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim w_Align As New WinAlignment
            If HorizontalAlignment = Windows.HorizontalAlignment.Left Then
                w_Align.cb_Horizontal.SelectedIndex = 0
            ElseIf HorizontalAlignment = Windows.HorizontalAlignment.Center Then
                w_Align.cb_Horizontal.SelectedIndex = 1
            ElseIf HorizontalAlignment = Windows.HorizontalAlignment.Right Then
                w_Align.cb_Horizontal.SelectedIndex = 2
            ElseIf HorizontalAlignment = Windows.HorizontalAlignment.Stretch Then
                w_Align.cb_Horizontal.SelectedIndex = 3
            End If
            If VerticalAlignment = Windows.VerticalAlignment.Top Then
                w_Align.cb_Vertical.SelectedIndex = 0
            ElseIf VerticalAlignment = Windows.VerticalAlignment.Center Then
                w_Align.cb_Vertical.SelectedIndex = 1
            ElseIf VerticalAlignment = Windows.VerticalAlignment.Bottom Then
                w_Align.cb_Vertical.SelectedIndex = 2
            ElseIf VerticalAlignment = Windows.VerticalAlignment.Stretch Then
                w_Align.cb_Vertical.SelectedIndex = 3
            End If
            w_Align.ShowDialog()
            If w_Align.IsApply Then
                ' The selected index is assigned straight to the enum, which works because the
                ' combo order matches the enum values 0 to 3. Reordering the combo items would
                ' break this mapping.
                HorizontalAlignment = w_Align.cb_Horizontal.SelectedIndex
                VerticalAlignment = w_Align.cb_Vertical.SelectedIndex
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Colours the text of the inner Label, unlike the background and border handlers, which act on
    ''' the control itself.
    ''' </summary>
    Private Sub SetFontColor_Click(sender As Object, e As RoutedEventArgs)
        Dim w_Color As New WinColor
        w_Color.ShowDialog()
        If w_Color.IsApply Then
            Label.Foreground = New SolidColorBrush(w_Color.myColorCanvas.SelectedColor)
        End If
    End Sub
End Class
