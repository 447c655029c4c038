' Holds the state of a Windows Forms form: its controls, helper objects and private working
' fields. The constructor calls InitializeComponent to build and place the controls. Dispose
' releases the component container before the base form cleans up. With Option Strict Off, the
' mixed String, Integer, Long and Decimal fields can be assigned to one another with implicit
' narrowing conversions and late binding, so type mismatches show up at run time instead of
' compile time.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports SentRetencionTotal.RetencionTotal
Imports Reportes.Reporte
Imports BD.Conexion


Partial Public Class ComprobanteRetenTotal
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' WithEvents lets methods attach to these controls' events through Handles clauses. Each field
	''' stays Nothing until InitializeComponent creates and assigns its control, so no handler can
	''' use one before the constructor has run.
	''' </summary>
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents Tool As System.Windows.Forms.ToolTip
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents dgPagoRetenNc As System.Windows.Forms.DataGrid
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	''' <summary>
	''' TxtMoneda, cmdBorrar, cmdNuevo, WinPopup and FlatCheckBox are controls from separately
	''' referenced libraries, named by their namespace-qualified types, and they are wired the same
	''' way as the standard controls.
	''' </summary>
	Friend WithEvents TxtMoneda26 As TxtMoneda.TxtMoneda
	Friend WithEvents TxtMoneda25 As TxtMoneda.TxtMoneda
	Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
	Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
	Friend WithEvents CmdBorrar1 As cmdBorrar.cmdBorrar
	Friend WithEvents CmdNuevo1 As cmdNuevo.cmdNuevo
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda14 As TxtMoneda.TxtMoneda
	Friend WithEvents dgCompras As System.Windows.Forms.DataGrid
	Friend WithEvents WinPopup1 As WinPopup.WinPopup
	Friend WithEvents FlatCheckBox3 As vbWindowsUI.FlatCheckBox
	Friend WithEvents Label32 As System.Windows.Forms.Label
	Friend WithEvents Label33 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents TxtMoneda20 As TxtMoneda.TxtMoneda
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents TxtMoneda19 As TxtMoneda.TxtMoneda
	Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Friend WithEvents FlatCheckBox22 As vbWindowsUI.FlatCheckBox
	Friend WithEvents Label31 As System.Windows.Forms.Label
	Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
	Friend WithEvents FlatCheckBox1 As vbWindowsUI.FlatCheckBox
	Friend WithEvents FlatCheckBox2 As vbWindowsUI.FlatCheckBox
	Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
	Friend WithEvents Label38 As System.Windows.Forms.Label
	Friend WithEvents Label39 As System.Windows.Forms.Label
	Friend WithEvents FlatCheckBox4 As vbWindowsUI.FlatCheckBox
	Friend WithEvents Label40 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda22 As TxtMoneda.TxtMoneda
	Friend WithEvents Label41 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda23 As TxtMoneda.TxtMoneda
	Friend WithEvents TxtMoneda24 As TxtMoneda.TxtMoneda
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtMoneda21 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda

	''' <summary>
	''' Per-instance working state: none of these fields is Shared, so two open copies of this form
	''' never see each other's values.
	''' </summary>
	Private Coeficiente As String
	Private decimales As Integer

	Private candecimales As Integer
	''' <summary>
	''' Field initializers like this one run after MyBase.New and before InitializeComponent, so
	''' each form gets its own helper instance before any control exists.
	''' </summary>
	Private sentFuncion As New Funcion.Funcion

    Private codDepartamento As String

    Private sentRetencion As New SentRetencionTotal.RetencionTotal()
    ''' <summary>
    ''' Only a few fields get explicit starting values. The rest take language defaults: zero for
    ''' numbers, False for Boolean, Nothing for strings and object references such as the
    ''' SqlDataReader fields.
    ''' </summary>
    Private estado As Integer = 0
    Private RetencionCompra As Decimal
	Private Linea As Integer
	Private MONEDACOMPRASTR, NUMCOMPRA As String
	Private CODCOMPRA As Long
	Private cant As Integer
    Private MONTO As String
    Private BASEAFECTA, TOTALIVA, TOTALRETEN As String
    Private MonedaCompra, Cot1Compra, Cot2Compra As Integer
	Private dtCompras As New DataTable
    Private dtCompras1 As New DataTable
    Private dtRetencion As New DataTable
    Private dtPagoRetenNc As New DataTable

    Private dsCompras As New DataSet
    Private dsPagoRetenNc As New DataSet
    ''' <summary>
    ''' Copied from Principal.EmpCodigo once, at construction. Because Long is a value type, a later
    ''' change to that value does not reach a form that is already open.
    ''' </summary>
    Private cod_Empresa As Long = Principal.EmpCodigo

    Private Compra, CompraTexto, numComprobante As String
	Private TotalCompra As Decimal
	Private COHEFICIENTE As Decimal
	Private Tipo As String
	Private Fecha As String
	Private Nombre As String
	Private Apellido, Cliente As String
	Private FechaCompra As Date
	Private Proveedor As Long

	Private candecimalMonedaPrincipal As Integer
	Private codMonedaPrincipal As Long


    Private Importe, PORCENTAJE As Decimal
    Private Concepto, Responsable, RUCCI As String
    Private ValorIVA As String
    Private Base As String
    Private fechareten As Date
    Private CodProveedor As Long
    Private TipoRetencion As Long
    Private CodRetencion As Long
	Private CodNotaCredito As Long


	Private tipoRetencion1 As Long
	Private codRetencion1 As Long
	Private valorRenta As String

	Private porcentajeRenta As Decimal
	Private importe1 As Decimal
    ''' <summary>
    ''' Dim at class level makes these readers Private fields, the same as the Private declarations
    ''' around them.
    ''' </summary>
    Dim drc As SqlDataReader
    Dim drr As SqlDataReader
    Dim TipoComprobante, PorcentajeIVA As Integer
    Private cantidaddecimal As Integer
    Private ann As New Funcion.Sistema
	''' <summary>
	''' Starts True, unlike the other Boolean field condicion, which starts False.
	''' </summary>
	Private CargarDatos As Boolean = True

	Private ds As New DataSet
	Private DsMover As New DataSet
	Private color1, color2 As String
	Private TOTALSINIVA, COMPRAIVA As Decimal
	Private cantdecimal As Integer

	''' <summary>
	''' Set to zero explicitly, which matches the Decimal default, so removing the initializer would
	''' not change the starting value.
	''' </summary>
	Private calculo As Decimal = 0
	Private conta As Decimal = 0
	Private maximo As Long
	Private TOTALRENTA As String
	''' <summary>
	''' Both condition flags start at 0 for every new form instance.
	''' </summary>
	Private condicion_guardar_renta As Integer = 0
	Private condicion_guardar_iva As Integer = 0
	Private proveedorcod As Long
	Private total_renta As Decimal
	Private porcenrenta As Decimal
	Private resulrenta As Decimal
	Private total_iva, total_base As Decimal
	Private ivaporcentaje As Decimal
	Private retencion As Decimal
    Private total_venta As Decimal
    Private TOTAL_SIN_IVA As Decimal
    Private TOTAL_SIN_IVA1 As Decimal
    Private condicion As Boolean = False
    Private cont As Integer = 0

	Private myReader As SqlDataReader
    Private codreten As Long
	Private codcompra_pago As Long
	Private ceros As String
	Private EXENTA As Decimal

#Region " Windows Form Designer generated code "

	''' <summary>
	''' MyBase.New sets up the base Form, then field initializers run, then InitializeComponent
	''' creates the WithEvents controls. Code that touches a control must come after that call.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' disposing is True on an explicit Dispose call and False on the finalizer path. Managed
		' components are only released in the first case, because during finalization they may
		' already have been collected.
		If disposing Then
			' components stays Nothing when the designer created no container, so this check
			' avoids a NullReferenceException on disposal.
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		' Runs on both paths so the base Form always releases its window handle and its own
		' resources.
		MyBase.Dispose(disposing)
	End Sub
	''' <summary>
	''' These ColorPicker controls are declared apart from the main control list but are created by
	''' InitializeComponent and are event-bound in the same way.
	''' </summary>
	Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
	Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
	' Obligatorio para el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer

#End Region

End Class
