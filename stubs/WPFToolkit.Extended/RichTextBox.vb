' Stand-in for the outside library WPFToolkit.Extended (Microsoft.Windows.Controls): RichTextBox, the framework
' rich text box with a Clear method that empties its document.
Namespace Microsoft.Windows.Controls

    Public Class RichTextBox
        Inherits System.Windows.Controls.RichTextBox

        Public Sub Clear()
            Document.Blocks.Clear()
        End Sub
    End Class

End Namespace
