' Stand-in for the outside library RibbonControlsLibrary (Microsoft.Windows.Controls.Ribbon): the gallery with
' its item sizing members, gallery groups (framework categories with GalleryGroupHeaderVisibility) and items.
Namespace Microsoft.Windows.Controls.Ribbon

    Public Enum GalleryItemSizeMode
        Independent
        Uniform
    End Enum

    Public Class RibbonGallery
        Inherits System.Windows.Controls.Ribbon.RibbonGallery

        Public Shared ReadOnly GalleryColumnSizeModeProperty As DependencyProperty =
            DependencyProperty.Register("GalleryColumnSizeMode", GetType(GalleryItemSizeMode), GetType(RibbonGallery),
                                        New PropertyMetadata(GalleryItemSizeMode.Independent, AddressOf OnColumnSizeModeChanged))

        Public Shared ReadOnly GalleryRowSizeModeProperty As DependencyProperty =
            DependencyProperty.Register("GalleryRowSizeMode", GetType(GalleryItemSizeMode), GetType(RibbonGallery),
                                        New PropertyMetadata(GalleryItemSizeMode.Independent, AddressOf OnItemSizeChanged))

        Public Shared ReadOnly MinItemHeightProperty As DependencyProperty =
            DependencyProperty.Register("MinItemHeight", GetType(Double), GetType(RibbonGallery),
                                        New PropertyMetadata(0.0, AddressOf OnItemSizeChanged))

        Public Sub New()
            AddHandler Loaded, Sub() ApplyItemHeights()
        End Sub

        Public Property GalleryColumnSizeMode As GalleryItemSizeMode
            Get
                Return CType(GetValue(GalleryColumnSizeModeProperty), GalleryItemSizeMode)
            End Get
            Set(value As GalleryItemSizeMode)
                SetValue(GalleryColumnSizeModeProperty, value)
            End Set
        End Property

        Public Property GalleryRowSizeMode As GalleryItemSizeMode
            Get
                Return CType(GetValue(GalleryRowSizeModeProperty), GalleryItemSizeMode)
            End Get
            Set(value As GalleryItemSizeMode)
                SetValue(GalleryRowSizeModeProperty, value)
            End Set
        End Property

        Public Property MinItemHeight As Double
            Get
                Return CDbl(GetValue(MinItemHeightProperty))
            End Get
            Set(value As Double)
                SetValue(MinItemHeightProperty, value)
            End Set
        End Property

        Private Shared Sub OnColumnSizeModeChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            ' Uniform columns: all categories share one column width.
            CType(d, RibbonGallery).IsSharedColumnSizeScope = (CType(e.NewValue, GalleryItemSizeMode) = GalleryItemSizeMode.Uniform)
        End Sub

        Private Shared Sub OnItemSizeChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            CType(d, RibbonGallery).ApplyItemHeights()
        End Sub

        ' Every item gets at least MinItemHeight; with uniform rows, at least the height of the tallest item.
        Private Sub ApplyItemHeights()
            Dim elements As New List(Of FrameworkElement)
            For Each group In Items
                Dim category = TryCast(group, ItemsControl)
                If category Is Nothing Then Continue For
                For Each item In category.Items
                    Dim element = TryCast(item, FrameworkElement)
                    If element Is Nothing Then element = TryCast(category.ItemContainerGenerator.ContainerFromItem(item), FrameworkElement)
                    If element IsNot Nothing Then elements.Add(element)
                Next
            Next
            Dim height = MinItemHeight
            If GalleryRowSizeMode = GalleryItemSizeMode.Uniform Then
                For Each element In elements
                    height = Math.Max(height, element.DesiredSize.Height)
                Next
            End If
            For Each element In elements
                element.MinHeight = height
            Next
        End Sub
    End Class

    Public Class RibbonGalleryGroup
        Inherits System.Windows.Controls.Ribbon.RibbonGalleryCategory

        Public Shared ReadOnly GalleryGroupHeaderVisibilityProperty As DependencyProperty =
            DependencyProperty.Register("GalleryGroupHeaderVisibility", GetType(Visibility), GetType(RibbonGalleryGroup),
                                        New PropertyMetadata(Visibility.Visible, AddressOf OnHeaderVisibilityChanged))

        Public Property GalleryGroupHeaderVisibility As Visibility
            Get
                Return CType(GetValue(GalleryGroupHeaderVisibilityProperty), Visibility)
            End Get
            Set(value As Visibility)
                SetValue(GalleryGroupHeaderVisibilityProperty, value)
            End Set
        End Property

        Private Shared Sub OnHeaderVisibilityChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            CType(d, RibbonGalleryGroup).HeaderVisibility = CType(e.NewValue, Visibility)
        End Sub
    End Class

    Public Class RibbonGalleryItem
        Inherits System.Windows.Controls.Ribbon.RibbonGalleryItem
    End Class

End Namespace
