' Stand-in for the outside library WPFToolkit.Extended (Microsoft.Windows.Controls): CheckListBox, a list box
' that shows each item with a check box. CheckedItems holds the checked items in the order they were checked.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.Windows.Controls.Primitives
Imports System.Windows.Data

Namespace Microsoft.Windows.Controls

    Public Class CheckListBox
        Inherits ListBox

        Private ReadOnly _checked As New ObservableCollection(Of Object)

        Public Sub New()
            Dim check As New FrameworkElementFactory(GetType(CheckBox))
            check.SetBinding(ContentControl.ContentProperty, New Binding())
            ItemTemplate = New DataTemplate With {.VisualTree = check}
            ' Every item keeps its own check box, so the boxes keep their state while scrolling.
            VirtualizingPanel.SetIsVirtualizing(Me, False)
            [AddHandler](ToggleButton.CheckedEvent, New RoutedEventHandler(AddressOf OnCheckChanged))
            [AddHandler](ToggleButton.UncheckedEvent, New RoutedEventHandler(AddressOf OnCheckChanged))
        End Sub

        Public ReadOnly Property CheckedItems As IList
            Get
                Return _checked
            End Get
        End Property

        Private Sub OnCheckChanged(sender As Object, e As RoutedEventArgs)
            Dim box = TryCast(e.OriginalSource, CheckBox)
            If box Is Nothing Then Return
            Dim item = box.DataContext
            If box.IsChecked = True Then
                If Not _checked.Contains(item) Then _checked.Add(item)
            Else
                _checked.Remove(item)
            End If
        End Sub

        ' Items that leave the list are no longer checked.
        Protected Overrides Sub OnItemsChanged(e As NotifyCollectionChangedEventArgs)
            MyBase.OnItemsChanged(e)
            For Each item In _checked.ToList()
                If Not Items.Contains(item) Then _checked.Remove(item)
            Next
        End Sub
    End Class

End Namespace
