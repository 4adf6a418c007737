Imports WellPlotter.Common.Source
Imports WellPlotter.DataLayer.Source
Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

End Class
