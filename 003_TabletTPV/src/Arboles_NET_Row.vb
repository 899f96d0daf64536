' Holds one row of a tree table (Arboles) as typed properties, each paired with a loaded flag so
' that reading a column that was never filled throws NoInicializado instead of returning a
' default. Values arrive either through the property setters or through SetValue, which maps the
' numeric ids of the Props enum onto those setters. Each setter marks its column as loaded and
' calls OnPropertyChanged only when the stored value actually changes. The Arboles_Padre reference
' is the exception: it has no flag and is not reachable through SetValue.
Imports EvnevioDatos.ObjectHelpers
Imports EvnevioDatos

Public Class Arboles_NET_Row
    Inherits cRowBase
    ''' <summary>
    ''' Each l_ flag records whether its matching backing field has been assigned; every getter
    ''' checks its flag first, so a default 0, Nothing or Date.MinValue is never passed off as data.
    ''' </summary>
    Protected l_verialID As Boolean
    ''' <summary>
    ''' Backs the evnevioID property; the field keeps the verialID name, as does Props.verialID.
    ''' </summary>
    Protected _verialID As Integer       'Integer
    Protected l_ID_Padre As Boolean
    Protected _ID_Padre As Integer       'Integer
    Protected l_Activo As Boolean
    Protected _Activo As ClasesBase.cFichaDBBase.eDBStatus       'eDBStatus
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected _FechaAlta As Date       'DateTime
    Protected _FechaModificacion As Date       'DateTime
    Protected l_Tipo As Boolean
    Protected _Tipo As cEnums.eArboles_Tipo       'eArboles_Tipo
    Protected l_Clave As Boolean
    Protected l_Nombre As Boolean
    Protected l_RutaPadre As Boolean
    Protected l_CriterioHijos As Boolean
    Protected l_Comentario As Boolean
    Protected _Clave As String       'String
    Protected _Nombre As String       'String
    Protected _RutaPadre As String       'String
    Protected _CriterioHijos As String       'String
    Protected _Comentario As String       'String
    ''' <summary>
    ''' Reference to the parent row object, separate from the numeric ID_Padre column; nothing in
    ''' this class keeps the two in step.
    ''' </summary>
    Protected _Arboles_Padre As Arboles_NET_Row       'Arboles

    <PropID(1)> _
    Public Property evnevioID() As Integer
        Get
            If l_verialID Then
                Return _verialID
            Else
                ' Reached on any read before the first assignment, including when the row was
                ' filled without this column.
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the equality test, so assigning a value equal to the current
            ' one (for example 0 on a fresh row) still marks the column as loaded, even though no
            ' change is raised.
            l_verialID = True
            If _verialID = value Then Exit Property

            _verialID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    <PropID(2)> _
    Public Property Activo() As ClasesBase.cFichaDBBase.eDBStatus
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal value As ClasesBase.cFichaDBBase.eDBStatus)
            l_Activo = True
            If _Activo = value Then Exit Property

            _Activo = value
            OnPropertyChanged("Activo")
        End Set
    End Property

    <PropID(3)> _
        Public Property FechaAlta() As Date
        Get
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            If _FechaAlta = value Then Exit Property

            _FechaAlta = value
            OnPropertyChanged("FechaAlta")
        End Set
    End Property
    <PropID(4)> _
        Public Property FechaModificacion() As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If _FechaModificacion = value Then Exit Property

            _FechaModificacion = value
            OnPropertyChanged("FechaModificacion")
        End Set
    End Property

    <PropID(5)> _
    Public Property Tipo() As cEnums.eArboles_Tipo
        Get
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get
        Set(ByVal value As cEnums.eArboles_Tipo)
            l_Tipo = True
            If _Tipo = value Then Exit Property

            _Tipo = value
            OnPropertyChanged("Tipo")
        End Set
    End Property
    <PropID(6)> _
     Public Property Clave() As String
        Get
            If l_Clave Then
                Return _Clave
            Else
                Throw NoInicializado("Clave")
            End If
        End Get
        Set(ByVal value As String)
            l_Clave = True
            ' Nothing is stored as "", so the getter never returns Nothing once loaded. On a fresh
            ' row _Clave is Nothing, so the first assignment always raises a change: setting
            ' Nothing stores "" and notifies, and setting Nothing again then compares "" with ""
            ' and exits.
            If value Is Nothing Then value = ""
            ' The Nothing check guards the Equals call, which would fail on a Nothing field before
            ' the first assignment.
            If _Clave IsNot Nothing Then
                If _Clave.Equals(value) Then Exit Property
                _Clave = value
                OnPropertyChanged("Clave")
            Else
                _Clave = value
                OnPropertyChanged("Clave")
            End If
        End Set
    End Property
     <PropID(7)> _
      Public Property Nombre() As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            If value Is Nothing Then value = ""
            If _Nombre IsNot Nothing Then
                If _Nombre.Equals(value) Then Exit Property
                _Nombre = value
                OnPropertyChanged("Nombre")
            Else
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property
    <PropID(8)> _
     Public Property RutaPadre() As String
        Get
            If l_RutaPadre Then
                Return _RutaPadre
            Else
                Throw NoInicializado("RutaPadre")
            End If
        End Get
        Set(ByVal value As String)
            l_RutaPadre = True
            If value Is Nothing Then value = ""
            If _RutaPadre IsNot Nothing Then
                If _RutaPadre.Equals(value) Then Exit Property
                _RutaPadre = value
                OnPropertyChanged("RutaPadre")
            Else
                _RutaPadre = value
                OnPropertyChanged("RutaPadre")
            End If
        End Set
    End Property
    <PropID(9)> _
     Public Property CriterioHijos() As String
        Get
            If l_CriterioHijos Then
                Return _CriterioHijos
            Else
                Throw NoInicializado("CriterioHijos")
            End If
        End Get
        Set(ByVal value As String)
            l_CriterioHijos = True
            If value Is Nothing Then value = ""
            If _CriterioHijos IsNot Nothing Then
                If _CriterioHijos.Equals(value) Then Exit Property
                _CriterioHijos = value
                OnPropertyChanged("CriterioHijos")
            Else
                _CriterioHijos = value
                OnPropertyChanged("CriterioHijos")
            End If
        End Set
    End Property
    <PropID(10)> _
    Public Property ID_Padre() As Integer
        Get
            If l_ID_Padre Then
                Return _ID_Padre
            Else
                Throw NoInicializado("ID_Padre")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Padre = True
            If _ID_Padre = value Then Exit Property

            _ID_Padre = value
            OnPropertyChanged("ID_Padre")
        End Set
    End Property
    <PropID(11)> _
     Public Property Comentario() As String
        Get
            If l_Comentario Then
                Return _Comentario
            Else
                Throw NoInicializado("Comentario")
            End If
        End Get
        Set(ByVal value As String)
            l_Comentario = True
            If value Is Nothing Then value = ""
            If _Comentario IsNot Nothing Then
                If _Comentario.Equals(value) Then Exit Property
                _Comentario = value
                OnPropertyChanged("Comentario")
            Else
                _Comentario = value
                OnPropertyChanged("Comentario")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Not covered by SetValue: id 12 falls into Case Else there, so this link must be assigned
    ''' directly.
    ''' </summary>
    <PropID(12)>
    Public Property Arboles_Padre() As Arboles_NET_Row
        Get
            ' Has no loaded flag, so an unassigned parent reads as Nothing rather than throwing.
            Return _Arboles_Padre
        End Get
        Set(ByVal value As Arboles_NET_Row)
            ' ChangeHandlers gets the old and new rows before the field is replaced. The setter
            ' then always raises Arboles_Padre, even when the same instance is assigned again.
            ChangeHandlers(_Arboles_Padre, value)
            _Arboles_Padre = value
            OnPropertyChanged("Arboles_Padre")
        End Set
    End Property

    ''' <summary>
    ''' Sets a column by its PropID number and reports through lSet whether the id was handled.
    ''' xValue is converted implicitly to the property type, so a value that cannot be converted
    ''' throws before lSet is written, leaving the caller's flag as it was.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case Props.verialID
                evnevioID = xValue
            Case Props.Activo
                Activo = xValue
            Case Props.FechaAlta
                FechaAlta = xValue
            Case Props.FechaModificacion
                FechaModificacion = xValue
            Case Props.Tipo
                Tipo = xValue
            Case Props.Clave
                Clave = xValue
            Case Props.Nombre
                Nombre = xValue
            Case Props.RutaPadre
                RutaPadre = xValue
            Case Props.CriterioHijos
                CriterioHijos = xValue
            Case Props.ID_Padre
                ID_Padre = xValue
            Case Props.Comentario
                Comentario = xValue
            Case Else
                ' Unknown ids, and Arboles_Padre, leave the row unchanged and report False.
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub


    ''' <summary>
    ''' The numbers match the PropID attributes on the properties, so SetValue and the attributes
    ''' must be renumbered together.
    ''' </summary>
    Public Enum Props
        verialID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Tipo = 5
        Clave = 6
        Nombre = 7
        RutaPadre = 8
        CriterioHijos = 9
        ID_Padre = 10
        Comentario = 11
        Arboles_Padre = 12
    End Enum
End Class
