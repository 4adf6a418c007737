' Stand-in for the outside library WPFToolkit.Extended (Microsoft.Windows.Controls): ColorPicker, a button
' showing the selected colour that opens a ColorCanvas in a popup to change it.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Data

Namespace Microsoft.Windows.Controls

    ''' <summary>
    ''' Unlike the toolkit's ColorPicker, which raises a SelectedColorChanged event and offers
    ''' colour palettes in its drop-down, this stub raises no event of its own and its popup holds
    ''' only a ColorCanvas.
    ''' </summary>
    Public Class ColorPicker
        Inherits UserControl

        Public Shared ReadOnly SelectedColorProperty As DependencyProperty =
            DependencyProperty.Register("SelectedColor", GetType(Color), GetType(ColorPicker),
                                        New FrameworkPropertyMetadata(Colors.Black, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                                                                      AddressOf OnSelectedColorChanged))

        Private ReadOnly _swatch As New Border With {.Height = 16, .BorderBrush = Brushes.Gray, .BorderThickness = New Thickness(1)}

        Public Sub New()
            Dim toggle As New ToggleButton With {.Content = _swatch, .Padding = New Thickness(3), .HorizontalContentAlignment = HorizontalAlignment.Stretch}
            Dim editor As New ColorCanvas With {.Width = 200, .Background = Brushes.White}
            editor.SetBinding(ColorCanvas.SelectedColorProperty, New Binding("SelectedColor") With {.Source = Me})
            Dim popup As New Popup With {.Child = New Border With {.Child = editor, .BorderBrush = Brushes.Gray, .BorderThickness = New Thickness(1)},
                                         .PlacementTarget = toggle, .Placement = PlacementMode.Bottom, .StaysOpen = False}
            popup.SetBinding(Popup.IsOpenProperty, New Binding("IsChecked") With {.Source = toggle, .Mode = BindingMode.TwoWay})
            Dim grid As New Grid
            grid.Children.Add(toggle)
            grid.Children.Add(popup)
            Content = grid
            _swatch.Background = New SolidColorBrush(SelectedColor)
        End Sub

        Public Property SelectedColor As Color
            Get
                Return CType(GetValue(SelectedColorProperty), Color)
            End Get
            Set(value As Color)
                SetValue(SelectedColorProperty, value)
            End Set
        End Property

        Private Shared Sub OnSelectedColorChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            CType(d, ColorPicker)._swatch.Background = New SolidColorBrush(CType(e.NewValue, Color))
        End Sub
    End Class

End Namespace
