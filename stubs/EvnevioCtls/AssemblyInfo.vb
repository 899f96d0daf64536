' Stand-in for EvnevioCtls' XAML namespace: the maker's URI maps to its controls and their sub-namespaces.
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.evnevio.com/wpf/controls/av1", "EvnevioCtls")>
<Assembly: XmlnsDefinition("http://schemas.evnevio.com/wpf/controls/av1", "EvnevioCtls.Layout")>
<Assembly: XmlnsDefinition("http://schemas.evnevio.com/wpf/controls/av1", "EvnevioCtls.Converters")>
