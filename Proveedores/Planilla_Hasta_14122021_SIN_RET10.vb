' Declares the state of a Windows Forms window: data tables, amounts, counters, text values,
' helper objects and designer controls. The constructor builds the controls and Dispose releases
' the component container; no other logic appears here.
Imports Funcion.Funcion
Imports System


Partial Public Class Planilla_Hasta_14122021_SIN_RET10
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public, so code outside the form can read or replace this table directly.
    ''' </summary>
    Public DT As DataTable
    Dim detPlanilla, detCompraOrden As DataTable
    Public OtrasFormasPago As Integer = 0
    Dim navega, CODPROVEEDOR, NUMEROCUOTA As Integer
    ''' <summary>
    ''' Each name takes the type of the next As clause, so everything here is a String.
    ''' </summary>
    Dim PROVEEDOR, FACTURA, MONEDA, VCTO, FECHACOMPRA As String, NUMPROVEEDOR, NRORET As String
    Dim NROEMISION As String, numerotimbrado As String
    ''' <summary>
    ''' Types are grouped by the As clause that follows: CODCOMPRA and PORCENRETEN are Long,
    ''' IMPORTES through NROORDEN are Decimal, and hayret is Integer.
    ''' </summary>
    Dim CODCOMPRA, PORCENRETEN As Long, IMPORTES, SALDO, IMPORTERETENCION, IMPORTEPAGO, IMPORTECOMPRA, IMPORTEIVA, NROORDEN As Decimal, hayret As Integer
    Dim TotalIvaCompra, totalExentaCompra As Decimal
    Friend exenta, totalGravadaCompra As Decimal
    Friend NroTimbrado As Long
    ''' <summary>
    ''' Assigning Nothing to a Decimal gives its default value, so this field and the two below
    ''' start at 0.
    ''' </summary>
    Dim IvaRetencion As Decimal = Nothing
    Dim ImporteFacturas As Decimal = Nothing
    Dim BaseNeta As Decimal = Nothing
    Dim detFormaPago, dtNotaCredito, dtTarjeta, dtCheque, dtRetencion As DataTable
    ''' <summary>
    ''' The integer literal 0 is converted implicitly to the string "0".
    ''' </summary>
    Dim cotizaciongeneracion As String = 0
    Public cotiplanilla As Decimal
    ''' <summary>
    ''' Field initializers run after MyBase.New and before InitializeComponent, so these helper
    ''' objects exist before any control is created.
    ''' </summary>
    Dim SentPlanilla As New SentPlanilla.SentPlanilla
    Dim planilla As New SentPlanilla1.SentPlanilla1
    Dim Funcion As New Funcion.Funcion

    Dim actualizaDetalle As Boolean
    Dim Color1, Color2 As String
    Dim Linea, lineamensaje, EstadoDetalle As Integer
    Dim CargarDatos As Boolean = True
    Dim dtCodigo, dtDescripcion As DataTable
    Dim Candecimales, decimales As Integer
    Dim dr As SqlClient.SqlDataReader
    Dim TotalIva As Decimal = Nothing
    Dim TotalCompra As Decimal = Nothing

    Dim CuotaMinimaSinPagar As Integer

    Dim CodMonedaCompra As Long

    ''' <summary>
    ''' Declaring controls WithEvents means any handler that names them in a Handles clause is
    ''' attached when a control is assigned to the field.
    ''' </summary>
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Dim ImporteMinRetenAux As Decimal
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Creates the base form, runs the field initializers, then builds and places the controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose; a finalizer call skips this and
        ' goes straight to the base class.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents dgotros As System.Windows.Forms.DataGrid
    Friend WithEvents Volcar3 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar3 As System.Windows.Forms.PictureBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid

#End Region


End Class
