' Stand-in for the outside library RibbonControlsLibrary (Microsoft.Windows.Controls.Ribbon): the window,
' the ribbon, its tabs and buttons, as thin subclasses of the framework's System.Windows.Controls.Ribbon classes.
Namespace Microsoft.Windows.Controls.Ribbon

    Public Class RibbonWindow
        Inherits System.Windows.Controls.Ribbon.RibbonWindow
    End Class

    Public Class Ribbon
        Inherits System.Windows.Controls.Ribbon.Ribbon
    End Class

    Public Class RibbonQuickAccessToolBar
        Inherits System.Windows.Controls.Ribbon.RibbonQuickAccessToolBar
    End Class

    Public Class RibbonContextualTabGroup
        Inherits System.Windows.Controls.Ribbon.RibbonContextualTabGroup
    End Class

    Public Class RibbonTab
        Inherits System.Windows.Controls.Ribbon.RibbonTab
    End Class

    Public Class RibbonButton
        Inherits System.Windows.Controls.Ribbon.RibbonButton
    End Class

    Public Class RibbonRadioButton
        Inherits System.Windows.Controls.Ribbon.RibbonRadioButton
    End Class

    Public Class RibbonMenuButton
        Inherits System.Windows.Controls.Ribbon.RibbonMenuButton
    End Class

    Public Class RibbonSplitButton
        Inherits System.Windows.Controls.Ribbon.RibbonSplitButton
    End Class

    Public Class RibbonApplicationMenu
        Inherits System.Windows.Controls.Ribbon.RibbonApplicationMenu
    End Class

    Public Class RibbonApplicationMenuItem
        Inherits System.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    End Class

    Public Class RibbonApplicationSplitMenuItem
        Inherits System.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem
    End Class

    ' Adds SmallImageSource, which is passed on to the framework's ImageSource.
    Public Class RibbonMenuItem
        Inherits System.Windows.Controls.Ribbon.RibbonMenuItem

        Public Shared ReadOnly SmallImageSourceProperty As DependencyProperty =
            DependencyProperty.Register("SmallImageSource", GetType(ImageSource), GetType(RibbonMenuItem),
                                        New PropertyMetadata(Nothing, AddressOf OnSmallImageSourceChanged))

        Public Property SmallImageSource As ImageSource
            Get
                Return CType(GetValue(SmallImageSourceProperty), ImageSource)
            End Get
            Set(value As ImageSource)
                SetValue(SmallImageSourceProperty, value)
            End Set
        End Property

        Private Shared Sub OnSmallImageSourceChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            CType(d, RibbonMenuItem).ImageSource = CType(e.NewValue, ImageSource)
        End Sub
    End Class

End Namespace
