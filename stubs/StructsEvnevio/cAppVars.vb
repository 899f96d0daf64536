' Stand-in for StructsEvnevio's session settings (read from TABLET.INI by VarsGloblales.InitSesionEmpresa).
Namespace StructsEvnevio
    Public Class cAppVars
        ''' <summary>True when the origin ERP is the .NET one (the *_NET* tables), False for the VB6 one (*_O*).</summary>
        Public IsVersionNet As Boolean
        ''' <summary>Decimals of prices with VAT; the session falls back to 2 when the INI gives none.</summary>
        Public nDecimalesPrecioIVA As Integer = 2
    End Class
End Namespace
