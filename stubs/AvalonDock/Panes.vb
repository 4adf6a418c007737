' Stand-in for the outside library AvalonDock (1.x API): the two panes, each a TabControl.
' DockablePane holds DockableContent tabs (docked left by default); DocumentPane holds DocumentContent tabs.
Namespace Global.AvalonDock

    Public Class DockablePane
        Inherits TabControl

        Public Sub New()
            DockPanel.SetDock(Me, Dock.Left)
            Width = 260
            TabStripPlacement = Dock.Bottom
        End Sub

        ' Hides the pane when none of its contents is visible, and shows it again otherwise.
        Friend Sub UpdateVisibility()
            Dim anyVisible As Boolean = False
            For Each item As Object In Items
                Dim c As UIElement = TryCast(item, UIElement)
                If c Is Nothing OrElse c.Visibility = Visibility.Visible Then anyVisible = True
            Next
            Visibility = If(anyVisible, Visibility.Visible, Visibility.Collapsed)
        End Sub

    End Class

    Public Class DocumentPane
        Inherits TabControl

        Protected Overrides Sub OnSelectionChanged(e As SelectionChangedEventArgs)
            MyBase.OnSelectionChanged(e)
            Dim manager As DockingManager = DockingManager.FindManager(Me)
            If manager IsNot Nothing Then manager.SetActiveDocument(TryCast(SelectedItem, DocumentContent))
        End Sub

    End Class

End Namespace
