' Code-behind for a legend control hosted in a Grid next to section controls. Refresh_Click reads
' every segment of every selected section from each c_2D_Section in the parent Grid. It keeps one
' entry per GeoID in the items field, gives each the width held in myItemSize, and binds the
' result to myList. The other handlers open a modal dialog or an input box and write the control's
' own layout or appearance properties only when the dialog reports IsApply or the input parses.
' Most handlers read Me.Parent as a Grid, so the control is expected to sit directly in a Grid.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class c_2D_GeoLegend
    ''' <summary>
    ''' Holds the deduplicated legend entries. Refresh_Click clears and refills this same list
    ''' instance each time, and it is the list bound to myList.ItemsSource.
    ''' </summary>
    Dim items As New List(Of myDataClass.GeologicalScheme_Item)
    ''' <summary>
    ''' Width passed to each legend item built by Refresh_Click, starting at 300. ItemWidth_Click
    ''' changes it and then rebuilds the list.
    ''' </summary>
    Private m_myItemSize As Decimal = 300

    Public Property myItemSize As Decimal
        Get
            Return m_myItemSize
        End Get
        Set(ByVal value As Decimal)
            m_myItemSize = value
        End Set
    End Property

    ''' <summary>
    ''' Called directly by ItemWidth_Click as well as from the UI, which is why it takes no sender
    ''' or event arguments. Any failure, including a parent that is not a Grid, ends in the error
    ''' message box.
    ''' </summary>
    Private Sub Refresh_Click()
        Try
            ' Holds one raw entry per segment, duplicates included. Only its GeoID, name,
            ' description and hatch values are read later, so the width here is 0.
            Dim c As New List(Of myDataClass.GeologicalScheme_Item)
            Dim myParent As Grid = Me.Parent

            For Each o As Object In myParent.Children
                ' TryCast returns Nothing for children that are not section controls, so those are
                ' skipped.
                Dim myControl As c_2D_Section = TryCast(o, c_2D_Section)
                If Not IsNothing(myControl) Then
                    For j As Integer = 0 To myControl.SelectedSection.Count - 1
                        For k As Integer = 0 To myControl.SelectedSection(j).SectionSegments.Count - 1
                            Dim myLevel As myDataClass.SchemeSegment = myControl.SelectedSection(j).SectionSegments(k)
                            c.Add(New myDataClass.GeologicalScheme_Item("ff", "ff", 0, 0, myLevel.GeoID, myLevel.GeoName, myLevel.GeoDescription))
                            c(c.Count - 1).HatchFile = myLevel.HatchFile
                            c(c.Count - 1).HatchRotation = myLevel.HatchRotation
                            c(c.Count - 1).HatchStyle = myLevel.HatchImage
                            c(c.Count - 1).ForegroundColor = myLevel.HatchForeground
                            c(c.Count - 1).BackgroundColor = myLevel.HatchBackground
                        Next
                    Next
                End If
            Next

            ' When no segments were found, items and the bound list keep their previous contents.
            If c.Count > 0 Then
                items.Clear()
                ' For each distinct GeoID, the inner loop copies the first entry in c with that ID
                ' and then exits. For example, segments with GeoIDs 5, 7, 5 give two legend items,
                ' and item 5 takes its hatch settings from the first segment.
                Dim myID = From q In c Select q.GeoID Distinct
                If myID.Count > 0 Then
                    For i As Integer = 0 To myID.Count - 1
                        For j As Integer = 0 To c.Count - 1
                            If myID(i) = c(j).GeoID Then
                                items.Add(New myDataClass.GeologicalScheme_Item("ff", "ff", myItemSize, 0, c(j).GeoID, c(j).Name, c(j).Description))
                                items(items.Count - 1).HatchFile = c(j).HatchFile
                                items(items.Count - 1).HatchRotation = c(j).HatchRotation
                                items(items.Count - 1).HatchStyle = c(j).HatchStyle
                                items(items.Count - 1).ForegroundColor = c(j).ForegroundColor
                                items(items.Count - 1).BackgroundColor = c(j).BackgroundColor
                                Exit For
                            End If
                        Next
                    Next
                End If
                ' items is the same List instance every time and raises no change notifications.
                ' Clearing ItemsSource first makes the control pick up the new contents.
                Me.myList.ItemsSource = Nothing
                Me.myList.ItemsSource = items
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Delete_Click(sender As Object, e As RoutedEventArgs)
        Dim myAnswer As String = MessageBox.Show("Can you really delete selected control.", "Delete", MessageBoxButton.YesNo, MessageBoxImage.Question)
        ' Nothing happens unless the user confirms. Removing the control from its parent Grid's
        ' Children takes it off the layout.
        If myAnswer = Forms.DialogResult.Yes Then
            Dim myParent As Grid = Me.Parent
            myParent.Children.Remove(Me)
        End If
    End Sub

    Private Sub Row_Column_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myGrid As Grid = Me.Parent
            Dim myLBs As New List(Of Integer)
            Dim myLCs As New List(Of Integer)

            ' The combo boxes show 1-based numbers, but the selected index stays 0-based and equal
            ' to the Grid row or column index. For example, with 3 rows the choices are 1, 2, 3,
            ' and a control in row 2 preselects "3".
            For i As Integer = 0 To myGrid.RowDefinitions.Count - 1
                myLBs.Add(i + 1)
            Next
            For i As Integer = 0 To myGrid.ColumnDefinitions.Count - 1
                myLCs.Add(i + 1)
            Next

            Dim f As New WinGridRowColumn
            f.lbl_Row.Content = "Row"
            f.lbl_Column.Content = "Column"
            f.cb_Row.ItemsSource = myLBs
            f.cb_Column.ItemsSource = myLCs
            f.cb_Row.SelectedIndex = Grid.GetRow(Me)
            f.cb_Column.SelectedIndex = Grid.GetColumn(Me)
            f.ShowDialog()
            If f.IsApply Then
                Grid.SetRow(Me, f.cb_Row.SelectedIndex)
                Grid.SetColumn(Me, f.cb_Column.SelectedIndex)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Row_Column_Span_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myGrid As Grid = Me.Parent
            Dim myLBs As New List(Of Integer)
            Dim myLCs As New List(Of Integer)

            For i As Integer = 0 To myGrid.RowDefinitions.Count - 1
                myLBs.Add(i + 1)
            Next
            For i As Integer = 0 To myGrid.ColumnDefinitions.Count - 1
                myLCs.Add(i + 1)
            Next

            Dim f As New WinGridRowColumn
            f.lbl_Row.Content = "Row Span"
            f.lbl_Column.Content = "Column Span"
            f.cb_Row.ItemsSource = myLBs
            f.cb_Column.ItemsSource = myLCs
            ' Spans are at least 1, so 1 is subtracted to get the combo index and added back on
            ' apply. For example, a span of 2 preselects index 1, shown as "2".
            f.cb_Row.SelectedIndex = Grid.GetRowSpan(Me) - 1
            f.cb_Column.SelectedIndex = Grid.GetColumnSpan(Me) - 1
            f.ShowDialog()
            If f.IsApply Then
                Grid.SetRowSpan(Me, f.cb_Row.SelectedIndex + 1)
                Grid.SetColumnSpan(Me, f.cb_Column.SelectedIndex + 1)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Background_SolidColor_Click(sender As Object, e As RoutedEventArgs)
        Dim f As New WinColor
        f.ShowDialog()
        If f.IsApply Then
            Me.Background = New SolidColorBrush(f.myColorCanvas.SelectedColor)
        End If
    End Sub

    ''' <summary>
    ''' Reuses the brush shown on the dialog's gradient preview as this control's background.
    ''' </summary>
    Private Sub Backgound_LinearGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim f As New WinLinearBackground
        f.ShowDialog()
        If f.IsApply Then
            Me.Background = f.myGradient.Background
        End If
    End Sub

    Private Sub Background_RadialGradient_Click(sender As Object, e As RoutedEventArgs)
        Dim f As New WinRadialBackgroundDialog
        f.ShowDialog()
        If f.IsApply Then
            Me.Background = f.myGradient.Background
        End If
    End Sub

    Private Sub SchemeMargin_Click(sender As Object, e As RoutedEventArgs)
        Dim f As New WinMargin
        ' The margin values are shown as text. On apply, CDec throws on non-numeric text, the
        ' error is shown, and the margin stays as it was.
        f.txt_Bottom.Text = Me.Margin.Bottom
        f.txt_Left.Text = Me.Margin.Left
        f.txt_Right.Text = Me.Margin.Right
        f.txt_Top.Text = Me.Margin.Top
        f.ShowDialog()
        Try
            If f.IsApply Then
                Me.Margin = New Thickness(CDec(f.txt_Left.Text), CDec(f.txt_Top.Text), CDec(f.txt_Right.Text), CDec(f.txt_Bottom.Text))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub BorderWidth_Click(sender As Object, e As RoutedEventArgs)
        Dim myvalue As Decimal = Me.BorderThickness.Left
        ' The prompt starts from the left thickness alone, and the value entered is applied to all
        ' four sides. Non-numeric or negative input, or a value equal to the current left
        ' thickness, leaves the border unchanged.
        If Decimal.TryParse(InputBox("Type border width value.", "Border Width", Me.BorderThickness.Left), myvalue) Then
            If myvalue >= 0 And myvalue <> Me.BorderThickness.Left Then
                Me.BorderThickness = New Thickness(myvalue)
            End If
        End If
    End Sub

    Private Sub BorderColor_Click(sender As Object, e As RoutedEventArgs)
        Dim f As New WinColor
        f.ShowDialog()
        If f.IsApply Then
            Me.BorderBrush = New SolidColorBrush(f.myColorCanvas.SelectedColor)
        End If
    End Sub

    Private Sub ItemWidth_Click(sender As Object, e As RoutedEventArgs)
        Dim myWidth As Decimal = myItemSize
        ' A failed TryParse sets myWidth to 0, so the positive check rejects bad input without a
        ' separate test. The list is rebuilt only when the width really changes.
        Decimal.TryParse(InputBox("Type legend item width.", "Width", myItemSize), myWidth)
        If myWidth > 0 And myWidth <> myItemSize Then
            myItemSize = myWidth
            Refresh_Click()
        End If

    End Sub

    Private Sub SetSize_Click(sender As Object, e As RoutedEventArgs)
        Dim f As New WinSize
        ' The dialog is filled from the actual rendered size, because Height and Width may be NaN
        ' for automatic sizing.
        f.txt_Height.Text = Me.ActualHeight
        f.txt_Width.Text = Me.ActualWidth
        f.ShowDialog()

        If f.IsApply Then
            Dim myHeight As Double
            Dim myWidth As Double
            ' Input that is non-numeric or not positive sets the dimension to NaN, which returns
            ' it to automatic sizing. For example, typing 0 for height makes the control size its
            ' height from its content and the layout.
            If Double.TryParse(f.txt_Height.Text, myHeight) AndAlso myHeight > 0 Then
                Me.Height = myHeight
            Else
                Me.Height = Double.NaN
            End If

            If Double.TryParse(f.txt_Width.Text, myWidth) AndAlso myWidth > 0 Then
                Me.Width = myWidth
            Else
                Me.Width = Double.NaN
            End If
        End If
    End Sub

    Private Sub SetAlign_Click(sender As Object, e As RoutedEventArgs)
        Dim f As New WinAlignment
        ' The combo order Left, Center, Right, Stretch follows the enum values 0 to 3. Because of
        ' this, the selected index can be turned straight back into the enum on apply.
        If Me.HorizontalAlignment = Windows.HorizontalAlignment.Left Then
            f.cb_Horizontal.SelectedIndex = 0
        ElseIf Me.HorizontalAlignment = Windows.HorizontalAlignment.Center Then
            f.cb_Horizontal.SelectedIndex = 1
        ElseIf Me.HorizontalAlignment = Windows.HorizontalAlignment.Right Then
            f.cb_Horizontal.SelectedIndex = 2
        ElseIf Me.HorizontalAlignment = Windows.HorizontalAlignment.Stretch Then
            f.cb_Horizontal.SelectedIndex = 3
        End If
        ' The same rule holds vertically: Top, Center, Bottom, Stretch map to indices 0 to 3.
        If Me.VerticalAlignment = Windows.VerticalAlignment.Top Then
            f.cb_Vertical.SelectedIndex = 0
        ElseIf Me.VerticalAlignment = Windows.VerticalAlignment.Center Then
            f.cb_Vertical.SelectedIndex = 1
        ElseIf Me.VerticalAlignment = Windows.VerticalAlignment.Bottom Then
            f.cb_Vertical.SelectedIndex = 2
        ElseIf Me.VerticalAlignment = Windows.VerticalAlignment.Stretch Then
            f.cb_Vertical.SelectedIndex = 3
        End If
        f.ShowDialog()
        If f.IsApply Then
            ' The implicit integer-to-enum conversion depends on the combo order set above.
            ' Reordering the dialog's items would assign the wrong alignment.
            Me.HorizontalAlignment = f.cb_Horizontal.SelectedIndex
            Me.VerticalAlignment = f.cb_Vertical.SelectedIndex
        End If
    End Sub
End Class
