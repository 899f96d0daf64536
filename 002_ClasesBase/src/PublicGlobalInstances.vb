Imports EvnevioCtls

Public Module PublicGlobalInstances
	Private _oADO As EvnevioDatos.cADO
	Private _lstoADO As List(Of EvnevioDatos.cADO)
	''' <summary>
	''' The value is kept per session through rutGeneral rather than in one shared field.
	''' </summary>
	Public Property DatabaseAccess As EvnevioDatos.cADO
		Set(value As EvnevioDatos.cADO)
			EvnevioDatos.rutGeneral.SetPropertySesion(value, _oADO, _lstoADO)
		End Set
		Get
			Return EvnevioDatos.rutGeneral.GetPropertySesion(_oADO, _lstoADO)
		End Get
	End Property
End Module
