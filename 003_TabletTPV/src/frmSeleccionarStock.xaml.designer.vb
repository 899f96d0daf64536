Option Strict On
Option Explicit On

Partial Public Class FrmSeleccionarStock
    Inherits Global.EvnevioCtls.VWindowNaked
    
    '''<summary>
    '''Control grvContent.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents grvContent As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''Control grdStock.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents grdStock As Global.DevExpress.Xpf.Grid.GridControl
    
    '''<summary>
    '''Control Seleccionado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents Seleccionado As Global.DevExpress.Xpf.Grid.GridColumn
    
    '''<summary>
    '''Control Lote.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents Lote As Global.DevExpress.Xpf.Grid.GridColumn
    
    '''<summary>
    '''Control Caducidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents Caducidad As Global.DevExpress.Xpf.Grid.GridColumn
    
    '''<summary>
    '''Control Stock.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents Stock As Global.DevExpress.Xpf.Grid.GridColumn
    
    '''<summary>
    '''Control Uds.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents Uds As Global.DevExpress.Xpf.Grid.GridColumn
    
    '''<summary>
    '''Control UdsRegalo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents UdsRegalo As Global.DevExpress.Xpf.Grid.GridColumn
    
    '''<summary>
    '''Control grdStockTableView.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents grdStockTableView As Global.DevExpress.Xpf.Grid.TableView
    
    '''<summary>
    '''Control btnGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents btnGuardar As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Control lblBtnGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents lblBtnGuardar As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Control btnSalir.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Friend WithEvents btnSalir As Global.System.Windows.Controls.Button
End Class
