''' <summary>
''' How a bar code is handled when printed (XREvnevioCodigo.Tipo) and per article or profile (GestionBarras,
''' stored as its number). NoHacerNada prints the text as it is; EAN13Automatico, ForzarEAN13 and ISBN drop the
''' last digit (the check digit, which the printer computes again); the ADD2/ADD5 forms print an EAN-13 with a
''' 2- or 5-digit supplement taken from the characters after the 13th.
''' </summary>
Public Enum eGestionBarras
    NoHacerNada = 0
    EAN13Automatico = 1
    ForzarEAN13 = 2
    ForzarEAN13yADD2 = 3
    ForzarEAN13yADD5 = 4
    ForzarEAN8 = 5
    GTIN = 6
    ISBN = 7
End Enum
