Option Strict On
Option Explicit On

Partial Public Class FrmCategorias
    Inherits ThemedWindow
    
    
    '''<summary>
    '''Control fltCategoria.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents fltCategoria As Global.DevExpress.Xpf.Editors.TextEdit
    
    '''<summary>
    '''Control chkCategoriaIncluidoEn.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents chkCategoriaIncluidoEn As Global.DevExpress.Xpf.Editors.CheckEdit
    
    '''<summary>
    '''Control trvCategorias.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents trvCategorias As Global.DevExpress.Xpf.Grid.TreeListControl
    
    '''<summary>
    '''Control view.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents view As Global.DevExpress.Xpf.Grid.TreeListView
    
    '''<summary>
    '''Control btnTodas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents btnTodas As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Control btnSalir.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents btnSalir As Global.System.Windows.Controls.Button
End Class
