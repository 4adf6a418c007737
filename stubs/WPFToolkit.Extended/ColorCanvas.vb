' Stand-in for the outside library WPFToolkit.Extended (Microsoft.Windows.Controls): ColorCanvas, a colour
' editor with a preview swatch and one slider each for A, R, G and B. Raises SelectedColorChanged.
Imports System.Windows.Controls.Primitives

Namespace Microsoft.Windows.Controls

    ''' <summary>
    ''' The toolkit's ColorCanvas also lets the user pick from a shade area and a hue spectrum, and
    ''' it exposes A, R, G, B and HexadecimalString properties; this stub has only the four channel
    ''' sliders and SelectedColor.
    ''' </summary>
    Public Class ColorCanvas
        Inherits UserControl

        Public Shared ReadOnly SelectedColorProperty As DependencyProperty =
            DependencyProperty.Register("SelectedColor", GetType(Color), GetType(ColorCanvas),
                                        New FrameworkPropertyMetadata(Colors.Black, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                                                                      AddressOf OnSelectedColorChanged))

        Public Shared ReadOnly SelectedColorChangedEvent As RoutedEvent =
            EventManager.RegisterRoutedEvent("SelectedColorChanged", RoutingStrategy.Bubble,
                                             GetType(RoutedPropertyChangedEventHandler(Of Color)), GetType(ColorCanvas))

        Private ReadOnly _swatch As New Border With {.Height = 24, .BorderBrush = Brushes.Gray, .BorderThickness = New Thickness(1), .Margin = New Thickness(2)}
        Private ReadOnly _sliders(3) As Slider
        Private _updating As Boolean

        Public Sub New()
            Dim grid As New Grid
            grid.ColumnDefinitions.Add(New ColumnDefinition With {.Width = GridLength.Auto})
            grid.ColumnDefinitions.Add(New ColumnDefinition)
            grid.RowDefinitions.Add(New RowDefinition With {.Height = GridLength.Auto})
            Grid.SetColumnSpan(_swatch, 2)
            grid.Children.Add(_swatch)
            Dim names = {"A", "R", "G", "B"}
            For i = 0 To 3
                grid.RowDefinitions.Add(New RowDefinition With {.Height = GridLength.Auto})
                Dim label As New TextBlock With {.Text = names(i), .Margin = New Thickness(2), .VerticalAlignment = VerticalAlignment.Center}
                _sliders(i) = New Slider With {.Minimum = 0, .Maximum = 255, .IsSnapToTickEnabled = True, .TickFrequency = 1, .Margin = New Thickness(2)}
                _sliders(i).AutoToolTipPlacement = AutoToolTipPlacement.TopLeft
                AddHandler _sliders(i).ValueChanged, AddressOf OnSliderChanged
                Grid.SetRow(label, i + 1)
                Grid.SetRow(_sliders(i), i + 1)
                Grid.SetColumn(_sliders(i), 1)
                grid.Children.Add(label)
                grid.Children.Add(_sliders(i))
            Next
            Content = grid
            ShowColor(SelectedColor)
        End Sub

        Public Property SelectedColor As Color
            Get
                Return CType(GetValue(SelectedColorProperty), Color)
            End Get
            Set(value As Color)
                SetValue(SelectedColorProperty, value)
            End Set
        End Property

        Public Custom Event SelectedColorChanged As RoutedPropertyChangedEventHandler(Of Color)
            AddHandler(handler As RoutedPropertyChangedEventHandler(Of Color))
                [AddHandler](SelectedColorChangedEvent, handler)
            End AddHandler
            RemoveHandler(handler As RoutedPropertyChangedEventHandler(Of Color))
                [RemoveHandler](SelectedColorChangedEvent, handler)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color))
                [RaiseEvent](e)
            End RaiseEvent
        End Event

        Private Sub ShowColor(c As Color)
            _updating = True
            _sliders(0).Value = c.A
            _sliders(1).Value = c.R
            _sliders(2).Value = c.G
            _sliders(3).Value = c.B
            _updating = False
            _swatch.Background = New SolidColorBrush(c)
        End Sub

        Private Sub OnSliderChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double))
            e.Handled = True
            If _updating Then Return
            SelectedColor = Color.FromArgb(CByte(_sliders(0).Value), CByte(_sliders(1).Value), CByte(_sliders(2).Value), CByte(_sliders(3).Value))
        End Sub

        Private Shared Sub OnSelectedColorChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim canvas = CType(d, ColorCanvas)
            canvas.ShowColor(CType(e.NewValue, Color))
            canvas.RaiseEvent(New RoutedPropertyChangedEventArgs(Of Color)(CType(e.OldValue, Color), CType(e.NewValue, Color), SelectedColorChangedEvent))
        End Sub
    End Class

End Namespace
