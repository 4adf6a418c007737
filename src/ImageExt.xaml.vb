''' <summary>
''' Declares the ImageExt class, which has no members of its own here.
''' </summary>
Public Class ImageExt

End Class
