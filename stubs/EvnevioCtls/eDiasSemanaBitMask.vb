' Stand-in for EvnevioCtls' eDiasSemanaBitMask: the days of the week as bits, Monday first.
Namespace EvnevioCtls
    <Flags>
    Public Enum eDiasSemanaBitMask
        Lunes = 1
        Martes = 2
        Miercoles = 4
        Jueves = 8
        Viernes = 16
        Sabado = 32
        Domingo = 64
    End Enum
End Namespace
