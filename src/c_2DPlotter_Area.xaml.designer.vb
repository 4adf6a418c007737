Partial Public Class c_2DPlotter_Area
    Inherits System.Windows.Controls.UserControl
End Class
