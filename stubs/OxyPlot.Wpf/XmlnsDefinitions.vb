' Stand-in for the outside library OxyPlot.Wpf: the XAML namespace URIs that map to the OxyPlot.Wpf namespace.
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://oxyplot.org/wpf", "OxyPlot.Wpf")>
<Assembly: XmlnsDefinition("http://oxyplot.codeplex.com", "OxyPlot.Wpf")>
