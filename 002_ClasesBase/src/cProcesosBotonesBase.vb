' Keeps a catalogue of toolbar button definitions (BotonesRow rows in tvBotones), which derived
' classes register through AddRowButton under a form type (Tipo) and a key (Clave).
' AddBotonesFicha turns the rows for one form type into WPF buttons on the form's panel. It uses
' the order stored in a configuration row matched by form and user, or, without one, every row
' marked visible by default. The hidden and disabled key lists filled by BotonesOcultos and
' BotonesDisables are read while buttons are built and emptied by ReposicionarBotones, so they
' must be filled before AddBotonesFicha. MostrarMenu later shows a modal menu of the rows whose
' Menu equals a button's key and returns the chosen key.
Imports System.Collections.Generic
Imports System.Windows
Imports EvnevioCtls
Imports EvnevioDatos

Public Class cProcesosBotonesBase
	Implements IDisposable

	''' <summary>
	''' Set after the first Dispose call, even one with lDisposing False, so later calls do nothing.
	''' </summary>
	Private lDisposed As Boolean = False
	''' <summary>
	''' Not created by this class; it must be assigned before AddRowButton, AddBotonesFicha or
	''' MostrarMenu run, since all of them read or add rows here.
	''' </summary>
	Public tvBotones As BotonesList
	''' <summary>
	''' Keys matched against Clave alone, whatever the Tipo, so a key listed here hides that key on
	''' any form type built before the list is cleared.
	''' </summary>
	Public lstBtnOcultos As New List(Of Integer)
	''' <summary>
	''' Same key-only matching as lstBtnOcultos; matching buttons are created with IsEnabled False
	''' instead of being skipped.
	''' </summary>
	Public lstBtnDisables As New List(Of Integer)
	''' <summary>
	''' Optional configuration rows read by column name: Ficha (form type), Usuarios (comma list of
	''' user ids or empty) and Botones (comma list of tokens). When Nothing, AddBotonesFicha falls
	''' back to the default buttons.
	''' </summary>
	Public tvCfg_BotonesFichaBase As IDatosList

#Region "IDisposable Support"

	Public Sub Dispose() Implements IDisposable.Dispose

		Dispose(True)
		GC.SuppressFinalize(Me)

	End Sub

	''' <summary>
	''' Member disposal runs only for an explicit Dispose call, not for a call with lDisposing
	''' False.
	''' </summary>
	Protected Overridable Sub Dispose(lDisposing As Boolean)

		If Not Me.lDisposed Then
			If lDisposing Then
				DisposeAllMembersOfClass(Me)
			End If
		End If
		Me.lDisposed = True

	End Sub

