' Stand-in for the outside library WPFExtensions (WPFExtensions.Controls): ZoomControl, a content control that
' scales its content by Zoom inside scroll bars. With ViewType Both a horizontal ruler made from HRulerTemplate
' is shown above the content. Mouse wheel events are left to the control's own MouseWheel handlers.
Imports System.Windows.Input

Namespace WPFExtensions.Controls

    Public Enum ZoomViewType
        None
        Both
    End Enum

    Public Class ZoomControl
        Inherits ContentControl

        Public Shared ReadOnly ZoomProperty As DependencyProperty =
            DependencyProperty.Register("Zoom", GetType(Double), GetType(ZoomControl),
                                        New FrameworkPropertyMetadata(1.0, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                                                                      AddressOf OnZoomChanged, AddressOf CoerceZoom))

        Public Shared ReadOnly ViewTypeProperty As DependencyProperty =
            DependencyProperty.Register("ViewType", GetType(ZoomViewType), GetType(ZoomControl),
                                        New PropertyMetadata(ZoomViewType.None, AddressOf OnViewTypeChanged))

        Public Shared ReadOnly HRulerTemplateProperty As DependencyProperty =
            DependencyProperty.Register("HRulerTemplate", GetType(DataTemplate), GetType(ZoomControl))

        Private ReadOnly _scale As New ScaleTransform(1.0, 1.0)

        Shared Sub New()
            ' A transparent background lets the mouse wheel reach the control over empty areas too.
            BackgroundProperty.OverrideMetadata(GetType(ZoomControl), New FrameworkPropertyMetadata(Brushes.Transparent))
        End Sub

        Public Sub New()
            Dim ruler As New FrameworkElementFactory(GetType(ContentPresenter), "PART_HRuler")
            ruler.SetValue(ContentPresenter.ContentSourceProperty, "")
            ruler.SetValue(ContentPresenter.ContentTemplateProperty, New TemplateBindingExtension(HRulerTemplateProperty))
            ruler.SetValue(DockPanel.DockProperty, Dock.Top)
            Dim presenter As New FrameworkElementFactory(GetType(ContentPresenter), "PART_Content")
            presenter.SetValue(FrameworkElement.HorizontalAlignmentProperty, HorizontalAlignment.Left)
            presenter.SetValue(FrameworkElement.VerticalAlignmentProperty, VerticalAlignment.Top)
            Dim panel As New FrameworkElementFactory(GetType(DockPanel))
            panel.AppendChild(ruler)
            panel.AppendChild(presenter)
            ' The real ZoomControl pans its content when it is dragged with the mouse; this stub
            ' does not, and it offers scroll bars instead.
            Dim scroller As New FrameworkElementFactory(GetType(WheelFreeScrollViewer))
            scroller.SetValue(ScrollViewer.HorizontalScrollBarVisibilityProperty, ScrollBarVisibility.Auto)
            scroller.SetValue(ScrollViewer.VerticalScrollBarVisibilityProperty, ScrollBarVisibility.Auto)
            scroller.SetValue(Control.BackgroundProperty, New TemplateBindingExtension(BackgroundProperty))
            scroller.AppendChild(panel)
            Template = New ControlTemplate(GetType(ZoomControl)) With {.VisualTree = scroller}
        End Sub

        Public Property Zoom As Double
            Get
                Return CDbl(GetValue(ZoomProperty))
            End Get
            Set(value As Double)
                SetValue(ZoomProperty, value)
            End Set
        End Property

        Public Property ViewType As ZoomViewType
            Get
                Return CType(GetValue(ViewTypeProperty), ZoomViewType)
            End Get
            Set(value As ZoomViewType)
                SetValue(ViewTypeProperty, value)
            End Set
        End Property

        Public Property HRulerTemplate As DataTemplate
            Get
                Return CType(GetValue(HRulerTemplateProperty), DataTemplate)
            End Get
            Set(value As DataTemplate)
                SetValue(HRulerTemplateProperty, value)
            End Set
        End Property

        Public Overrides Sub OnApplyTemplate()
            MyBase.OnApplyTemplate()
            Dim presenter = TryCast(GetTemplateChild("PART_Content"), FrameworkElement)
            If presenter IsNot Nothing Then presenter.LayoutTransform = _scale
            ShowRuler()
        End Sub

        Private Sub ShowRuler()
            Dim ruler = TryCast(GetTemplateChild("PART_HRuler"), UIElement)
            If ruler IsNot Nothing Then ruler.Visibility = If(ViewType = ZoomViewType.Both, Visibility.Visible, Visibility.Collapsed)
        End Sub

        Private Shared Function CoerceZoom(d As DependencyObject, baseValue As Object) As Object
            Dim value = CDbl(baseValue)
            If Double.IsNaN(value) OrElse Double.IsInfinity(value) OrElse value <= 0 Then Return 1.0
            Return value
        End Function

        Private Shared Sub OnZoomChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim control = CType(d, ZoomControl)
            control._scale.ScaleX = CDbl(e.NewValue)
            control._scale.ScaleY = CDbl(e.NewValue)
        End Sub

        Private Shared Sub OnViewTypeChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            CType(d, ZoomControl).ShowRuler()
        End Sub

        ' A scroll viewer that leaves the mouse wheel to the ZoomControl's MouseWheel handlers.
        Private Class WheelFreeScrollViewer
            Inherits ScrollViewer

            ''' <summary>
            ''' This override drops the wheel, and nothing else in the stub zooms on it either,
            ''' whereas the real ZoomControl zooms its content on the mouse wheel by itself.
            ''' </summary>
            Protected Overrides Sub OnMouseWheel(e As MouseWheelEventArgs)
            End Sub
        End Class
    End Class

End Namespace
