' Declares the state and controls of a Windows Forms form that works with planilla detail rows,
' debit rows, money totals and cheque data. Option Strict Off allows late binding and implicit
' narrowing conversions, so type mismatches in this class surface at run time rather than at
' compile time. Field initializers run first when the form is constructed. InitializeComponent
' then fills in the WithEvents control fields. Dispose releases the designer component container
' before handing off to the base form.
Option Strict Off
Option Explicit On
Imports Planilla = SentPlanilla.Planilla
Imports SentProc1.Planilla
Imports SentProc1
Imports Norbelia
Imports System.Drawing.Printing

Partial Public Class PlanillaMenu_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' These helper objects are created by their field initializers during construction, after
    ''' MyBase.New() returns and before InitializeComponent runs.
    ''' </summary>
    Dim SentPlanilla As New SentPlanilla1.SentPlanilla1
    Dim SentInformes As New SentInformes.Informes
    Private Funcion As New Funcion.Funcion
    ''' <summary>
    ''' Boolean and Integer fields declared without an initializer start as False and 0.
    ''' </summary>
    Dim actualizaDetalle As Boolean
    ''' <summary>
    ''' Both tables start with no columns or rows, and the names passed to the constructor become
    ''' their TableName values.
    ''' </summary>
    Dim detPlanilla As New DataTable("Planilla")
    Dim detDebitos As New DataTable("Debitos")
    Dim Color1 As String
    Dim Color2 As String

    Dim Linea As Integer
    Dim EstadoDetalle As Integer
    ''' <summary>
    ''' CargarDatos is the only flag here that starts as True.
    ''' </summary>
    Dim CargarDatos As Boolean = True

    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim Candecimales As Integer
    Dim decimales As Integer
    ''' <summary>
    ''' The readers are only declared and start as Nothing, so code must open one before reading
    ''' from it. An open SqlDataReader keeps its connection busy until it is closed.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim drChe As SqlClient.SqlDataReader

    ''' <summary>
    ''' The totals are Decimal, which keeps money sums free of binary floating-point rounding, and
    ''' both start at zero.
    ''' </summary>
    Dim TotalIva As Decimal = 0
    Dim TotalCompra As Decimal = 0
    Dim CuotaMinimaSinPagar As Integer
    Dim CodMonedaCompra As Long
    Dim ImporteMinRetenAux As Decimal

    'para cheques
    Dim final, fin, Numcuenta, Banco, Beneficiario, Fecha, Fechavencimiento, DesProveedor As String
    ''' <summary>
    ''' Likewise all four of these are Long.
    ''' </summary>
    Dim codtipocheque, codbanco, CodProveedor, CodTipoDebito As Long
    Dim NumBoleta As Long
    'objeto cache
    Friend WithEvents CachedItaug11 As CachedItaug1

    Dim importe As Decimal

#End Region

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' The order is MyBase.New(), then the field initializers, then InitializeComponent. Every
    ''' WithEvents control field is Nothing until that last call, so no code may touch a control
    ''' before it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' With disposing True the call comes from Dispose(), so managed resources such as the
    ''' component container are released. On the finalizer path only the base cleanup runs.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form's Dispose always runs last, whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents control field below stays Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Linea5 As System.Windows.Forms.Label
    Friend WithEvents Linea3 As System.Windows.Forms.Label
    Friend WithEvents Linea4 As System.Windows.Forms.Label
    Friend WithEvents Linea6 As System.Windows.Forms.Label
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents Linea2 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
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
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite its name, Textbox4 is declared as a Label, so it shows text but accepts no typing.
    ''' </summary>
    Friend WithEvents Textbox4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' dgDetalle is a classic DataGrid, not a DataGridView, so it is bound through DataSource and
    ''' DataMember.
    ''' </summary>
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents txtFocus As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdaceptar As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Buttons declared WithEvents react to clicks only through handlers that name them in a
    ''' Handles clause.
    ''' </summary>
    Friend WithEvents cmdActualiza As System.Windows.Forms.Button
    Friend WithEvents cmdretencion As System.Windows.Forms.Button
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label

#End Region

End Class
