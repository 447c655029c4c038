' Declares the form-level state of a Windows Forms window: ADO.NET objects for SQL Server access,
' working variables for codes, amounts and dates, and controls wired with WithEvents. Every Dim
' field here is Private to the class and shared by all its methods, so a value set in one handler
' persists into later calls until it is overwritten. Numeric fields start at zero, while String,
' DataTable and reader fields start as Nothing and must be assigned before they are dereferenced.
Imports Funcion.Funcion
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Windows.Forms.DataGridTableStyle
Imports Proveedores.DesmarcarComprobantes
Partial Public Class DesmarcarComprobantes
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Dim color1, color2 As String
    ''' <summary>
    ''' A single adapter, reader and table are held at class level, so each new query replaces the
    ''' previous one; a SqlDataReader left open keeps its connection busy until it is closed.
    ''' </summary>
    Dim da As SqlDataAdapter
    Dim sql As String
    Dim dt As DataTable
    Dim dr As SqlDataReader
    ''' <summary>
    ''' A second reader field, so a result held in drcomp is not lost when dr is reassigned; each
    ''' one still needs closing once it has been read.
    ''' </summary>
    Dim drcomp As SqlDataReader
    Dim i As Integer
    Dim diasvencimiento As Integer
    ''' <summary>
    ''' Decimal keeps money amounts exact in base 10, so 0.1 + 0.2 gives exactly 0.3, which Double
    ''' arithmetic would not.
    ''' </summary>
    Dim numcompraanterior As Decimal
    Dim porcentajeiva As Decimal
    Dim exenta As Decimal
    Dim gravada As Decimal
    'OJOOO
    Dim codrubro As Long
    Dim codfamilia As Long
    Dim codlinea As Long
    Dim codcliente As Long
    Dim codproveedor As Long
    Dim dias As Long
    Dim codVenta As Long
    Dim codiva As Long
    Dim codmedida As Long
    Dim codmoneda As Long
    Dim Codproducto As Long
    Dim codsucursal As Long
    Dim codtipocliente As Long
    Dim codprioridad As Long
    Dim numerocuota As Long
    ''' <summary>
    ''' Declared Long, so only whole percentages fit; VB conversion rounds half to even, turning
    ''' 10.5 into 10 and 11.5 into 12, unlike porcentajeiva, which is Decimal.
    ''' </summary>
    Dim porcentaje As Long
    Dim numproveedor As String
    Dim nROTimbrado As String
    Dim col_codempresa As String
    Dim numcompra As String
    Dim iva As String
    Dim numcompra1 As String
    Dim tal_codempresa As String
    Dim tipocomprobante As String
    ''' <summary>
    ''' Dates and TotalComprobante are kept as strings, so any ordering or arithmetic on them needs
    ''' an explicit conversion; as text, "10/01" sorts before "9/01".
    ''' </summary>
    Dim fechacompra As String
    Dim fechavcto As String
    Dim condicion As String
    Dim condicionContado As String
    Dim descomprobante As String
    Dim numventa As String
    Dim cliente As String
    Dim numcliente As String
    Dim fechaventa As String
    Dim TotalComprobante As String
    Dim Vencimiento As String
    Dim PrecioVenta As String
    Dim proveedor As String
    Dim moneda As String
    Dim proveedormarca As String
    Dim NumeroCuotas As Integer
    Dim frecuencia As Integer
    Dim marcar As Integer
    Dim canDecimales As Integer
    Dim hayret As Integer
    Dim IvaRetencion As Decimal
    Dim ImporteFacturas As Decimal
    Dim BaseNeta As Decimal
    Dim importecuota As Decimal
    Dim importefactura As Decimal
    Dim saldofactura As Decimal
    Dim importeretencion As Decimal
    Dim netoapagar As Decimal
    Dim importepago As Decimal
    Dim ImporteCompra As Decimal
    Dim ImporteIva As Decimal
    Dim PagoNoPlanilla As Decimal
    Dim pantalla102 As String

    Dim modalidad As String

    ''' <summary>
    ''' These tables start as Nothing and are separate from dt, so filling one does not clear the
    ''' others.
    ''' </summary>
    Dim DtGenerar As DataTable
    Dim DtOtro As DataTable
    Dim dtprecio As DataTable
    'para poder usar los checkbox
#Region " collections"
    ''' <summary>
    ''' Starts as Nothing; it must be created with New ArrayList before Add or Count is called, or a
    ''' NullReferenceException is thrown.
    ''' </summary>
    Private _colSelections As ArrayList
#End Region


    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses; assigning
    ''' a new instance to the field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Fecha7 As Fecha.Fecha
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Fecha8 As Fecha.Fecha
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label21 As Label

    ''' <summary>
    ''' Holds the components owned by the form so they can be disposed together with it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents cmdGenerar As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the older DataGrid control; the imported DataGridTableStyle members are the styling
    ''' API that applies to it.
    ''' </summary>
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdVerificar As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlatCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents FlatCheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents FlatCheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Fecha4 As Fecha.Fecha
    Friend WithEvents Fecha5 As Fecha.Fecha
    Friend WithEvents Fecha6 As Fecha.Fecha
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
End Class
