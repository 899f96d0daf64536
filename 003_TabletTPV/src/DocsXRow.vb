' Holds one document line on top of cRowBase, using the same assign-before-read rule as the
' header: each scalar has an l_ flag that its setter turns on and its getter checks, and an unset
' flag makes the getter throw the NoInicializado exception. Setters store a value and notify only
' on an actual change. The read-only V_ properties derive the net line amount, that amount with
' taxes, and the unit price with taxes from Precio, Uds, UdsRegalo, DtoLinea, PorcentajeIVA and
' PorcentajeRE. Each of those inputs must therefore be assigned before the V_ properties are read.
' The owning DocsRow and the article are references passed through ChangeHandlers, and the
' per-line stock list is created on first access.
Imports EvnevioCtls
Imports EvnevioDatos
''' <summary>
''' Each line refers back to its header through ID_Docs and the Docs reference, which are separate
''' members.
''' </summary>
Public Class DocsXRow
    Inherits cRowBase

    ''' <summary>
    ''' Each flag starts False and is turned on only by its setter. No code here resets a flag.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Docs As Boolean
    Protected l_ID_DocsX As Boolean
    Protected l_ID_Articulo As Boolean
    Protected l_EsComentario As Boolean

    Protected _evnevioID As Integer
    Protected _ID_Docs As Integer
    Protected _ID_DocsX As Integer
    Protected _ID_Articulo As Integer
    ''' <summary>
    ''' EsComentario is held as an Integer, not a Boolean, and is compared numerically like the ID
    ''' columns.
    ''' </summary>
    Protected _EsComentario As Integer

    Protected l_Barras As Boolean
    Protected l_Nombre As Boolean
    Protected l_Descripcion As Boolean
    Protected l_Comentario As Boolean

    ''' <summary>
    ''' Strings start as Nothing, which is why the string setters guard against Nothing before
    ''' calling Equals.
    ''' </summary>
    Protected _Barras As String
    Protected _Nombre As String
    Protected _Descripcion As String
    Protected _Comentario As String

    Protected l_Coste As Boolean
    Protected l_Precio As Boolean
    Protected l_DtoLinea As Boolean
    Protected l_DtoEurosXUd As Boolean
    Protected l_Uds As Boolean
    Protected l_UdsRegalo As Boolean
    Protected l_UdsDepositarias As Boolean
    Protected l_UdsAuxiliares As Boolean


    ''' <summary>
    ''' Amounts and quantities are Decimal and start at 0. Only the flags show whether a value was
    ''' assigned.
    ''' </summary>
    Protected _Coste As Decimal
    Protected _Precio As Decimal
    Protected _DtoLinea As Decimal
    Protected _DtoEurosXUd As Decimal
    Protected _Uds As Decimal
    Protected _UdsRegalo As Decimal
    Protected _UdsDepositarias As Decimal
    Protected _UdsAuxiliares As Decimal

    '''<summary>
    '''IVA aplicado a la linea
    '''</summary>
    Protected l_PorcentajeIVA As Boolean
    ''' <summary>
    ''' Both rates are whole percentages, where 21 means 21%. V_PrecioIVA adds them together and
    ''' divides by 100.
    ''' </summary>
    Protected _PorcentajeIVA As Decimal
    Protected l_PorcentajeRE As Boolean
    Protected _PorcentajeRE As Decimal

    ''' <summary>
    ''' Net line amount before taxes. It is Precio times the charged units (Uds minus UdsRegalo)
    ''' times the fraction left after the line discount. Example: Precio 10, Uds 5, UdsRegalo 1 and
    ''' DtoLinea 10 give 10 × 4 × 0.9 = 36. The result is not rounded here. Because it reads the
    ''' properties and not the fields, any unassigned input throws.
    ''' </summary>
    Public ReadOnly Property V_ImporteLinea As Decimal
        Get
            Return Precio *
                        (Uds - UdsRegalo) *
                   (1 - (DtoLinea / 100))
        End Get
    End Property

    Public ReadOnly Property V_ImporteLineaIVA As Decimal
        Get
            ' The unrounded net amount and both percentages are handed to RutPrecios.AplicarIVA.
            ' This property adds nothing beyond that call.
            Return (RutPrecios.AplicarIVA(V_ImporteLinea, PorcentajeIVA, PorcentajeRE))
        End Get
    End Property


    Public ReadOnly Property V_PrecioIVA As Decimal
        Get
            ' Unit price with both rates added together. Example: Precio 10, PorcentajeIVA 21 and
            ' PorcentajeRE 5.2 give 10 × 1.262 = 12.62, which is then passed to Redondear with
            ' xAppVars.nDecimalesPrecioIVA decimals. Units and discounts do not enter this value.
            Return (Precio * (1 + ((PorcentajeIVA + PorcentajeRE) / 100))).Redondear(StructsEvnevio.xAppVars.nDecimalesPrecioIVA)
        End Get
    End Property


    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return Me._evnevioID
            Else
                Throw Me.NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Integer)
            ' The flag is set even when the value is unchanged, so assigning 0 to a new line makes
            ' the column readable without raising a notice.
            Me.l_evnevioID = True
            If Me._evnevioID <> value Then
                Me._evnevioID = value

                Me.OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property ID_Docs As Integer
        Get
            If l_ID_Docs Then
                Return Me._ID_Docs
            Else
                Throw Me.NoInicializado("ID_Docs")
            End If
        End Get
        Set(ByVal value As Integer)
            ' ID_Docs is only a number. The Docs reference is a separate property and is not
            ' updated here.
            Me.l_ID_Docs = True
            If Me._ID_Docs <> value Then
                Me._ID_Docs = value

                Me.OnPropertyChanged("ID_Docs")
            End If
        End Set
    End Property

    Public Property ID_DocsX As Integer
        Get
            If l_ID_DocsX Then
                Return Me._ID_DocsX
            Else
                Throw Me.NoInicializado("ID_DocsX")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_DocsX = True
            If Me._ID_DocsX <> value Then
                Me._ID_DocsX = value

                Me.OnPropertyChanged("ID_DocsX")
            End If
        End Set
    End Property

    Public Property ID_Articulo As Integer
        Get
            If l_ID_Articulo Then
                Return Me._ID_Articulo
            Else
                Throw Me.NoInicializado("ID_Articulo")
            End If
        End Get
        Set(ByVal value As Integer)
            ' EsEnvase reads the Articulos reference, not this key, so setting ID_Articulo alone
            ' does not affect it.
            Me.l_ID_Articulo = True
            If Me._ID_Articulo <> value Then
                Me._ID_Articulo = value

                Me.OnPropertyChanged("ID_Articulo")
            End If
        End Set
    End Property


    Public Property Barras As String
        Get
            If l_Barras Then
                Return Me._Barras
            Else
                Throw Me.NoInicializado("Barras")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_Barras = True
            ' When a string is stored, String.Equals decides: "A" to Nothing stores Nothing and
            ' notifies. When Nothing is stored, only a non-Nothing value is stored. Nothing to
            ' Nothing raises no notice but still sets the flag.
            If Not (Me._Barras Is Nothing) Then
                If Not (Me._Barras.Equals(value)) Then
                    Me._Barras = value

                    Me.OnPropertyChanged("Barras")
                End If
            Else
                If Not (value Is Nothing) Then
                    Me._Barras = value
                    Me.OnPropertyChanged("Barras")
                End If
            End If

        End Set
    End Property

    Public Property Comentario As String
        Get
            If l_Comentario Then
                Return Me._Comentario
            Else
                Throw Me.NoInicializado("Comentario")
            End If
        End Get
        Set(ByVal value As String)
            ' The comparison is ordinal and case-sensitive, so a change of letter case alone is
            ' treated as a change.
            Me.l_Comentario = True
            If Not (Me._Comentario Is Nothing) Then
                If Not (Me._Comentario.Equals(value)) Then
                    Me._Comentario = value

                    Me.OnPropertyChanged("Comentario")
                End If
            Else
                If Not (value Is Nothing) Then
                    Me._Comentario = value
                    Me.OnPropertyChanged("Comentario")
                End If
            End If

        End Set
    End Property

    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return Me._Nombre
            Else
                Throw Me.NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As String)
            ' The flag is set before the Nothing checks, so even assigning Nothing makes Nombre
            ' readable, and it returns Nothing.
            Me.l_Nombre = True
            If Not (Me._Nombre Is Nothing) Then
                If Not (Me._Nombre.Equals(value)) Then
                    Me._Nombre = value

                    Me.OnPropertyChanged("Nombre")
                End If
            Else
                If Not (value Is Nothing) Then
                    Me._Nombre = value
                    Me.OnPropertyChanged("Nombre")
                End If
            End If

        End Set
    End Property

    Public Property Descripcion As String
        Get
            If l_Descripcion Then
                Return Me._Descripcion
            Else
                Throw Me.NoInicializado("Descripcion")
            End If
        End Get
        Set(ByVal value As String)
            ' This uses the same Nothing-aware comparison as the other string columns.
            Me.l_Descripcion = True
            If Not (Me._Descripcion Is Nothing) Then
                If Not (Me._Descripcion.Equals(value)) Then
                    Me._Descripcion = value

                    Me.OnPropertyChanged("Descripcion")
                End If
            Else
                If Not (value Is Nothing) Then
                    Me._Descripcion = value
                    Me.OnPropertyChanged("Descripcion")
                End If
            End If

        End Set
    End Property

    Public Property Coste As Decimal
        Get
            If l_Coste Then
                Return Me._Coste
            Else
                Throw Me.NoInicializado("Coste")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' Coste does not enter any of the V_ values computed in this class.
            Me.l_Coste = True
            If Not (Me._Coste.Equals(value)) Then
                Me._Coste = value

                Me.OnPropertyChanged("Coste")
            End If
        End Set
    End Property

    Public Property Precio As Decimal
        Get
            If l_Precio Then
                Return Me._Precio
            Else
                Throw Me.NoInicializado("Precio")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' Only "Precio" is announced. V_ImporteLinea and V_PrecioIVA are recomputed when they
            ' are read and get no notice of their own.
            Me.l_Precio = True
            If Not (Me._Precio.Equals(value)) Then
                Me._Precio = value

                Me.OnPropertyChanged("Precio")
            End If
        End Set
    End Property

    Public Property DtoLinea As Decimal
        Get
            If l_DtoLinea Then
                Return Me._DtoLinea
            Else
                Throw Me.NoInicializado("DtoLinea")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' DtoLinea is a percentage. At 0 the net amount is unchanged, at 100 it becomes 0, and
            ' above 100 it turns negative.
            Me.l_DtoLinea = True
            If Not (Me._DtoLinea.Equals(value)) Then
                Me._DtoLinea = value

                Me.OnPropertyChanged("DtoLinea")
            End If
        End Set
    End Property

    Public Property DtoEurosXUd As Decimal
        Get
            If l_DtoEurosXUd Then
                Return Me._DtoEurosXUd
            Else
                Throw Me.NoInicializado("DtoEurosXUd")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' This per-unit discount is stored and notified only. None of the V_ formulas here use
            ' it.
            Me.l_DtoEurosXUd = True
            If Not (Me._DtoEurosXUd.Equals(value)) Then
                Me._DtoEurosXUd = value

                Me.OnPropertyChanged("DtoEurosXUd")
            End If
        End Set
    End Property

    Public Property Uds As Decimal
        Get
            If l_Uds Then
                Return Me._Uds
            Else
                Throw Me.NoInicializado("Uds")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' Uds includes the gift units, because V_ImporteLinea charges Uds − UdsRegalo. For
            ' example, Uds 3 with UdsRegalo 3 yields a net amount of 0.
            Me.l_Uds = True
            If Not (Me._Uds.Equals(value)) Then
                Me._Uds = value

                Me.OnPropertyChanged("Uds")
            End If
        End Set
    End Property

    Public Property UdsRegalo As Decimal
        Get
            If l_UdsRegalo Then
                Return Me._UdsRegalo
            Else
                Throw Me.NoInicializado("UdsRegalo")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' If UdsRegalo exceeds Uds, the charged units and the net amount become negative.
            Me.l_UdsRegalo = True
            If Not (Me._UdsRegalo.Equals(value)) Then
                Me._UdsRegalo = value

                Me.OnPropertyChanged("UdsRegalo")
            End If
        End Set
    End Property

    Public Property UdsDepositarias As Decimal
        Get
            If l_UdsDepositarias Then
                Return Me._UdsDepositarias
            Else
                Throw Me.NoInicializado("UdsDepositarias")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' This is stored and notified only. It does not take part in the line amount.
            Me.l_UdsDepositarias = True
            If Not (Me._UdsDepositarias.Equals(value)) Then
                Me._UdsDepositarias = value

                Me.OnPropertyChanged("UdsDepositarias")
            End If
        End Set
    End Property

    Public Property UdsAuxiliares As Decimal
        Get
            If l_UdsAuxiliares Then
                Return Me._UdsAuxiliares
            Else
                Throw Me.NoInicializado("UdsAuxiliares")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' Auxiliary units are stored independently of Uds and do not enter any calculation
            ' here.
            Me.l_UdsAuxiliares = True
            If Not (Me._UdsAuxiliares.Equals(value)) Then
                Me._UdsAuxiliares = value

                Me.OnPropertyChanged("UdsAuxiliares")
            End If
        End Set
    End Property

    Public Property PorcentajeIVA As Decimal
        Get
            If l_PorcentajeIVA Then
                Return Me._PorcentajeIVA
            Else
                Throw Me.NoInicializado("PorcentajeIVA")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' A change here affects V_ImporteLineaIVA and V_PrecioIVA on their next read. Only
            ' "PorcentajeIVA" is announced.
            Me.l_PorcentajeIVA = True
            If Not (Me._PorcentajeIVA.Equals(value)) Then
                Me._PorcentajeIVA = value

                Me.OnPropertyChanged("PorcentajeIVA")
            End If
        End Set
    End Property

    Public Property PorcentajeRE As Decimal
        Get
            If l_PorcentajeRE Then
                Return Me._PorcentajeRE
            Else
                Throw Me.NoInicializado("PorcentajeRE")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' PorcentajeRE is added to PorcentajeIVA before the division in V_PrecioIVA.
            Me.l_PorcentajeRE = True
            If Not (Me._PorcentajeRE.Equals(value)) Then
                Me._PorcentajeRE = value

                Me.OnPropertyChanged("PorcentajeRE")
            End If
        End Set
    End Property

    Public Property EsComentario As Integer
        Get
            If l_EsComentario Then
                Return Me._EsComentario
            Else
                Throw Me.NoInicializado("EsComentario")
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any integer is accepted. No range is enforced here.
            Me.l_EsComentario = True
            If Me._EsComentario <> value Then
                Me._EsComentario = value

                Me.OnPropertyChanged("EsComentario")
            End If
        End Set
    End Property




    Protected _Docs As DocsRow
    Public Property Docs As DocsRow
        Get
            Return _Docs
        End Get
        Set(ByVal value As DocsRow)
            ' ChangeHandlers gets the old header before _Docs is overwritten. There is no equality
            ' check, so the notice fires on every assignment.
            ChangeHandlers(Me._Docs, value)
            _Docs = value
            OnPropertyChanged("Docs")
        End Set
    End Property

    Protected _Articulos As ArticulosRow
    Public Property Articulos As ArticulosRow
        Get
            Return _Articulos
        End Get
        Set(ByVal value As ArticulosRow)
            ' This uses the same swap order. Replacing the article changes what EsEnvase returns
            ' on its next read.
            ChangeHandlers(Me._Articulos, value)
            _Articulos = value
            OnPropertyChanged("Articulos")
        End Set
    End Property

    Protected l_Flags As Boolean
    Protected _Flags As cEnums.eDocsX_Flags
    Public Property Flags As cEnums.eDocsX_Flags
        Get
            If l_Flags Then
                Return Me._Flags
            Else
                Throw Me.NoInicializado("Flags")
            End If
        End Get
        Set(ByVal value As cEnums.eDocsX_Flags)
            Me.l_Flags = True
            ' Comparing the whole enum means that toggling any single bit counts as a change.
            If Me._Flags <> value Then
                Me._Flags = value
                Me.OnPropertyChanged("Flags")
            End If
        End Set
    End Property
    Protected _DocsXStock As DocsXStockList
    Public ReadOnly Property DocsXStock() As DocsXStockList
        Get
            ' The stock list is created lazily and never replaced, so every read returns the same
            ' instance.
            If _DocsXStock Is Nothing Then _DocsXStock = New DocsXStockList()
            Return Me._DocsXStock
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when an article is attached and the bit in the mask 1048576 is set in its
    ''' Opciones. AndAlso skips reading Opciones when Articulos is Nothing, so a line without an
    ''' article returns False instead of failing.
    ''' </summary>
    Public ReadOnly Property EsEnvase As Boolean
        Get
            Return Articulos IsNot Nothing AndAlso
              (Articulos.Opciones And 1048576) > 0
        End Get
    End Property

End Class
