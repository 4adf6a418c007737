Partial Public Class c_2DWellPointer
    Inherits System.Windows.Controls.UserControl
End Class