#End Region

	''' <summary>
	''' Each property pairs a value field with an l_ flag. The setter sets the flag even when the
	''' value is unchanged, and the getter throws the NoInicializado exception until it is set. For
	''' example, assigning Tipo = 0 on a new row marks it initialised but raises no change
	''' notification, because 0 already equals the field. AddRowButton assigns every property, so
	''' rows made there can be read freely.
	''' </summary>
	Public Class BotonesRow
		Inherits cRowBase

		Protected _Tipo As Integer
		Protected _Clave As Integer
		Protected _Menu As Integer
		Protected _Orden As Integer
		Protected _Visible As Integer
		Protected _Linea As Integer
		Protected _ColumnasMenu As Integer
		Protected _AnchoMenu As Integer
		Protected _Togglebtn As Boolean
		Protected _EnabledIfNotIsValidRecord As Boolean
		Protected _SoloOpcionMenu As Boolean
		Protected _PorDefectoVisible As Boolean
		Protected _NuevaLinea As Boolean

		Protected _ID As String
		Protected _CaptionMenu As String
		Protected _CaptionBoton As String
		Protected _DescripcionAmpliaMenu As String
		Protected _CadEnum As String

		Protected _Icono As eBtn_Icono

		''' <summary>
		''' Initialisation flags, one per property; a flag is only ever set to True, never reset.
		''' </summary>
		Protected l_Tipo As Boolean
		Protected l_Clave As Boolean
		Protected l_Menu As Boolean
		Protected l_Orden As Boolean
		Protected l_Visible As Boolean
		Protected l_Linea As Boolean
		Protected l_ColumnasMenu As Boolean
		Protected l_AnchoMenu As Boolean
		Protected l_Togglebtn As Boolean
		Protected l_EnabledIfNotIsValidRecord As Boolean
		Protected l_SoloOpcionMenu As Boolean
		Protected l_PorDefectoVisible As Boolean
		Protected l_NuevaLinea As Boolean
		Protected l_ID As Boolean
		Protected l_CaptionMenu As Boolean
		Protected l_CaptionBoton As Boolean
		Protected l_DescripcionAmpliaMenu As Boolean
		Protected l_CadEnum As Boolean
		Protected l_Icono As Boolean

		Public Property Tipo As Integer
			Get
				If l_Tipo Then
					Return _Tipo
				Else
					Throw NoInicializado("Tipo")
				End If
			End Get
			Set(value As Integer)
				l_Tipo = True
				If _Tipo <> value Then
					_Tipo = value
					OnPropertyChanged("Tipo")
				End If
			End Set
		End Property

		Public Property Clave As Integer
			Get
				If l_Clave Then
					Return _Clave
				Else
					Throw NoInicializado("Clave")
				End If
			End Get
			Set(value As Integer)
				l_Clave = True
				If _Clave <> value Then
					_Clave = value
					OnPropertyChanged("Clave")
				End If
			End Set
		End Property

		Public Property Menu As Integer
			Get
				If l_Menu Then
					Return _Menu
				Else
					Throw NoInicializado("Menu")
				End If
			End Get
			Set(value As Integer)
				l_Menu = True
				If _Menu <> value Then
					_Menu = value
					OnPropertyChanged("Menu")
				End If
			End Set
		End Property

		Public Property Orden As Integer
			Get
				If l_Orden Then
					Return _Orden
				Else
					Throw NoInicializado("Orden")
				End If
			End Get
			Set(value As Integer)
				l_Orden = True
				If _Orden <> value Then
					_Orden = value
					OnPropertyChanged("Orden")
				End If
			End Set
		End Property

		Public Property Visible As Integer
			Get
				If l_Visible Then
					Return _Visible
				Else
					Throw NoInicializado("Visible")
				End If
			End Get
			Set(value As Integer)
				l_Visible = True
				If _Visible <> value Then
					_Visible = value
					OnPropertyChanged("Visible")
				End If
			End Set
		End Property

		Public Property Linea As Integer
			Get
				If l_Linea Then
					Return _Linea
				Else
					Throw NoInicializado("Linea")
				End If
			End Get
			Set(value As Integer)
				l_Linea = True
				If _Linea <> value Then
					_Linea = value
					OnPropertyChanged("Linea")
				End If
			End Set
		End Property

		Public Property ColumnasMenu As Integer
			Get
				If l_ColumnasMenu Then
					Return _ColumnasMenu
				Else
					Throw NoInicializado("ColumnasMenu")
				End If
			End Get
			Set(value As Integer)
				l_ColumnasMenu = True
				If _ColumnasMenu <> value Then
					_ColumnasMenu = value
					OnPropertyChanged("ColumnasMenu")
				End If
			End Set
		End Property

		Public Property AnchoMenu As Integer
			Get
				If l_AnchoMenu Then
					Return _AnchoMenu
				Else
					Throw NoInicializado("AnchoMenu")
				End If
			End Get
			Set(value As Integer)
				l_AnchoMenu = True
				If _AnchoMenu <> value Then
					_AnchoMenu = value
					OnPropertyChanged("AnchoMenu")
				End If
			End Set
		End Property

		Public Property Togglebtn As Boolean
			Get
				If l_Togglebtn Then
					Return _Togglebtn
				Else
					Throw NoInicializado("Togglebtn")
				End If
			End Get
			Set(value As Boolean)
				l_Togglebtn = True
				If _Togglebtn <> value Then
					_Togglebtn = value
					OnPropertyChanged("Togglebtn")
				End If
			End Set
		End Property

		Public Property EnabledIfNotIsValidRecord As Boolean
			Get
				If l_EnabledIfNotIsValidRecord Then
					Return _EnabledIfNotIsValidRecord
				Else
					Throw NoInicializado("EnabledIfNotIsValidRecord")
				End If
			End Get
			Set(value As Boolean)
				l_EnabledIfNotIsValidRecord = True
				If _EnabledIfNotIsValidRecord <> value Then
					_EnabledIfNotIsValidRecord = value
					OnPropertyChanged("EnabledIfNotIsValidRecord")
				End If
			End Set
		End Property

		Public Property SoloOpcionMenu As Boolean
			Get
				If l_SoloOpcionMenu Then
					Return _SoloOpcionMenu
				Else
					Throw NoInicializado("SoloOpcionMenu")
				End If
			End Get
			Set(value As Boolean)
				l_SoloOpcionMenu = True
				If _SoloOpcionMenu <> value Then
					_SoloOpcionMenu = value
					OnPropertyChanged("SoloOpcionMenu")
				End If
			End Set
		End Property

		Public Property PorDefectoVisible As Boolean
			Get
				If l_PorDefectoVisible Then
					Return _PorDefectoVisible
				Else
					Throw NoInicializado("PorDefectoVisible")
				End If
			End Get
			Set(value As Boolean)
				l_PorDefectoVisible = True
				If _PorDefectoVisible <> value Then
					_PorDefectoVisible = value
					OnPropertyChanged("PorDefectoVisible")
				End If
			End Set
		End Property

		Public Property NuevaLinea As Boolean
			Get
				If l_NuevaLinea Then
					Return _NuevaLinea
				Else
					Throw NoInicializado("NuevaLinea")
				End If
			End Get
			Set(value As Boolean)
				l_NuevaLinea = True
				If _NuevaLinea <> value Then
					_NuevaLinea = value
					OnPropertyChanged("NuevaLinea")
				End If
			End Set
		End Property

		Public Property ID As String
			Get
				If l_ID Then
					Return _ID
				Else
					Throw NoInicializado("ID")
				End If
			End Get
			Set(value As String)
				l_ID = True
				' Before the first non-Nothing assignment any value, Nothing included, is stored
				' and notified. After that, Nothing is turned into "", so the field never goes
				' back to Nothing. The other string properties follow the same rule.
				If _ID IsNot Nothing Then
					If value Is Nothing Then value = ""
					If Not _ID.Equals(value) Then
						_ID = value
						OnPropertyChanged("ID")
					End If
				Else
					_ID = value
					OnPropertyChanged("ID")
				End If
			End Set
		End Property

		Public Property CaptionMenu As String
			Get
				If l_CaptionMenu Then
					Return _CaptionMenu
				Else
					Throw NoInicializado("CaptionMenu")
				End If
			End Get
			Set(value As String)
				l_CaptionMenu = True
				If _CaptionMenu IsNot Nothing Then
					If value Is Nothing Then value = ""
					If Not _CaptionMenu.Equals(value) Then
						_CaptionMenu = value
						OnPropertyChanged("CaptionMenu")
					End If
				Else
					_CaptionMenu = value
					OnPropertyChanged("CaptionMenu")
				End If
			End Set
		End Property

		Public Property CaptionBoton As String
			Get
				If l_CaptionBoton Then
					Return _CaptionBoton
				Else
					Throw NoInicializado("CaptionBoton")
				End If
			End Get
			Set(value As String)
				l_CaptionBoton = True
				If _CaptionBoton IsNot Nothing Then
					If value Is Nothing Then value = ""
					If Not _CaptionBoton.Equals(value) Then
						_CaptionBoton = value
						OnPropertyChanged("CaptionBoton")
					End If
				Else
					_CaptionBoton = value
					OnPropertyChanged("CaptionBoton")
				End If
			End Set
		End Property

		Public Property DescripcionAmpliaMenu As String
			Get
				If l_DescripcionAmpliaMenu Then
					Return _DescripcionAmpliaMenu
				Else
					Throw NoInicializado("DescripcionAmpliaMenu")
				End If
			End Get
			Set(value As String)
				l_DescripcionAmpliaMenu = True
				If _DescripcionAmpliaMenu IsNot Nothing Then
					If value Is Nothing Then value = ""
					If Not _DescripcionAmpliaMenu.Equals(value) Then
						_DescripcionAmpliaMenu = value
						OnPropertyChanged("DescripcionAmpliaMenu")
					End If
				Else
					_DescripcionAmpliaMenu = value
					OnPropertyChanged("DescripcionAmpliaMenu")
				End If
			End Set
		End Property

		Public Property CadEnum As String
			Get
				If l_CadEnum Then
					Return _CadEnum
				Else
					Throw NoInicializado("CadEnum")
				End If
			End Get
			Set(value As String)
				l_CadEnum = True
				If _CadEnum IsNot Nothing Then
					If value Is Nothing Then value = ""
					If Not _CadEnum.Equals(value) Then
						_CadEnum = value
						OnPropertyChanged("CadEnum")
					End If
				Else
					_CadEnum = value
					OnPropertyChanged("CadEnum")
				End If
			End Set
		End Property

		Public Property Icono As eBtn_Icono
			Get
				If l_Icono Then
					Return _Icono
				Else
					Throw NoInicializado("Icono")
				End If
			End Get
			Set(value As eBtn_Icono)
				l_Icono = True
				If _Icono <> value Then
					_Icono = value
					OnPropertyChanged("Icono")
				End If
			End Set
		End Property

	End Class

	Public Class BotonesList
		Inherits DatosList(Of BotonesRow)
	End Class

	''' <summary>
	''' Read by GetIcon; Ninguno (and its alias Defecto) has no case there, so such buttons get no
	''' image.
	''' </summary>
	Public Enum eBtn_Icono
		Ninguno = 0
		''' <summary>A button left with the default look, which is no icon.</summary>
		Defecto = Ninguno
		Ficha = 1
		Informe = 2
		TablaInforme = 3
		TablaEdicion = 4
		Proceso = 5
		Comentario = 6
		Menu = 7
		Dialogo = 8
		Duplicar = 9
		Calendario = 10
		Saldo = 11
		CambiosMasivos = 12
		Save = 13
	End Enum

	Public Enum EstadoBotonesFicha

		PorDefecto
		Enabled
		Disabled

	End Enum

	''' <summary>
	''' The constructor replaces this empty dictionary with one loaded from the ClasesBase
	''' assembly's BinaryRes.xaml. GetIcon reads the Proceso, TablaEdicion, TablaInforme, Dialogo,
	''' Calendario and CambiosMasivos keys from it.
	''' </summary>
	Private ReadOnly dicIconos As New ResourceDictionary

	Public Sub New()

		dicIconos = New ResourceDictionary() With {.Source = New Uri("pack://application:,,,/ClasesBase;component/BinaryRes/BinaryRes.xaml")}

	End Sub

	''' <summary>
	''' xClave is an Object so an enum member can be passed. CInt gives the number used for Clave
	''' and ID, while ToString gives the text stored in CadEnum. An nMenu of -1 keeps the row out of
	''' menus opened for non-negative keys in MostrarMenu.
	''' </summary>
	Protected Sub AddRowButton(nTipo As Integer, xClave As Object, cCaptionMenu As String, cCaptionBoton As String, nIcono As eBtn_Icono,
							   Optional nMenu As Integer = -1, Optional nLinea As Integer = 0,
							   Optional lEnabledIfNotIsValidRecord As Boolean = False, Optional lTogglebtn As Boolean = False,
							   Optional lSoloOpcionMenu_NoBoton As Boolean = False, Optional lPorDefectoBotonVisible As Boolean = True,
							   Optional cDescripcionAmpliaMenu As String = "", Optional nColumnasMenu As Integer = 1,
							   Optional lNuevaLinea As Boolean = False, Optional cCadEnum As String = "", Optional nAnchoMenu As Integer = 350)

		' ID is "Tipo_Clave", e.g. nTipo 3 and a key of 12 give "3_12".
		' GetEnabledIfNotIsValidRecord and MostrarMenu rebuild the same text to find the row.
		Dim cID As String = nTipo & "_" & CInt(xClave)

		Dim oRow As BotonesRow = tvBotones.AddNew()
		oRow.ID = cID
		oRow.Tipo = nTipo
		oRow.Clave = CInt(xClave)
		oRow.CaptionMenu = cCaptionMenu
		oRow.CaptionBoton = cCaptionBoton
		oRow.Icono = nIcono
		oRow.Menu = nMenu
		oRow.Linea = nLinea
		oRow.EnabledIfNotIsValidRecord = lEnabledIfNotIsValidRecord
		oRow.Togglebtn = lTogglebtn
		oRow.SoloOpcionMenu = lSoloOpcionMenu_NoBoton
		oRow.PorDefectoVisible = lPorDefectoBotonVisible
		oRow.DescripcionAmpliaMenu = cDescripcionAmpliaMenu
		oRow.ColumnasMenu = nColumnasMenu
		oRow.NuevaLinea = lNuevaLinea
		' CadEnum comes from xClave itself, so an enum key yields the member's name, which
		' AddBoton puts into the control name.
		oRow.CadEnum = xClave.ToString()
		oRow.AnchoMenu = nAnchoMenu

	End Sub

	''' <summary>
	''' Appends keys, duplicates included; they apply to buttons built until ReposicionarBotones
	''' clears the list.
	''' </summary>
	Public Sub BotonesDisables(ParamArray aBotones() As Integer)

		lstBtnDisables.AddRange(aBotones)

	End Sub

	Public Sub BotonesOcultos(ParamArray aBotones() As Integer)

		lstBtnOcultos.AddRange(aBotones)

	End Sub

	''' <summary>
	''' Builds the buttons of form type nTipo. lReposicionarBotones is set ByRef to tell the caller
	''' which path ran: False when a configured order was used, True for the default set.
	''' </summary>
	Public Sub AddBotonesFicha(oFrm As VWindowFicha, nTipo As Integer, Optional dicBotonesFicha As Dictionary(Of Integer, VCbtn) = Nothing,
							   Optional nID_Usuario As Integer = 0, Optional ByRef lReposicionarBotones As Boolean = True)

		Dim cIDs As String = ""
		If tvCfg_BotonesFichaBase IsNot Nothing Then

			' In debug runs this breaks into the debugger when configuration exists for the form
			' but no user id was passed.
			If Aplicacion.IsDebug AndAlso tvCfg_BotonesFichaBase.SelectRows(Function(rv) CInt(rv.GetItem("Ficha")) = nTipo).Any AndAlso nID_Usuario = 0 Then Stop

			' A row applies when Usuarios is empty or lists the user. Commas are wrapped round
			' both sides so ids match whole. For example, Usuarios "4,12" gives ",4,12,", which
			' matches "*,12,*" for user 12 but not "*,1,*" for user 1.
			Dim aRows As DatosList(Of cRowBase) = tvCfg_BotonesFichaBase.SelectRows(Function(rv) CInt(rv.GetItem("Ficha")) = nTipo AndAlso
																					 (CStr(rv.GetItem("Usuarios")) = "" OrElse
																					  ("," & CStr(rv.GetItem("Usuarios")) & ",") Like ("*," & nID_Usuario & ",*")))
			Dim rvCfg As cRowBase = Nothing
			If aRows.Count = 1 Then
				rvCfg = aRows(0)
			ElseIf aRows.Count > 1 Then
				rvCfg = aRows.SelectRow(Function(rv) CStr(rv.GetItem("Usuarios")) <> "")
			End If
			If rvCfg IsNot Nothing Then
				cIDs = CStr(rvCfg.GetItem("Botones"))
			End If

		End If

		With tvBotones
			If cIDs <> "" Then

				lReposicionarBotones = False

				' Tokens are "-" for a separator gap, "*" to start the next button on a new line,
				' or a Clave. For example, "1,2,-,5,*,7" rounds 1 on the left and 2 on the right.
				' Button 5 is rounded on both sides, and 7 starts a new line, rounded on both
				' sides as the last token.
				Dim aIDs() As String = cIDs.Split(","c)
				For n As Integer = 0 To aIDs.Count - 1

					If aIDs(n) = "-" Then
						AddSeparador(oFrm)
					ElseIf aIDs(n) = "*" Then
						'<<<< continuamos
					Else

						' Integer.Parse throws on a token that is not one of the markers and not a
						' number.
						Dim nIndice As Integer = Integer.Parse(aIDs(n))

						Dim aRows As DatosList(Of BotonesRow) = .SelectRows(Function(rv) rv.Tipo = nTipo AndAlso rv.Clave = nIndice)

						' A key with no row for this Tipo, or with several rows, is skipped.
						If aRows.Count = 1 Then
							Dim lBtnPadIzq As Boolean = False
							Dim lBtnPadDer As Boolean = False
							Dim lBtnNuevaLinea As Boolean = False

							If n > 0 AndAlso aIDs(n - 1) = "*" Then
								lBtnNuevaLinea = True
							End If

							' The explicit lBtnNuevaLinea, False included, overrides the row's own
							' NuevaLinea on this path. AddBoton returns Nothing for hidden or
							' menu-only rows, and AplicarCornerRadius then does nothing.
							Dim oBoton As VCbtn = AddBoton(aRows(0), oFrm, dicBotonesFicha, lBtnNuevaLinea)

							' Rounding is decided from the neighbouring tokens, not from the
							' buttons actually created, so a hidden neighbour does not change it.
							If n = 0 OrElse aIDs(n - 1).InList("-", "*") Then
								lBtnPadIzq = True
							End If
							If n = aIDs.Count - 1 OrElse aIDs(n + 1).InList("-", "*") Then
								lBtnPadDer = True
							End If

							Me.AplicarCornerRadius(oBoton, lBtnPadIzq, lBtnPadDer)

						Else
							If Aplicacion.IsDebug Then Stop
						End If
					End If
				Next
			Else

				lReposicionarBotones = True

				' Default path: every row of this Tipo with PorDefectoVisible, in tvBotones order,
				' with no rounding; the caller is told to reposition instead.
				For Each oRow As BotonesRow In .SelectRows(Function(rv) rv.Tipo = nTipo AndAlso rv.PorDefectoVisible)
					AddBoton(oRow, oFrm, dicBotonesFicha)
				Next

			End If
			' Forces layout so the wrap panel's strip data is current for a later
			' ReposicionarBotones.
			oFrm.Ctls.PanelFicha.UpdateLayout()
		End With

	End Sub

	''' <summary>
	''' Re-margins and rounds each button by its place in the wrap panel's strips. Only the first
	''' strip gets the Ficha's top margin, and every button gets its bottom margin. The first button
	''' of a later strip is aligned to the Ficha's left margin, and the right margins are zeroed. It
	''' ends by emptying the hidden and disabled lists.
	''' </summary>
	Public Sub ReposicionarBotones(oFrm As VWindowFicha, dicBotonesFicha As Dictionary(Of Integer, VCbtn))

		Dim oFichaPanel As VCfichaPanel = oFrm.Ctls.PanelFicha
		Dim oMargenTD As Thickness = oFrm.Ctls.Ficha.Margin

		' Layout must be current before the strip number, ordinal and strip size are read below.
		oFichaPanel.UpdateLayout()

		Dim nAdded As Integer
		For Each oBoton As VCbtn In dicBotonesFicha.Values
			nAdded += 1

			Dim nStripNumber As Integer = VCwrapPanel.GetStripNumber(oBoton)
			Dim nOrdinalInStrip As Integer = VCwrapPanel.GetOrdinalInStrip(oBoton)
			' The first button enumerated is treated as first even when it is not ordinal 0 in its
			' strip, e.g. when it follows the Ficha control in strip 0.
			Dim lFirstBtn As Boolean = (nOrdinalInStrip = 0) Or (nAdded = 1)
			Dim lLastBtn As Boolean = (nOrdinalInStrip + 1 = VCwrapPanel.GetTotalItemsInStrip(oBoton))

			Dim nTop As Double = If(nStripNumber = 0, oMargenTD.Top, 0)
			Dim nBottom As Double = oMargenTD.Bottom
			Dim oMargen As New Thickness(oBoton.Margin.Left, nTop, 0, nBottom)

			With oBoton
				If (lFirstBtn) AndAlso (nStripNumber > 0) Then oMargen.Left = oMargenTD.Left
				Me.AplicarCornerRadius(oBoton, lFirstBtn, lLastBtn)
				.Margin = oMargen
			End With

		Next

		lstBtnDisables.Clear()
		lstBtnOcultos.Clear()

	End Sub

	''' <summary>
	''' CornerRadius takes top-left, top-right, bottom-right, bottom-left, so (8,0,0,8) rounds only
	''' the left side and (0,8,8,0) only the right.
	''' </summary>
	Private Sub AplicarCornerRadius(oBtn As VCbtn, lIzquierda As Boolean, lDerecha As Boolean)

		If oBtn Is Nothing Then Exit Sub

		With oBtn

			If (lIzquierda) And (lDerecha) Then
				.CornerRadius = New CornerRadius(8, 8, 8, 8)
			ElseIf (lIzquierda) Then
				.CornerRadius = New CornerRadius(8, 0, 0, 8)
			ElseIf (lDerecha) Then
				.CornerRadius = New CornerRadius(0, 8, 8, 0)
			Else
				.CornerRadius = New CornerRadius(0, 0, 0, 0)
			End If

		End With

	End Sub

	''' <summary>
	''' Creates one button from a row, adds it to the panel and returns it. It returns Nothing,
	''' adding nothing, for keys in lstBtnOcultos and for SoloOpcionMenu rows. The height is copied
	''' from the Ficha control's ActualHeight, so that control should already be laid out.
	''' </summary>
	Private Function AddBoton(rvBoton As BotonesRow, oFrm As VWindowFicha, dicBotonesFicha As Dictionary(Of Integer, VCbtn),
							  Optional lNuevaLinea As Boolean? = Nothing) As VCbtn

		Dim nBtnPanelFicha As Double = oFrm.Ctls.Ficha.ActualHeight
		Dim oPanelFicha As VCfichaPanel = oFrm.Ctls.PanelFicha
		Dim lSeguirEnSiguienteFila As Boolean = VCwrapPanel.GetBreakAfter(oFrm.Ctls.Ficha)

		Dim nClave As Integer = rvBoton.Clave
		If lstBtnOcultos.Count > 0 AndAlso lstBtnOcultos.Contains(nClave) Then Exit Function

		If rvBoton.SoloOpcionMenu Then Exit Function

		Dim oBoton As VCbtn
		If rvBoton.Togglebtn Then
			oBoton = New VCtogglebtn
		Else
			oBoton = New VCbtn
		End If
		With oBoton
			.Name = "btnFicha_" & rvBoton.CadEnum
			.ParentWindow = oFrm
			.ImageLeft = GetIcon(rvBoton)
			If rvBoton.CaptionBoton <> "" Then
				.Content = rvBoton.CaptionBoton
			Else
				.Content = rvBoton.CaptionMenu
			End If
			oFrm.TraducirCtl(oBoton)
			.Height = nBtnPanelFicha
			.Indice = nClave
			' Key 0 gets a 5-unit left gap, except when the Ficha control forces a break after
			' itself, where the button starts a new strip.
			If nClave = 0 And Not lSeguirEnSiguienteFila Then .Margin = New Thickness(5, 0, 0, 0)
			' Nothing means the caller gave no preference, so the row's NuevaLinea decides; a
			' given value overrides the row.
			If lNuevaLinea Is Nothing Then
				If rvBoton.NuevaLinea Then
					VCwrapPanel.SetBreakBefore(oBoton, True)
				End If
			Else
				If lNuevaLinea Then VCwrapPanel.SetBreakBefore(oBoton, True)
			End If
			If lstBtnDisables.Count > 0 AndAlso lstBtnDisables.Contains(nClave) Then .IsEnabled = False

			' The menu caption becomes the tooltip only when the button shows its own different
			' caption. With a description it is bolded on its own line, e.g. "<B>caption</B>" then
			' a newline and the description; otherwise the tooltip is the description alone.
			Dim cTooltip As String = ""
			If rvBoton.CaptionBoton <> "" AndAlso rvBoton.CaptionMenu <> rvBoton.CaptionBoton Then cTooltip = rvBoton.CaptionMenu
			If rvBoton.DescripcionAmpliaMenu <> "" Then

				If cTooltip <> "" Then cTooltip = "<B>" & cTooltip & "</B>" & vbCrLf
				cTooltip &= rvBoton.DescripcionAmpliaMenu
			End If
			If Not RutTexto.IsNullOrEmpty(cTooltip) Then

				Dim oTooltip As New VCtexto : With oTooltip
					.Text = cTooltip
					.TextWrapping = TextWrapping.Wrap
					.MaxWidth = 350
				End With
				.ToolTip = oTooltip

			End If

			' When dicBotonesFicha is given, each Clave may be added only once; Add
			' throws on a repeated key.
			If dicBotonesFicha IsNot Nothing Then dicBotonesFicha.Add(nClave, oBoton)

		End With

		' The button reaches the panel only after the dictionary add, so a repeated key throws
		' before anything is added.
		oPanelFicha.Children.Add(oBoton)

		Return oBoton

	End Function

	''' <summary>
	''' Adds an empty 10-wide element that acts as a gap between groups.
	''' </summary>
	Private Sub AddSeparador(oFrm As VWindowFicha)

		Dim oCtl As New FrameworkElement With {.Width = 10}
		oFrm.Ctls.PanelFicha.Children.Add(oCtl)

	End Sub

	''' <summary>
	''' Builds a 24 by 24 image for the row's Icono, from StockImages or from dicIconos. Ninguno,
	''' and any value without a case, returns Nothing.
	''' </summary>
	Private Function GetIcon(rvBoton As BotonesRow) As VCimage

		Dim oImage As VCimage = Nothing

		Select Case rvBoton.Icono

			Case eBtn_Icono.Comentario
				oImage = New VCimage With {.ImgFicha = StockImages.Ficha.Tb_Coment_G}
			Case eBtn_Icono.Ficha
				oImage = New VCimage With {.ImgFicha = StockImages.Ficha.Windows_G}
			Case eBtn_Icono.Informe
				oImage = New VCimage With {.ImgHardware = StockImages.Hardware.Printer_G}
			Case eBtn_Icono.Menu
				oImage = New VCimage With {.ImgMisc = StockImages.Misc.Cogwheels_G}
			Case eBtn_Icono.Save
				oImage = New VCimage With {.ImgFile = StockImages.File.Save_G}
			Case eBtn_Icono.Proceso
				oImage = New VCimage
				oImage.Source = CType(dicIconos.Item("Proceso"), Media.Imaging.BitmapImage)
			Case eBtn_Icono.TablaEdicion
				oImage = New VCimage
				oImage.Source = CType(dicIconos.Item("TablaEdicion"), Media.Imaging.BitmapImage)
			Case eBtn_Icono.TablaInforme
				oImage = New VCimage
				oImage.Source = CType(dicIconos.Item("TablaInforme"), Media.Imaging.BitmapImage)
			Case eBtn_Icono.Dialogo
				oImage = New VCimage
				oImage.Source = CType(dicIconos.Item("Dialogo"), Media.Imaging.BitmapImage)
			Case eBtn_Icono.Duplicar
				oImage = New VCimage With {.ImgFicha = StockImages.Ficha.Ficha_Table_G}
			Case eBtn_Icono.Calendario
				oImage = New VCimage
				oImage.Source = CType(dicIconos.Item("Calendario"), Media.Imaging.BitmapImage)
			Case eBtn_Icono.Saldo
				oImage = New VCimage With {.ImgMisc = StockImages.Misc.DollarMedal_G}
			Case eBtn_Icono.CambiosMasivos
				oImage = New VCimage
				oImage.Source = CType(dicIconos.Item("CambiosMasivos"), Media.Imaging.BitmapImage)
		End Select


		If oImage IsNot Nothing Then
			With oImage
				.Height = 24
				.Width = 24
				.Stretch = Media.Stretch.Uniform
			End With
		End If

		Return oImage

	End Function

	''' <summary>
	''' Looks the row up by its rebuilt "Tipo_Clave" ID, as AddRowButton formed it.
	''' </summary>
	Public Function GetEnabledIfNotIsValidRecord(nTipo As Integer, nClave As Integer) As Boolean

		Dim cID As String = nTipo & "_" & nClave
		Return tvBotones.SelectRow(Function(rv) rv.ID = cID).EnabledIfNotIsValidRecord

	End Function

	''' <summary> Devuelve la opción elegida (-1 si se cancela el menú) </summary>
	''' <param name="nTipo">Ej: cCompras.eFichas.Compra</param>
	''' <param name="nClave"> Indice en el enum (ej: eFicha_ComprasExternas.Compras_CabeceraDestiposDoc)</param>
	''' <param name="oBtn">El botón que mostrará el menú</param>
	Friend Function MostrarMenu(nTipo As Integer, nClave As Integer, oBtn As VCbtn, oFichaDB As cFichaDBBase) As Integer

		' The row of the button that opens the menu supplies the column count and tile width.
		Dim cID As String = nTipo & "_" & nClave

		Dim oRow As BotonesRow = tvBotones.SelectRow(Function(rv) rv.ID = cID)
		Dim nColumnas As Integer = oRow.ColumnasMenu
		Dim nAnchoMenu As Integer = oRow.AnchoMenu

		' Menu items are the rows of the same Tipo whose Menu equals this key; the hidden and
		' disabled lists are not consulted here. With none, -2 is returned and no menu is shown.
		Dim aRows As DatosList(Of BotonesRow) = tvBotones.SelectRows(Function(rv) rv.Tipo = nTipo AndAlso rv.Menu = nClave)

		If aRows.Count > 0 Then
			' Stays -1 unless the Click handler sets it, so closing or clicking outside the modal
			' menu returns -1.
			Dim nRet As Integer = -1
			Dim lEnabled As Boolean

			Dim oMenu As New EvnevioDialogs.WindowedMenu With {.Title = "Seleccione una opción", .Click = Sub(e) nRet = e.Indice, .IsModal = True, .Columns = nColumnas, .CloseIfClickedOut = True, .TileBorderThickness = New Thickness(0, 0, 1, 1)}
			For Each fila In aRows

				' An item is enabled when the record is valid or the row allows use without one.
				' It is then also subject to the lEnabled result of EventBotonesFichaEnabled,
				' which can further hide the item through lVisibleEnMenu.
				lEnabled = oFichaDB.IsValidRecord
				If Not lEnabled Then lEnabled = Me.GetEnabledIfNotIsValidRecord(nTipo, fila.Clave)

				Dim oArgs As cFichaDBBase.sBotonesFichaEnabledParams
				oArgs.nIndice = fila.Clave
				oArgs.lEnabled = True
				oArgs.lVisibleEnMenu = True
				oFichaDB.EventBotonesFichaEnabled(oArgs)

				If lEnabled Then lEnabled = oArgs.lEnabled
				If oArgs.lVisibleEnMenu Then

					oMenu.Tiles.Add(New VCtile() With {
									.Header = fila.CaptionMenu.Replace("_", ""),
									.Indice = fila.Clave,
									.IsEnabled = lEnabled,
									.Icon = Me.GetIcon(fila),
									.IconSize = New Size(18, 18),
								   .Content = If(fila.DescripcionAmpliaMenu = "", Nothing, fila.DescripcionAmpliaMenu),
								   .MaxWidth = nAnchoMenu,
								   .ContentTextWrapping = TextWrapping.Wrap
								   })

				End If

			Next

			' Places the menu below the given button; Run shows it modally, so nRet is final when
			' it returns.
			oMenu.SetPosition(EvnevioDialogs.WindowedMenu.ePositions.Bajo, oBtn)
			oMenu.Run()

			Return nRet
		Else
			Return -2
		End If

	End Function

End Class
