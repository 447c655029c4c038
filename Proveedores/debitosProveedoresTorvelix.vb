' Declares the per-instance state and designer controls of a Windows Forms form. Plain Dim fields
' default to Private, so every member of this class can share them but other types cannot see
' them, while mIVA is Public. Controls declared WithEvents can have their events bound through
' Handles clauses. Each field starts at its type default (0, Nothing, False or Date.MinValue)
' until it is assigned.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Partial Public Class DebitosProveedoresTorvelix
    Inherits System.Windows.Forms.Form

    Dim iva As Decimal
    Dim CargarFormaPago As Integer
    Dim Color1 As String
    Dim Color2 As String
    Dim Linea_2 As Integer
    Dim EstadoDetalle As Integer
    Dim EstadoDetalle2 As Integer
    ''' <summary>
    ''' An open SqlDataReader keeps its connection busy, so it must be closed before another command
    ''' runs on that connection unless multiple active result sets are enabled.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim TablesAlreadyAdded As Boolean
    ''' <summary>
    ''' When one Dim has a single As clause, every name in it takes that type, so codmoneda and
    ''' tipocliente are both Long.
    ''' </summary>
    Dim codmoneda, tipocliente As Long
    Dim VencimientoFactura As Integer
    Dim PorcientoDescuento As Decimal
    Dim LimiteCredito, totalsaldo As Decimal
    Dim ControlLimite, ModificaPrecio As Integer
    Dim StockNegativo As Integer
    Dim cuentacuota As Long
    Dim fechaPV As String
    Dim decimales, candecimales As Integer
    Dim numero As String
    ''' <summary>
    ''' Because this table is Public, any code holding a reference to the form can read it or
    ''' replace it.
    ''' </summary>
    Public mIVA As DataTable
    Dim dtTipoGasto, detFormaPago As DataTable
    Dim dtCheque, dtTarjeta, dtNotaCredito, dtRetencion As DataTable
    Dim timbradoRetencion As String
    ''' <summary>
    ''' Byte fields hold only 0 to 255, and with overflow checking on, assigning a value outside
    ''' that range raises an OverflowException.
    ''' </summary>
    Dim TipoUsuario, TieneCheque As Byte
    Dim GeneradoEnCaja As Byte
    Dim TipoComprobante As Long
    Dim fecha_ref As String
    Dim GenerarRetencion As Byte
    ''' <summary>
    ''' All three names take the Date type, and an unassigned Date reads as Date.MinValue rather
    ''' than Nothing.
    ''' </summary>
    Dim VALFEC, FechaPeriodo1, FechaPeriodo2 As Date
    Dim HOY, FecValidez As Date
    Dim validez As String

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Reassigning a WithEvents field detaches its Handles-bound handlers from the old control and
    ''' attaches them to the new one.
    ''' </summary>
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda29 As TxtMoneda.TxtMoneda
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Being Friend, these buttons can be reached by any code in the same assembly, for example to
    ''' enable or disable them.
    ''' </summary>
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
End Class
