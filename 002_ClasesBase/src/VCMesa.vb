' A templated WPF control that carries its data as dependency properties: text, shape, selection,
' colour, identifiers and seat count. Changing any of these re-renders the control. X and Y place
' it on a parent Canvas through the Canvas attached properties. Fecha, Tipo, NombreTipo and
' Descripcion are plain properties, so changing them neither notifies bindings nor redraws. The
' static constructor points the default style key at this type, so the control's look comes from a
' theme style keyed by VCMesa.
Imports System.Windows
Imports EvnevioCtls

Public Class VCMesa
	Inherits Controls.Control

	Public Enum eFormas
		Rectangulo = 1
		Elipse = 2
	End Enum

	''' <summary>
	''' Every registration below uses AffectsRender, so setting any of these values invalidates
	''' rendering. Text starts as an empty string, not Nothing.
	''' </summary>
	Public Shared ReadOnly TextProperty As DependencyProperty = DependencyProperty.Register("Text", GetType(String), GetType(VCMesa), New FrameworkPropertyMetadata("", FrameworkPropertyMetadataOptions.AffectsRender))
	''' <summary>
	''' eFormas has no zero member, so the default has to be given explicitly here as Rectangulo
	''' (1). Without it, an unset Forma would read back as an undefined 0.
	''' </summary>
	Public Shared ReadOnly FormaProperty As DependencyProperty = DependencyProperty.Register("Forma", GetType(eFormas), GetType(VCMesa), New FrameworkPropertyMetadata(eFormas.Rectangulo, FrameworkPropertyMetadataOptions.AffectsRender))
	Public Shared ReadOnly SeleccionadoProperty As DependencyProperty = DependencyProperty.Register("Seleccionado", GetType(Boolean), GetType(VCMesa), New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.AffectsRender))
	Public Shared ReadOnly ColorMesaProperty As DependencyProperty = DependencyProperty.Register("ColorMesa", GetType(Integer), GetType(VCMesa), New FrameworkPropertyMetadata(0, FrameworkPropertyMetadataOptions.AffectsRender))
	Public Shared ReadOnly ID_MesaProperty As DependencyProperty = DependencyProperty.Register("ID_Mesa", GetType(Integer), GetType(VCMesa), New FrameworkPropertyMetadata(0, FrameworkPropertyMetadataOptions.AffectsRender))
	Public Shared ReadOnly PlazasProperty As DependencyProperty = DependencyProperty.Register("Plazas", GetType(Integer), GetType(VCMesa), New FrameworkPropertyMetadata(0, FrameworkPropertyMetadataOptions.AffectsRender))
	Public Shared ReadOnly ID_RecursoActoProperty As DependencyProperty = DependencyProperty.Register("ID_RecursoActo", GetType(Integer), GetType(VCMesa), New FrameworkPropertyMetadata(0, FrameworkPropertyMetadataOptions.AffectsRender))
	Public Property Text() As String
		Get
			Return CStr(GetValue(TextProperty))
		End Get
		Set(ByVal value As String)
			SetValue(TextProperty, value)
		End Set
	End Property
	Public Property Forma() As eFormas
		Get
			Return CType(GetValue(FormaProperty), eFormas)
		End Get
		Set(ByVal value As eFormas)
			SetValue(FormaProperty, value)
		End Set
	End Property
	Public Property Seleccionado() As Boolean
		Get
			Return CBool(GetValue(SeleccionadoProperty))
		End Get
		Set(ByVal value As Boolean)
			SetValue(SeleccionadoProperty, value)
		End Set
	End Property
	Public Property ColorMesa() As Integer
		Get
			Return CInt(GetValue(ColorMesaProperty))
		End Get
		Set(ByVal value As Integer)
			SetValue(ColorMesaProperty, value)
		End Set
	End Property
	Public Property ID_Mesa() As Integer
		Get
			Return CInt(GetValue(ID_MesaProperty))
		End Get
		Set(ByVal value As Integer)
			SetValue(ID_MesaProperty, value)
		End Set
	End Property
	Public Property Plazas() As Integer
		Get
			Return CInt(GetValue(PlazasProperty))
		End Get
		Set(ByVal value As Integer)
			SetValue(PlazasProperty, value)
		End Set
	End Property
	Public Property ID_RecursoActo() As Integer
		Get
			Return CInt(GetValue(ID_RecursoActoProperty))
		End Get
		Set(ByVal value As Integer)
			SetValue(ID_RecursoActoProperty, value)
		End Set
	End Property
	''' <summary>
	''' X reads and writes the attached Canvas.Left of this control. The getter rounds the Double
	''' with CInt, which rounds halves to even: 10.5 reads back as 10 and 11.5 as 12.
	''' </summary>
	Public Property X() As Integer
		Get
			Return CInt(GetValue(Controls.Canvas.LeftProperty))
		End Get
		Set(ByVal value As Integer)
			' Canvas.Left is registered as Double, so the Integer is converted before SetValue.
			' SetValue rejects a value of the wrong type.
			SetValue(Controls.Canvas.LeftProperty, CDbl(value))
		End Set
	End Property
	Public Property Y() As Integer
		Get
			' Same rounding as X, applied to the attached Canvas.Top.
			Return CInt(GetValue(Controls.Canvas.TopProperty))
		End Get
		Set(ByVal value As Integer)
			SetValue(Controls.Canvas.TopProperty, CDbl(value))
		End Set
	End Property

	''' <summary>
	''' These auto-properties are plain CLR storage, not dependency properties, so they cannot be
	''' animated and do not raise property-changed notifications.
	''' </summary>
	Public Property Fecha As Date
	Public Property Tipo As Integer
	Public Property NombreTipo As String
	Public Property Descripcion As String

	Shared Sub New()
		' Without this override, the control would keep the base Control's style key, and the
		' theme style written for VCMesa would not be applied.
		DefaultStyleKeyProperty.OverrideMetadata(GetType(VCMesa), New FrameworkPropertyMetadata(GetType(VCMesa)))
	End Sub
	''' <summary>
	''' Adds nothing to the base behaviour, and no template parts are looked up.
	''' </summary>
	Public Overrides Sub OnApplyTemplate()
		MyBase.OnApplyTemplate()
	End Sub
End Class
