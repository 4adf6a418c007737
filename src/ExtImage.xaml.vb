' Provides the click handlers for an image control placed in a Grid, letting the user load a
' picture, reposition or resize it among the parent's cells, restyle its background and border,
' set size, margin, alignment and stretch, or remove it. Most handlers follow one pattern: open a
' modal dialog pre-filled from the control's current values, then copy the dialog's values back
' only when its IsApply flag is set. The layout handlers require the direct parent to be a Grid.
' In most handlers, failures such as bad casts or unparsable text are caught and shown in an error
' message box instead of propagating.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects
Imports System.Windows.Media.Imaging

''' <summary>
''' Interaction logic for ExtImage.xaml
''' </summary>
Public Class ExtImage

    Private Sub ImageSource_Click(sender As Object, e As RoutedEventArgs)
        Try

            ' Uses the Windows Forms file dialog from inside WPF; the filter limits the choice to
            ' BMP, JPG, GIF and PNG files.
            Dim oFile As New System.Windows.Forms.OpenFileDialog()
            oFile.Filter = ""
            oFile.DefaultExt = ".PNG"
            oFile.Filter = "Image Files(*.BMP;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPG;*.GIF;*.PNG" ' Optional file extensions
            oFile.Multiselect = False
            Dim oResult As Boolean = oFile.ShowDialog
            If Not oResult Then Exit Sub

            ' Guards against a chosen path that no longer exists before building the bitmap.
            If Not IO.File.Exists(oFile.FileName) Then Exit Sub

            ' BeginInit and EndInit bracket the UriSource assignment so the BitmapImage is
            ' initialized with the absolute file path, then it replaces the displayed image.
            Dim bitmap = New BitmapImage()
            bitmap.BeginInit()
            bitmap.UriSource = New Uri(oFile.FileName, UriKind.Absolute)
            bitmap.EndInit()

            Me.Image.Source = bitmap
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Delete_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The user's choice is converted to text and compared with Yes; the control is removed
            ' only when that comparison holds.
            Dim r = CStr(MessageBox.Show("Can you really delete selected control.", "Delete", MessageBoxButton.YesNo, MessageBoxImage.Question))
            If r = Forms.DialogResult.Yes Then
                ' Assumes the parent is a Grid; removing this control from its Children takes it
                ' out of the layout.
                Dim Grd As Grid = Parent
                Grd.Children.Remove(Me)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Row_Column_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim Grid As Grid = Parent
            ' The combo boxes show 1-based labels while their SelectedIndex stays 0-based,
            ' matching Grid row and column numbers.
            Dim rows As New List(Of Integer)
            Dim columns As New List(Of Integer)

            For i As Integer = 0 To Grid.RowDefinitions.Count - 1
                rows.Add(i + 1)
            Next i

            For i As Integer = 0 To Grid.ColumnDefinitions.Count - 1
                columns.Add(i + 1)
            Next i


            Dim DG As New WinGridRowColumn
            DG.lbl_Row.Content = "Row"
            DG.lbl_Column.Content = "Column"
            DG.cb_Row.ItemsSource = rows
            DG.cb_Column.ItemsSource = columns
            ' For example, in a grid with 3 rows a control in row 2 gets list {1,2,3} and index 2,
            ' so the box shows "3".
            DG.cb_Row.SelectedIndex = Grid.GetRow(Me)
            DG.cb_Column.SelectedIndex = Grid.GetColumn(Me)
            DG.ShowDialog()

            If Not DG.IsApply Then Exit Sub
            ' The selected index is written straight back as the zero-based row and column.
            Grid.SetRow(Me, DG.cb_Row.SelectedIndex)
            Grid.SetColumn(Me, DG.cb_Column.SelectedIndex)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Row_Column_Span_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim Grid As Grid = Parent
            ' Same 1-based lists as for placement, here used as span lengths, which can never be
            ' below 1.
            Dim rows As New List(Of Integer)
            Dim columns As New List(Of Integer)

            For i As Integer = 0 To Grid.RowDefinitions.Count - 1
                rows.Add(i + 1)
            Next i

            For i As Integer = 0 To Grid.ColumnDefinitions.Count - 1
                columns.Add(i + 1)
            Next i


            Dim DG As New WinGridRowColumn
            DG.lbl_Row.Content = "Row Span"
            DG.lbl_Column.Content = "Column Span"
            DG.cb_Row.ItemsSource = rows
            DG.cb_Column.ItemsSource = columns
            ' A span of 2 becomes index 1, which shows "2"; subtracting 1 keeps the displayed
            ' number equal to the span.
            DG.cb_Row.SelectedIndex = Grid.GetRowSpan(Me) - 1
            DG.cb_Column.SelectedIndex = Grid.GetColumnSpan(Me) - 1
            DG.ShowDialog()

            If Not DG.IsApply Then Exit Sub
            ' Adding 1 undoes the offset, so choosing "3" gives a span of 3.
            Grid.SetRowSpan(Me, DG.cb_Row.SelectedIndex + 1)
            Grid.SetColumnSpan(Me, DG.cb_Column.SelectedIndex + 1)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        Dim WC As New WinColor
        WC.ShowDialog()
        If Not WC.IsApply Then Exit Sub
        ' Replaces the whole background with a new solid brush of the colour picked in the dialog.
        Me.Background = New SolidColorBrush(WC.myColorCanvas.SelectedColor)
    End Sub

    Private Sub Background_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New WinLinearBackground
        win.ShowDialog()
        If Not win.IsApply Then Exit Sub
        ' Takes the brush the dialog shows in its preview element as the control's background.
        Me.Background = win.myGradient.Background
    End Sub

    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim win As New WinRadialBackgroundDialog
        win.ShowDialog()
        If Not win.IsApply Then Exit Sub
        ' Same approach as the linear gradient, using the radial dialog's preview brush.
        Me.Background = win.myGradient.Background
    End Sub

    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Dim WC As New WinColor
        WC.ShowDialog()
        If Not WC.IsApply Then Exit Sub
        ' Only the border brush changes; the thickness is set separately.
        Me.BorderBrush = New SolidColorBrush(WC.myColorCanvas.SelectedColor)
    End Sub

    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The left side's thickness seeds the prompt and is the fallback when parsing fails.
            Dim right As Decimal = Me.BorderThickness.Left
            ' An empty or unreadable entry, like a negative one, leaves the border unchanged.
            If Not Decimal.TryParse(InputBox("Type border width value.", "Border Width", right), right) Then Exit Sub
            If right < 0 Then Exit Sub
            ' One value applied uniformly to all four sides.
            Me.BorderThickness = New Thickness(System.Convert.ToDouble(right))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetSize_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim WS As New WinSize
            ' Actual rendered size is shown, so a control sized automatically still displays real
            ' numbers.
            WS.txt_Height.Text = Me.ActualHeight
            WS.txt_Width.Text = Me.ActualWidth
            WS.ShowDialog()
            If Not WS.IsApply Then Exit Sub
            ' The text is compared and converted numerically; a value of 0 or less sets NaN, which
            ' returns that dimension to automatic sizing. Non-numeric text throws and is reported.
            If WS.txt_Height.Text > 0 Then Me.Height = WS.txt_Height.Text Else Me.Height = Double.NaN

            If WS.txt_Width.Text > 0 Then Me.Width = WS.txt_Width.Text Else Me.Width = Double.NaN
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetMargin_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim WM As New WinMargin
            WM.txt_Bottom.Text = Me.Margin.Bottom
            WM.txt_Left.Text = Me.Margin.Left
            WM.txt_Right.Text = Me.Margin.Right
            WM.txt_Top.Text = Me.Margin.Top
            WM.ShowDialog()
            If Not WM.IsApply Then Exit Sub
            ' Thickness takes left, top, right, bottom in that order; each text value is parsed as
            ' Decimal first, so non-numeric input throws and leaves the margin unchanged.
            Me.Margin = New Thickness(System.Convert.ToDouble(CDec(WM.txt_Left.Text)),
                                         System.Convert.ToDouble(CDec(WM.txt_Top.Text)),
                                         System.Convert.ToDouble(CDec(WM.txt_Right.Text)),
                                         System.Convert.ToDouble(CDec(WM.txt_Bottom.Text)))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub SetAlign_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim WA As New WinAlignment
            ' Each alignment is mapped to a combo index; the order Left, Center, Right, Stretch
            ' matches the enum's numeric values 0 to 3.
            If Me.HorizontalAlignment = HorizontalAlignment.Left Then
                WA.cb_Horizontal.SelectedIndex = 0
            ElseIf Me.HorizontalAlignment = HorizontalAlignment.Center Then
                WA.cb_Horizontal.SelectedIndex = 1
            ElseIf Me.HorizontalAlignment = HorizontalAlignment.Right Then
                WA.cb_Horizontal.SelectedIndex = 2
            ElseIf Me.HorizontalAlignment = HorizontalAlignment.Stretch Then
                WA.cb_Horizontal.SelectedIndex = 3
            End If

            ' Top, Center, Bottom, Stretch likewise match VerticalAlignment values 0 to 3.
            If Me.VerticalAlignment = VerticalAlignment.Top Then
                WA.cb_Vertical.SelectedIndex = 0
            ElseIf Me.VerticalAlignment = VerticalAlignment.Center Then
                WA.cb_Vertical.SelectedIndex = 1
            ElseIf Me.VerticalAlignment = VerticalAlignment.Bottom Then
                WA.cb_Vertical.SelectedIndex = 2
            ElseIf Me.VerticalAlignment = VerticalAlignment.Stretch Then
                WA.cb_Vertical.SelectedIndex = 3
            End If

            WA.ShowDialog()
            If Not WA.IsApply Then Exit Sub
            ' The selected index is cast directly to the enum, which relies on the combo items
            ' being listed in that same order.
            Me.HorizontalAlignment = WA.cb_Horizontal.SelectedIndex
            Me.VerticalAlignment = WA.cb_Vertical.SelectedIndex
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub m_Stretch_None_Click(sender As Object, e As RoutedEventArgs)
        ' Shows the picture at its native size without scaling.
        Image.Stretch = Stretch.None
    End Sub

    Private Sub m_Stretch_Fill_Click(sender As Object, e As RoutedEventArgs)
        ' Scales to fill the area exactly, ignoring aspect ratio.
        Image.Stretch = Stretch.Fill
    End Sub

    Private Sub m_Stretch_Uniform_Click(sender As Object, e As RoutedEventArgs)
        ' Scales to fit entirely inside the area while keeping aspect ratio.
        Image.Stretch = Stretch.Uniform
    End Sub

    Private Sub m_Stretch_UniformToFill_Click(sender As Object, e As RoutedEventArgs)
        ' Keeps aspect ratio and fills the area, cropping whatever overflows.
        Image.Stretch = Stretch.UniformToFill
    End Sub
End Class
