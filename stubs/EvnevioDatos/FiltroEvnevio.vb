' Stand-in for the maker's FiltroEvnevio.eRange: the relative dates a date filter offers, under the codes of RutFechaHora.eFechaAjustada.
Namespace EvnevioDatos
    Public Class FiltroEvnevio
        ''' <summary>
        ''' The ranges by the codes stored in TipoFecha (report presets), which RutFechaHora.FechaAjustada turns into
        ''' dates: the week is Monday to Sunday, and EnBlanco is the empty date.
        ''' </summary>
        Public Enum eRange
            Hoy = RutFechaHora.eFechaAjustada.Hoy
            Ayer = RutFechaHora.eFechaAjustada.Ayer
            Mañana = RutFechaHora.eFechaAjustada.Mañana
            PrimerDiaSemana = RutFechaHora.eFechaAjustada.LunesSemana
            UltimoDiaSemana = RutFechaHora.eFechaAjustada.DomingoSemana
            PrimerDiaMes = RutFechaHora.eFechaAjustada.PrimerDiaMes
            UltimoDiaMes = RutFechaHora.eFechaAjustada.UltimoDiaMes
            PrimerDiaTrimestre = RutFechaHora.eFechaAjustada.PrimerDiaTrimestre
            UltimoDiaTrimestre = RutFechaHora.eFechaAjustada.UltimoDiaTrimestre
            PrimerDiaAño = RutFechaHora.eFechaAjustada.PrimerDiaAño
            UltimoDiaAño = RutFechaHora.eFechaAjustada.UltimoDiaAño
            PrimerDiaMesAnterior = RutFechaHora.eFechaAjustada.PrimerDiaMesAnterior
            UltimoDiaMesAnterior = RutFechaHora.eFechaAjustada.UltimoDiaMesAnterior
            PrimerDiaTrimestreAnterior = RutFechaHora.eFechaAjustada.PrimerDiaTrimestreAnterior
            UltimoDiaTrimestreAnterior = RutFechaHora.eFechaAjustada.UltimoDiaTrimestreAnterior
            PrimerDiaAñoAnterior = RutFechaHora.eFechaAjustada.PrimerDiaAñoAnterior
            UltimoDiaAñoAnterior = RutFechaHora.eFechaAjustada.UltimoDiaAñoAnterior
            EnBlanco = RutFechaHora.eFechaAjustada.BlancoDesde
        End Enum
    End Class
End Namespace
