' Stand-in for the outside library HelixToolkit.Wpf: the XAML namespace URI that maps to the HelixToolkit.Wpf namespace.
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://helix-toolkit.org/wpf", "HelixToolkit.Wpf")>
