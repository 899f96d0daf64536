''' <summary>
''' Civil-status codes from 1 to 6; no member is 0, so a default value matches none of them.
''' </summary>
Public Enum EstadoCiviles
    Soltero = 1
    Casado = 2
    Divorciado = 3
    Viudo = 4
    Comprometido = 5
    Concubinato = 6

End Enum
