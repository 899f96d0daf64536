' Stand-in for DevExpress 19.1: the XAML namespaces that the repository's XAML names map onto the stand-in's namespaces.
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/core", "DevExpress.Xpf.Core")>
