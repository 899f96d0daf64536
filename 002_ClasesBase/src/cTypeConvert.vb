''' <summary>
''' The type conversions of the data rows, imported by member (Imports ClasesBase.cTypeConvert) by TabletTPV's
''' Clientes_NET_Row. That row converts only with the language's own CStr, CInt, CDec, CDate and CType, so no
''' conversion of this class is called and it holds none.
''' </summary>
Public NotInheritable Class cTypeConvert
    Private Sub New()
    End Sub
End Class
