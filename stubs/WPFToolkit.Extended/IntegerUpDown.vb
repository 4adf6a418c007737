' Stand-in for the outside library WPFToolkit.Extended (Microsoft.Windows.Controls): IntegerUpDown, a text box
' with up and down repeat buttons. Value is kept between Minimum and Maximum and raises ValueChanged.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Namespace Microsoft.Windows.Controls

    Public Class IntegerUpDown
        Inherits UserControl

        Public Shared ReadOnly ValueProperty As DependencyProperty =
            DependencyProperty.Register("Value", GetType(Integer), GetType(IntegerUpDown),
                                        New FrameworkPropertyMetadata(0, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                                                                      AddressOf OnValueChanged, AddressOf CoerceToRange))

        Public Shared ReadOnly MinimumProperty As DependencyProperty =
            DependencyProperty.Register("Minimum", GetType(Integer), GetType(IntegerUpDown),
                                        New PropertyMetadata(Integer.MinValue, AddressOf OnRangeChanged))

        Public Shared ReadOnly MaximumProperty As DependencyProperty =
            DependencyProperty.Register("Maximum", GetType(Integer), GetType(IntegerUpDown),
                                        New PropertyMetadata(Integer.MaxValue, AddressOf OnRangeChanged))

        Public Shared ReadOnly ValueChangedEvent As RoutedEvent =
            EventManager.RegisterRoutedEvent("ValueChanged", RoutingStrategy.Bubble,
                                             GetType(RoutedPropertyChangedEventHandler(Of Integer)), GetType(IntegerUpDown))

        Private ReadOnly _text As New TextBox With {.VerticalContentAlignment = VerticalAlignment.Center}

        Public Sub New()
            Dim up As New RepeatButton With {.Content = ChrW(&H25B2), .FontSize = 7, .Focusable = False}
            Dim down As New RepeatButton With {.Content = ChrW(&H25BC), .FontSize = 7, .Focusable = False}
            AddHandler up.Click, Sub() Nudge(1)
            AddHandler down.Click, Sub() Nudge(-1)
            AddHandler _text.LostFocus, Sub() CommitText()
            AddHandler _text.PreviewKeyDown, AddressOf OnTextKeyDown

            Dim buttons As New UniformGrid With {.Rows = 2, .Columns = 1, .Width = 16}
            buttons.Children.Add(up)
            buttons.Children.Add(down)
            Dim panel As New DockPanel
            DockPanel.SetDock(buttons, Dock.Right)
            panel.Children.Add(buttons)
            panel.Children.Add(_text)
            Content = panel
            _text.Text = Value.ToString()
        End Sub

        Public Property Value As Integer
            Get
                Return CInt(GetValue(ValueProperty))
            End Get
            Set(value As Integer)
                SetValue(ValueProperty, value)
            End Set
        End Property

        Public Property Minimum As Integer
            Get
                Return CInt(GetValue(MinimumProperty))
            End Get
            Set(value As Integer)
                SetValue(MinimumProperty, value)
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return CInt(GetValue(MaximumProperty))
            End Get
            Set(value As Integer)
                SetValue(MaximumProperty, value)
            End Set
        End Property

        Public Custom Event ValueChanged As RoutedPropertyChangedEventHandler(Of Integer)
            AddHandler(handler As RoutedPropertyChangedEventHandler(Of Integer))
                [AddHandler](ValueChangedEvent, handler)
            End AddHandler
            RemoveHandler(handler As RoutedPropertyChangedEventHandler(Of Integer))
                [RemoveHandler](ValueChangedEvent, handler)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedPropertyChangedEventArgs(Of Integer))
                [RaiseEvent](e)
            End RaiseEvent
        End Event

        ''' <summary>
        ''' This always steps by exactly one, whereas the toolkit's IntegerUpDown steps by its
        ''' Increment property, which this stub lacks.
        ''' </summary>
        Private Sub Nudge(delta As Integer)
            CommitText()
            Dim target = CLng(Value) + delta
            If target >= Minimum AndAlso target <= Maximum Then Value = CInt(target)
        End Sub

        Private Sub OnTextKeyDown(sender As Object, e As KeyEventArgs)
            If e.Key = Key.Up Then
                Nudge(1)
                e.Handled = True
            ElseIf e.Key = Key.Down Then
                Nudge(-1)
                e.Handled = True
            ElseIf e.Key = Key.Enter Then
                CommitText()
            End If
        End Sub

        ' Typed text becomes the value when the box loses focus or Enter is pressed; text that is no number is undone.
        Private Sub CommitText()
            Dim typed As Integer
            If Integer.TryParse(_text.Text, typed) Then Value = typed
            ' The text is always written with plain ToString, whereas the toolkit formats it with
            ' its FormatString property, which this stub does not have.
            _text.Text = Value.ToString()
        End Sub

        Private Shared Function CoerceToRange(d As DependencyObject, baseValue As Object) As Object
            Dim box = CType(d, IntegerUpDown)
            Return Math.Max(box.Minimum, Math.Min(box.Maximum, CInt(baseValue)))
        End Function

        Private Shared Sub OnRangeChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            d.CoerceValue(ValueProperty)
        End Sub

        Private Shared Sub OnValueChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim box = CType(d, IntegerUpDown)
            box._text.Text = e.NewValue.ToString()
            box.RaiseEvent(New RoutedPropertyChangedEventArgs(Of Integer)(CInt(e.OldValue), CInt(e.NewValue), ValueChangedEvent))
        End Sub
    End Class

End Namespace
