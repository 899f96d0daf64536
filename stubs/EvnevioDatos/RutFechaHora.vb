' Stand-in for the maker's data layer EvnevioDatos: the date and time helpers (RutFechaHora).
Namespace EvnevioDatos
    Public Module RutFechaHora

        ''' <summary>
        ''' Dates relative to today. The codes are stored (report presets keep them in TipoFecha), 0 meaning a
        ''' fixed date, so the numbers must keep their meaning; the presets label the same codes with the
        ''' filter ranges (FiltroEvnevio.eRange), in this order. Weeks run from Monday to Sunday.
        ''' </summary>
        Public Enum eFechaAjustada
            Hoy = 1
            Ayer = 2
            Mañana = 3
            LunesSemana = 4
            DomingoSemana = 5
            PrimerDiaMes = 6
            UltimoDiaMes = 7
            PrimerDiaTrimestre = 8
            UltimoDiaTrimestre = 9
            PrimerDiaAño = 10
            UltimoDiaAño = 11
            PrimerDiaMesAnterior = 12
            UltimoDiaMesAnterior = 13
            PrimerDiaTrimestreAnterior = 14
            UltimoDiaTrimestreAnterior = 15
            PrimerDiaAñoAnterior = 16
            UltimoDiaAñoAnterior = 17
            PrimerDiaSemanaAnterior = 18
            UltimoDiaSemanaAnterior = 19
            BlancoDesde = 20
            BlancoHasta = 21
        End Enum

        ''' <summary>The empty time of day (a TIME value of 00:00:00).</summary>
        Public ReadOnly tHoraEmpty As TimeSpan = TimeSpan.Zero

        ''' <summary>The empty date of the data layer, the lowest date SQL Server's datetime takes (what a blank date field holds).</summary>
        Public ReadOnly kFechaEnBlanco As Date = #1/1/1753#

        ''' <summary>The date (without time) that the code stands for today; the two Blanco codes give the empty date.</summary>
        Public Function FechaAjustada(nAjuste As eFechaAjustada) As Date
            Dim dHoy As Date = Date.Today
            ' Monday of this week: DayOfWeek counts from Sunday = 0.
            Dim dLunes As Date = dHoy.AddDays(-((CInt(dHoy.DayOfWeek) + 6) Mod 7))
            Dim dMes As New Date(dHoy.Year, dHoy.Month, 1)
            Dim dTrimestre As New Date(dHoy.Year, ((dHoy.Month - 1) \ 3) * 3 + 1, 1)
            Dim dAño As New Date(dHoy.Year, 1, 1)
            Select Case nAjuste
                Case eFechaAjustada.Hoy : Return dHoy
                Case eFechaAjustada.Ayer : Return dHoy.AddDays(-1)
                Case eFechaAjustada.Mañana : Return dHoy.AddDays(1)
                Case eFechaAjustada.LunesSemana : Return dLunes
                Case eFechaAjustada.DomingoSemana : Return dLunes.AddDays(6)
                Case eFechaAjustada.PrimerDiaMes : Return dMes
                Case eFechaAjustada.UltimoDiaMes : Return dMes.AddMonths(1).AddDays(-1)
                Case eFechaAjustada.PrimerDiaTrimestre : Return dTrimestre
                Case eFechaAjustada.UltimoDiaTrimestre : Return dTrimestre.AddMonths(3).AddDays(-1)
                Case eFechaAjustada.PrimerDiaAño : Return dAño
                Case eFechaAjustada.UltimoDiaAño : Return dAño.AddYears(1).AddDays(-1)
                Case eFechaAjustada.PrimerDiaSemanaAnterior : Return dLunes.AddDays(-7)
                Case eFechaAjustada.UltimoDiaSemanaAnterior : Return dLunes.AddDays(-1)
                Case eFechaAjustada.PrimerDiaMesAnterior : Return dMes.AddMonths(-1)
                Case eFechaAjustada.UltimoDiaMesAnterior : Return dMes.AddDays(-1)
                Case eFechaAjustada.PrimerDiaTrimestreAnterior : Return dTrimestre.AddMonths(-3)
                Case eFechaAjustada.UltimoDiaTrimestreAnterior : Return dTrimestre.AddDays(-1)
                Case eFechaAjustada.PrimerDiaAñoAnterior : Return dAño.AddYears(-1)
                Case eFechaAjustada.UltimoDiaAñoAnterior : Return dAño.AddDays(-1)
                Case eFechaAjustada.BlancoDesde, eFechaAjustada.BlancoHasta : Return kFechaEnBlanco
                Case Else : Throw New ArgumentOutOfRangeException(NameOf(nAjuste), nAjuste, "Código de fecha ajustada desconocido")
            End Select
        End Function

        Private ReadOnly aMeses() As String = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}

        ''' <summary>The Spanish name of month n (1-12), capitalised: 1 gives "Enero".</summary>
        Public Function GetMonthName(nMes As Integer) As String
            Return aMeses(nMes - 1)
        End Function

        ''' <summary>The number of days of the month of dFecha.</summary>
        Public Function DiasMes(dFecha As Date) As Integer
            Return Date.DaysInMonth(dFecha.Year, dFecha.Month)
        End Function

        ''' <summary>Whole days from dDesde to dHasta, times of day ignored (negative when dHasta is earlier).</summary>
        Public Function DateDiffDays(dDesde As Date, dHasta As Date) As Integer
            Return (dHasta.Date - dDesde.Date).Days
        End Function

        ''' <summary>The later of the two dates (the first when they are equal).</summary>
        Public Function FechaMax(dFecha1 As Date, dFecha2 As Date) As Date
            Return If(dFecha2 > dFecha1, dFecha2, dFecha1)
        End Function

    End Module
End Namespace
