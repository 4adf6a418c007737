' Stand-in for the outside library WPFToolkit.Extended (Microsoft.Windows.Controls): RichTextBoxFormatBar, a row of
' bold, italic and underline buttons, and RichTextBoxFormatBarManager, which attaches a bar to a rich text box
' so that it pops up at the mouse while text is selected.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Documents
Imports System.Windows.Input

Namespace Microsoft.Windows.Controls

    Public Class RichTextBoxFormatBar
        Inherits UserControl

        Private ReadOnly _popup As New Popup With {.Placement = PlacementMode.Mouse, .StaysOpen = False}
        Private _target As System.Windows.Controls.RichTextBox

        ''' <summary>
        ''' Builds only bold, italic and underline buttons in this stub, whereas the toolkit's
        ''' format bar also offers font family and size, text colour, highlighting, alignment and
        ''' list controls.
        ''' </summary>
        Public Sub New()
            Dim panel As New StackPanel With {.Orientation = Orientation.Horizontal, .Background = Brushes.WhiteSmoke}
            panel.Children.Add(MakeButton("B", FontWeights.Bold, FontStyles.Normal, EditingCommands.ToggleBold))
            panel.Children.Add(MakeButton("I", FontWeights.Normal, FontStyles.Italic, EditingCommands.ToggleItalic))
            panel.Children.Add(MakeButton("U", FontWeights.Normal, FontStyles.Normal, EditingCommands.ToggleUnderline))
            Content = New Border With {.Child = panel, .BorderBrush = Brushes.Gray, .BorderThickness = New Thickness(1)}
        End Sub

        Private Function MakeButton(text As String, weight As FontWeight, style As FontStyle, command As RoutedUICommand) As Button
            Dim button As New Button With {.Content = text, .FontWeight = weight, .FontStyle = style, .Width = 22, .Focusable = False, .ToolTip = command.Text}
            AddHandler button.Click, Sub()
                                         If _target IsNot Nothing Then command.Execute(Nothing, _target)
                                     End Sub
            Return button
        End Function

        Friend Sub Attach(target As System.Windows.Controls.RichTextBox)
            _target = target
            _popup.PlacementTarget = target
            _popup.Child = Me
            AddHandler target.PreviewMouseLeftButtonUp, AddressOf OnSelectionDone
            AddHandler target.SelectionChanged, AddressOf OnSelectionChanged
        End Sub

        Friend Sub Detach()
            If _target Is Nothing Then Return
            RemoveHandler _target.PreviewMouseLeftButtonUp, AddressOf OnSelectionDone
            RemoveHandler _target.SelectionChanged, AddressOf OnSelectionChanged
            _popup.IsOpen = False
            _popup.Child = Nothing
            _target = Nothing
        End Sub

        Private Sub OnSelectionDone(sender As Object, e As RoutedEventArgs)
            _popup.IsOpen = Not _target.Selection.IsEmpty
        End Sub

        Private Sub OnSelectionChanged(sender As Object, e As RoutedEventArgs)
            If _target.Selection.IsEmpty Then _popup.IsOpen = False
        End Sub
    End Class

    Public NotInheritable Class RichTextBoxFormatBarManager

        Private Shared ReadOnly FormatBarProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("FormatBar", GetType(RichTextBoxFormatBar), GetType(RichTextBoxFormatBarManager),
                                                New PropertyMetadata(Nothing, AddressOf OnFormatBarChanged))

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Only a setter is given here; the toolkit's manager also exposes GetFormatBar for reading
        ''' the attached bar.
        ''' </summary>
        Public Shared Sub SetFormatBar(element As System.Windows.Controls.RichTextBox, value As RichTextBoxFormatBar)
            element.SetValue(FormatBarProperty, value)
        End Sub

        Private Shared Sub OnFormatBarChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim oldBar = TryCast(e.OldValue, RichTextBoxFormatBar)
            If oldBar IsNot Nothing Then oldBar.Detach()
            Dim newBar = TryCast(e.NewValue, RichTextBoxFormatBar)
            If newBar IsNot Nothing Then newBar.Attach(CType(d, System.Windows.Controls.RichTextBox))
        End Sub
    End Class

End Namespace
