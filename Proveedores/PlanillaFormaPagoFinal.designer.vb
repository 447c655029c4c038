Partial Class PlanillaFormaPagoFinal
    Inherits System.Windows.Forms.Form

    Private sentFacturaPagar As SentFacturaAPagar.FacturaAPagar
    Public modificar As Integer
    Public canDecimales As Integer
    Public TotalImporte As Decimal
    Public CodigoCompra As Long
    Public Origen As Long
    Public codplanilla As Integer
    Public detFormaPagoDatos As System.Data.DataTable
    Public detChequeDatos As System.Data.DataTable
    Public detTarjetaDatos As System.Data.DataTable
    Public detNotaCreditoDatos As System.Data.DataTable
    Public detRetencionDatos As System.Data.DataTable
    Private dtDescripcion As System.Data.DataTable
    Private CargarDatos As Boolean
    Private dtCodigo As System.Data.DataTable
    Public Fecha1 As Fecha.Fecha
    Public Moneda As String
    Public NumMoneda As String
    Public CodProveedor As Long
    Public NumProveedor As String
    Public DesProveedor As String
    Public GenerarRetencion As Byte
    Private totalReten As Decimal
    Public SentPlanilla As SentPlanilla.SentPlanilla
    Public banSesion As Boolean
    Public masivo As Boolean
    Private moneda2 As String
    Private Agenda As Agenda
    Public detFormaPago As System.Data.DataTable
    Public dtCheque As System.Data.DataTable
    Public dtTarjeta As System.Data.DataTable
    Public dtNotaCredito As System.Data.DataTable
    Public dtRetencion As System.Data.DataTable
    Private codmoneda As Long
    Private aux As Decimal
    Private importeAuxiliar As Decimal
    Private canDecimalesFormaPago As Integer
    Private aceptar As Boolean
    Private codBanco As Long
    Private Banco As String
    Private Cheque As String
    Private Cuenta As String
    Private CodTipoDebito As String
    Private NumTipoDebito As String
    Private DesTipoDebito As String
    Private CodTipoCheque As String
    Private NumCuenta As String
    Private NumTipoCheque As String
    Private DesTipoCheque As String
    Private Beneficiario As String
    Private Fecha As String
    Private NumNotaCredito As String
    Private CodTarjeta As Long
    Private TipoTarjeta As String
    Private Tarjeta As String
    Private CodTipoPago As Long
    Private TipoPago As String
    Private dtResultadoCompras As System.Data.DataTable
    Private NumComprobanteRet As String
    Private DesComprobanteRet As String
    Private CodigoRet As String
    Private NumeroRet As String
    Private FechaRet As String
    Private porcentajeRenta As String
    Private NumCaja As Long
    Private NumeroCaja As String
    Private CodConcepto As Long
    Private NumConcepto As String
    Private DesConcepto As String
    Private NumeroEgreso As String
    Private cotizacion2 As TxtMoneda.TxtMoneda
    Private TxtImporteFormaPago As TxtMoneda.TxtMoneda
    Private TxtImporteIngresado As TxtMoneda.TxtMoneda
    Public TxtMonedaC1 As TxtMoneda.TxtMoneda
    Public TxtTotalFormaPago As TxtMoneda.TxtMoneda
    Private TxtMonedaVuelto As TxtMoneda.TxtMoneda
    Public importeTotal As Decimal
    Public TxtTotalImporteRetencion As TxtMoneda.TxtMoneda
    Private importePago As Decimal
    Private canDecimalesRedondeo As Integer
    Private canDecimalesRedondeoFormaPago As Integer
    Private lineaPago As Integer
    Private diferencia As Decimal
    Private vuelto As Decimal
    Private modificarFormaPago As Boolean
    Private modificarCheque As Boolean
    Private modificarTarjeta As Boolean
    Private modificarNotaCredito As Boolean
    Private modificarRetencion As Boolean
    Private actualizarStock As Integer
    Private CodDebito As Long
    Private CodigoDebito As Long
    Private linea_6 As Long
    Private linea As Long
    Private newRow1 As System.Data.DataRow
    Public codigoretencion As Long
    Private Color1 As String
    Private Color2 As String

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblsucursal As System.Windows.Forms.Label
    Friend WithEvents txtclasemoneda As System.Windows.Forms.TextBox
    Friend WithEvents txtcomprobante As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtsucursal As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtFecha2 As Fecha.Fecha
    Friend WithEvents lblcomprobante As System.Windows.Forms.Label
    Friend WithEvents lblmoneda As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox115 As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel5 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents btn_Compras As System.Windows.Forms.LinkLabel
    Friend WithEvents btnReporte As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel6 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDescripcionCaja As System.Windows.Forms.Label
    Private tipoComprobanteRetRenta As Long

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgFormaPago As System.Windows.Forms.DataGrid
    Friend WithEvents TxtMoneda32 As TxtMoneda.TxtMoneda
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda35 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda36 As TxtMoneda.TxtMoneda
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents cmdAceptaFormaPago As System.Windows.Forms.Button
    Friend WithEvents cmdEliminaFormaPago As System.Windows.Forms.Button
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents tabIndex3 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda34 As TxtMoneda.TxtMoneda
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents dgCheque As System.Windows.Forms.DataGrid
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents tabIndex4 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents dgTarjeta As System.Windows.Forms.DataGrid
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents tabIndex5 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents dgNotaCredito As System.Windows.Forms.DataGrid
    Friend WithEvents tabIndex6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dgRetencion As System.Windows.Forms.DataGrid
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda37 As TxtMoneda.TxtMoneda
End Class
