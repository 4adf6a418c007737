Imports OxyPlot.Annotations
Imports OxyPlot
Imports Microsoft.Win32
Imports System.Windows.Threading
Imports System.Windows.Resources
Imports WPFToolkit.Extended.Command
Imports System.Windows


Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

End Class
