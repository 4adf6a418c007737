' Stand-in for the outside library AvalonDock (1.x API): DockableContent (a tool panel) and
' DocumentContent (a closable document). Both are tab items whose header shows the Title.
Imports System.ComponentModel

Namespace Global.AvalonDock

    ''' <summary>
    ''' Unlike AvalonDock 1.x, where DockableContent derives from ManagedContent, a ContentControl,
    ''' this stub makes it a TabItem; its header is the title text followed by a hide button.
    ''' </summary>
    Public Class DockableContent
        Inherits TabItem

        Private ReadOnly _titleText As New TextBlock()

        Public Sub New()
            Dim hideButton As New Button()
            hideButton.Content = "x"
            hideButton.Padding = New Thickness(3, 0, 3, 0)
            hideButton.Margin = New Thickness(6, 0, 0, 0)
            hideButton.Background = Brushes.Transparent
            hideButton.BorderThickness = New Thickness(0)
            hideButton.ToolTip = "Hide"
            AddHandler hideButton.Click, Sub(s, e) Hide()
            Dim header As New StackPanel()
            header.Orientation = Orientation.Horizontal
            header.Children.Add(_titleText)
            header.Children.Add(hideButton)
            Me.Header = header
        End Sub

        Public Property Title As String
            Get
                Return _titleText.Text
            End Get
            Set(value As String)
                _titleText.Text = value
            End Set
        End Property

        ''' <summary>Makes the panel visible again (after Hide) and selects its tab.</summary>
        Public Sub Show()
            Visibility = Visibility.Visible
            Dim pane As DockablePane = TryCast(Parent, DockablePane)
            If pane IsNot Nothing Then pane.UpdateVisibility()
            IsSelected = True
        End Sub

        ''' <summary>Hides the panel; another visible panel of the same pane is selected.</summary>
        Public Sub Hide()
            Visibility = Visibility.Collapsed
            Dim pane As DockablePane = TryCast(Parent, DockablePane)
            If pane Is Nothing Then Return
            If IsSelected Then
                For Each item As Object In pane.Items
                    Dim other As DockableContent = TryCast(item, DockableContent)
                    If other IsNot Nothing AndAlso other IsNot Me AndAlso other.Visibility = Visibility.Visible Then
                        other.IsSelected = True
                        Exit For
                    End If
                Next
            End If
            pane.UpdateVisibility()
        End Sub

    End Class

    ''' <summary>
    ''' Unlike AvalonDock 1.x, where DocumentContent also derives from ManagedContent, this stub
    ''' makes it a TabItem; its header is an optional icon, the title and a close button.
    ''' </summary>
    Public Class DocumentContent
        Inherits TabItem

        Private ReadOnly _titleText As New TextBlock()
        Private ReadOnly _iconImage As New Image()

        Public Event Closing As CancelEventHandler
        Public Event Closed As EventHandler
        ''' <summary>Raised when this document becomes, or stops being, the manager's ActiveDocument.</summary>
        Public Event IsActiveDocumentChanged As EventHandler

        Public Sub New()
            _iconImage.Width = 16
            _iconImage.Height = 16
            _iconImage.Margin = New Thickness(0, 0, 4, 0)
            _iconImage.Visibility = Visibility.Collapsed
            Dim closeButton As New Button()
            closeButton.Content = "x"
            closeButton.Padding = New Thickness(3, 0, 3, 0)
            closeButton.Margin = New Thickness(6, 0, 0, 0)
            closeButton.Background = Brushes.Transparent
            closeButton.BorderThickness = New Thickness(0)
            closeButton.ToolTip = "Close"
            AddHandler closeButton.Click, Sub(s, e) Close()
            Dim header As New StackPanel()
            header.Orientation = Orientation.Horizontal
            header.Children.Add(_iconImage)
            header.Children.Add(_titleText)
            header.Children.Add(closeButton)
            Me.Header = header
        End Sub

        Public Property Title As String
            Get
                Return _titleText.Text
            End Get
            Set(value As String)
                _titleText.Text = value
            End Set
        End Property

        Public Property Icon As ImageSource
            Get
                Return _iconImage.Source
            End Get
            Set(value As ImageSource)
                _iconImage.Source = value
                _iconImage.Visibility = If(value Is Nothing, Visibility.Collapsed, Visibility.Visible)
            End Set
        End Property

        ''' <summary>Adds this document to the manager's DocumentPane (once) and makes it the active document.</summary>
        Public Sub Show(manager As DockingManager)
            Dim pane As DocumentPane = manager.GetDocumentPane()
            If Not pane.Items.Contains(Me) Then pane.Items.Add(Me)
            pane.SelectedItem = Me
        End Sub

        ''' <summary>Closes the document (its tab's close button calls this): Closing, removal, then Closed.</summary>
        Public Sub Close()
            Dim args As New CancelEventArgs()
            RaiseEvent Closing(Me, args)
            If args.Cancel Then Return
            Dim pane As DocumentPane = TryCast(Parent, DocumentPane)
            If pane IsNot Nothing Then
                Dim manager As DockingManager = DockingManager.FindManager(pane)
                pane.Items.Remove(Me)
                ' Keep ActiveDocument right even if the pane selected nothing after the removal.
                If manager IsNot Nothing Then manager.SetActiveDocument(TryCast(pane.SelectedItem, DocumentContent))
            End If
            RaiseEvent Closed(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseIsActiveDocumentChanged()
            RaiseEvent IsActiveDocumentChanged(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace
