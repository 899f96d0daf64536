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
	''' <summary>
	''' The same connection under the name TabletTPV uses: it reads and sets DatabaseAccess's value.
	''' </summary>
	Public Property oADO As EvnevioDatos.cADO
		Get
			Return DatabaseAccess
		End Get
		Set(value As EvnevioDatos.cADO)
			DatabaseAccess = value
		End Set
	End Property
End Module
