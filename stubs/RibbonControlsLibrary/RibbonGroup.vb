' Stand-in for the outside library RibbonControlsLibrary (Microsoft.Windows.Controls.Ribbon): the ribbon group
' with its Variants list, and the size definitions. A variant with IsCollapsed adds a last, collapsed size
' definition to the framework's GroupSizeDefinitions, so the group collapses when space runs out.
Imports System.Collections.ObjectModel

Namespace Microsoft.Windows.Controls.Ribbon

    Public Class RibbonGroupVariant
        Public Property IsCollapsed As Boolean
    End Class

    Public Class RibbonGroup
        Inherits System.Windows.Controls.Ribbon.RibbonGroup

        Private ReadOnly _variants As New Collection(Of RibbonGroupVariant)

        Public ReadOnly Property Variants As Collection(Of RibbonGroupVariant)
            Get
                Return _variants
            End Get
        End Property

        Protected Overrides Sub OnInitialized(e As EventArgs)
            MyBase.OnInitialized(e)
            Dim sizes = GroupSizeDefinitions
            If sizes Is Nothing OrElse sizes.IsFrozen Then Return
            For Each v In _variants
                If v.IsCollapsed Then sizes.Add(New RibbonGroupSizeDefinition With {.IsCollapsed = True})
            Next
        End Sub
    End Class

    Public Class RibbonGroupSizeDefinition
        Inherits System.Windows.Controls.Ribbon.RibbonGroupSizeDefinition

        Protected Overrides Function CreateInstanceCore() As Freezable
            Return New RibbonGroupSizeDefinition()
        End Function
    End Class

    Public Class RibbonControlSizeDefinition
        Inherits System.Windows.Controls.Ribbon.RibbonControlSizeDefinition

        Protected Overrides Function CreateInstanceCore() As Freezable
            Return New RibbonControlSizeDefinition()
        End Function
    End Class

End Namespace
