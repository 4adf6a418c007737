''' <summary>
''' Adds right-click style editing to a text box placed in a Grid: each handler opens a dialog
''' preloaded with the control's current layout or look, and applies the dialog's values only when
''' its IsApply flag is set after ShowDialog returns. Row, column and span handlers read the parent
''' Grid's row and column definitions to build the choice lists. Size, margin and border handlers
''' turn typed text into numbers, and their Try blocks show any conversion error in a message box.
''' Delete removes the control from the parent Grid after a Yes answer.
''' </summary>
Public Class ExtTextBox
    Private Sub Delete_Click(sender As Object, e As RoutedEventArgs)
        Dim Result As String
        Result = MessageBox.Show("Can you really delete selected control.", "Delete", MessageBoxButton.YesNo, MessageBoxImage.Question)
        ' The Yes button's result value is 6, so only a Yes answer deletes the control; the parent
        ' must be a Grid for the removal to work.
        If Result = 6 Then
            Dim temp As Grid = Me.Parent
            temp.Children.Remove(Me)
        End If
    End Sub

    Private Sub Row_Column_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim mygrid As Grid = Me.Parent
            ' Items are 1-based labels, so a combo index equals the zero-based grid row or column.
            ' With 3 rows the items are 1, 2 and 3; a control at row 2 shows "3" selected, and
            ' picking "1" sets row 0.
            Dim myrow As New List(Of Integer)
            Dim mycolumn As New List(Of Integer)
            For i As Integer = 0 To mygrid.RowDefinitions.Count - 1
                myrow.Add(i + 1)
            Next
            For i As Integer = 0 To mygrid.ColumnDefinitions.Count - 1
                mycolumn.Add(i + 1)
            Next
            Dim d As New WinGridRowColumn
            d.lbl_Row.Content = "Row"
            d.lbl_Column.Content = "Column"
            d.cb_Row.ItemsSource = myrow
            d.cb_Column.ItemsSource = mycolumn
            d.cb_Row.SelectedIndex = System.Windows.Controls.Grid.GetRow(Me)

            d.cb_Column.SelectedIndex = System.Windows.Controls.Grid.GetColumn(Me)
            d.ShowDialog()
            If d.IsApply = True Then
                ' The selected index goes straight back as the zero-based position, matching how
                ' the lists were filled above.
                System.Windows.Controls.Grid.SetRow(Me, d.cb_Row.SelectedIndex)

                System.Windows.Controls.Grid.SetColumn(Me, d.cb_Column.SelectedIndex)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Row_Column_Span_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim mygrid As Grid = Me.Parent
            Dim myrow As New List(Of Integer)
            Dim mycolumn As New List(Of Integer)
            For i As Integer = 0 To mygrid.RowDefinitions.Count - 1
                myrow.Add(i + 1)
            Next
            For i As Integer = 0 To mygrid.ColumnDefinitions.Count - 1
                mycolumn.Add(i + 1)
            Next
            Dim d As New WinGridRowColumn
            d.lbl_Row.Content = "Row Span"
            d.lbl_Column.Content = "Column Span"
            d.cb_Row.ItemsSource = myrow
            d.cb_Column.ItemsSource = mycolumn
            ' Spans start at 1 but indexes start at 0, so 1 is taken off here and added back on
            ' apply; a span of 2 selects index 1, shown as "2".
            d.cb_Row.SelectedIndex = System.Windows.Controls.Grid.GetRowSpan(Me) - 1
            d.cb_Column.SelectedIndex = System.Windows.Controls.Grid.GetColumnSpan(Me) - 1
            d.ShowDialog()
            If d.IsApply = True Then
                System.Windows.Controls.Grid.SetRowSpan(Me, d.cb_Row.SelectedIndex + 1)
                System.Windows.Controls.Grid.SetColumnSpan(Me, d.cb_Column.SelectedIndex + 1)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        Dim temp As New WinColor
        temp.ShowDialog()
        If temp.IsApply = True Then
            Me.Background = New SolidColorBrush(temp.myColorCanvas.SelectedColor)
        End If
    End Sub

    Private Sub Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim temp As New WinLinearBackground
        temp.ShowDialog()
        If temp.IsApply = True Then
            ' The brush built in the dialog's preview control becomes this control's background.
            Me.Background = temp.myGradient.Background
        End If

    End Sub

    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim temp As New WinRadialBackgroundDialog
        temp.ShowDialog()
        If temp.IsApply = True Then
            Me.Background = temp.myGradient.Background
        End If
    End Sub

    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Dim temp As New WinColor
        temp.ShowDialog()
        If temp.IsApply = True Then
            Me.BorderBrush = New SolidColorBrush(temp.myColorCanvas.SelectedColor)
        End If
    End Sub

    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Only the left side seeds the prompt, and the value typed is applied to all four
            ' sides. A border of 1,2,1,2 shows 1, and typing 3 gives 3 on every side.
            Dim th As Thickness = Me.BorderThickness
            Dim d As New Decimal(th.Left)
            ' A failed parse, including empty input from a cancelled box, keeps the border.
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", d), d) Then Exit Sub
            ' Negative widths are ignored, leaving the border unchanged.
            If d >= 0 Then
                Me.BorderThickness = New Thickness(d)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetSize_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim temp As New WinSize
            ' Rendered sizes seed the fields, so a control that sizes itself shows its current
            ' measured size.
            temp.txt_Height.Text = Me.ActualHeight
            temp.txt_Width.Text = Me.ActualWidth
            temp.ShowDialog()
            If temp.IsApply = True Then
                ' The text is converted to a number for the comparison; non-numeric text throws
                ' and is reported below. A value of 0 or less sets NaN, which tells WPF to size
                ' the control automatically.
                If temp.txt_Height.Text > 0 Then
                    Me.Height = temp.txt_Height.Text
                Else
                    Me.Height = Double.NaN
                End If

                If temp.txt_Width.Text > 0 Then
                    Me.Width = temp.txt_Width.Text
                Else
                    Me.Width = Double.NaN
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetMargin_Click(sender As Object, e As RoutedEventArgs)
        Dim temp As New WinMargin
        temp.txt_Bottom.Text = Me.Margin.Bottom
        temp.txt_Left.Text = Me.Margin.Left
        temp.txt_Right.Text = Me.Margin.Right
        temp.txt_Top.Text = Me.Margin.Top
        temp.ShowDialog()

        ' Only the conversion is guarded; the dialog itself is shown outside the Try.
        Try
            If temp.IsApply = True Then
                ' Thickness takes left, top, right, bottom in that order, which differs from the
                ' order the fields are filled above.
                Me.Margin = New Thickness(CDec(temp.txt_Left.Text), CDec(temp.txt_Top.Text), CDec(temp.txt_Right.Text), CDec(temp.txt_Bottom.Text))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetAlign_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim temp As New WinAlignment
            ' Combo indexes follow the enum's own order (Left 0, Center 1, Right 2, Stretch 3), so
            ' the chosen index can be assigned back directly as the enum value.
            If Me.HorizontalAlignment = Windows.HorizontalAlignment.Left Then
                temp.cb_Horizontal.SelectedIndex = 0
            ElseIf Me.HorizontalAlignment = Windows.HorizontalAlignment.Center Then
                temp.cb_Horizontal.SelectedIndex = 1
            ElseIf Me.HorizontalAlignment = Windows.HorizontalAlignment.Right Then
                temp.cb_Horizontal.SelectedIndex = 2
            ElseIf Me.HorizontalAlignment = Windows.HorizontalAlignment.Stretch Then
                temp.cb_Horizontal.SelectedIndex = 3
            End If

            If Me.VerticalAlignment = Windows.VerticalAlignment.Top Then
                temp.cb_Vertical.SelectedIndex = 0
            ElseIf Me.VerticalAlignment = Windows.VerticalAlignment.Center Then
                temp.cb_Vertical.SelectedIndex = 1
            ElseIf Me.VerticalAlignment = Windows.VerticalAlignment.Bottom Then
                temp.cb_Vertical.SelectedIndex = 2
            ElseIf Me.VerticalAlignment = Windows.VerticalAlignment.Stretch Then
                temp.cb_Vertical.SelectedIndex = 3
            End If
            temp.ShowDialog()
            If temp.IsApply = True Then
                Me.HorizontalAlignment = temp.cb_Horizontal.SelectedIndex
                Me.VerticalAlignment = temp.cb_Vertical.SelectedIndex
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
End Class
