' Extends the ribbon window partial class with public, externally assignable fields holding the
' active c_Plotter_Area, c_SectionEdit and c_2DPlotter_Area instances.
Imports System.Windows

Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    Public myActivePlot As c_Plotter_Area
    Public myActiveSectionEditor As c_SectionEdit
    Public myActive2DPlot As c_2DPlotter_Area

End Class
