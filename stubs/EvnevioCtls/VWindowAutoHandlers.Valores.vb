' Stand-in for EvnevioCtls' VWindowBase.AutoHandlers: the handlers of the maker's value fields (VCget's code and clicks, VCtxt's text).
Namespace EvnevioCtls
    Partial Public Class VWindowAutoHandlers
        Public ReadOnly Property [Get] As New GetHandlers(Me)
        Public ReadOnly Property Txt As New TxtHandlers(Me)

        Public Class GetHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            Public Sub CodigoChanged(oHandler As VCget.CodigoChangedEventHandler, ParamArray oGets() As VCget)
                oOwner.Add(VCget.CodigoChangedEvent, oHandler, oGets)
            End Sub

            Public Sub Click(oHandler As VCget.ClickEventHandler, ParamArray oGets() As VCget)
                oOwner.Add(VCget.ClickEvent, oHandler, oGets)
            End Sub
        End Class

        Public Class TxtHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            Public Sub TextoChanged(oHandler As VCtxtCore.TextoChangedEventHandler, ParamArray oTxts() As VCtxtCore)
                oOwner.Add(VCtxtCore.TextoChangedEvent, oHandler, oTxts)
            End Sub
        End Class
    End Class
End Namespace
