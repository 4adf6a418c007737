' Stand-in for the outside library AvalonDock (1.x API): the layout root. A DockPanel whose
' children are the panes; it tracks the active document of its DocumentPane.
Namespace Global.AvalonDock

    Public Class DockingManager
        Inherits DockPanel

        Private _activeDocument As DocumentContent

        ''' <summary>Raised after ActiveDocument has changed.</summary>
        Public Event ActiveDocumentChanged As EventHandler

        ''' <summary>The selected document of the DocumentPane, or Nothing when no document is open.</summary>
        Public ReadOnly Property ActiveDocument As DocumentContent
            Get
                Return _activeDocument
            End Get
        End Property

        ' Called by the DocumentPane when its selected tab changes.
        Friend Sub SetActiveDocument(doc As DocumentContent)
            If doc Is _activeDocument Then Return
            Dim old As DocumentContent = _activeDocument
            _activeDocument = doc
            If old IsNot Nothing Then old.RaiseIsActiveDocumentChanged()
            If doc IsNot Nothing Then doc.RaiseIsActiveDocumentChanged()
            RaiseEvent ActiveDocumentChanged(Me, EventArgs.Empty)
        End Sub

        ' Finds the first DocumentPane anywhere inside this manager; creates one if there is none.
        Friend Function GetDocumentPane() As DocumentPane
            Dim pane As DocumentPane = FindPane(Me)
            If pane Is Nothing Then
                pane = New DocumentPane()
                Children.Add(pane)
            End If
            Return pane
        End Function

        Private Shared Function FindPane(parent As DependencyObject) As DocumentPane
            For Each child As Object In LogicalTreeHelper.GetChildren(parent)
                Dim pane As DocumentPane = TryCast(child, DocumentPane)
                If pane IsNot Nothing Then Return pane
                Dim d As DependencyObject = TryCast(child, DependencyObject)
                If d IsNot Nothing AndAlso TypeOf child IsNot DockableContent Then
                    pane = FindPane(d)
                    If pane IsNot Nothing Then Return pane
                End If
            Next
            Return Nothing
        End Function

        ' Walks up the logical tree from an element to its DockingManager.
        Friend Shared Function FindManager(element As DependencyObject) As DockingManager
            Dim d As DependencyObject = element
            While d IsNot Nothing
                Dim m As DockingManager = TryCast(d, DockingManager)
                If m IsNot Nothing Then Return m
                d = LogicalTreeHelper.GetParent(d)
            End While
            Return Nothing
        End Function

    End Class

End Namespace
