' Holds the state and controls of a Windows Forms window. Each form instance creates its own
' helper objects, two in-memory tables named "Planilla" and "Debitos", two SQL data readers,
' running decimal totals that start at zero, and the text and numeric fields the window works
' with. The constructor builds the controls through InitializeComponent. Dispose releases the
' components container and then passes control to the base form.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.ComponentModel
Partial Public Class PlanillaMenu
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' These helper instances are created by field initializers, which run after MyBase.New and
    ''' before InitializeComponent, so they already exist when the controls are built.
    ''' </summary>
    Dim SentPlanilla As New SentPlanilla1.SentPlanilla1
    Dim SentInformes As New SentInformes.Informes
    Dim Funcion As New Funcion.Funcion
    Dim actualizaDetalle As Boolean
    ''' <summary>
    ''' The strings passed here become each DataTable's TableName.
    ''' </summary>
    Dim detPlanilla As New DataTable("Planilla")
    Dim detDebitos As New DataTable("Debitos")
    Dim Color1 As String
    Dim Color2 As String
    Dim Linea As Integer
    Dim EstadoDetalle As Integer
    ''' <summary>
    ''' CargarDatos is the only Boolean given an explicit start value, while actualizaDetalle starts
    ''' at its default of False.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim Candecimales As Integer
    Dim decimales As Integer
    ''' <summary>
    ''' A SqlDataReader keeps its connection busy until it is closed, so keeping the readers as
    ''' fields lets them outlive the method that opens them.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim drChe As SqlDataReader
    ''' <summary>
    ''' Decimal keeps base-ten sums exact, while Double can show rounding drift.
    ''' </summary>
    Dim TotalIva As Decimal = 0
    Dim TotalCompra As Decimal = 0
    Dim CuotaMinimaSinPagar As Integer
    Dim CodMonedaCompra As Long
    Dim ImporteMinRetenAux As Decimal
    Dim final As String
    Dim fin As String
    Dim Numcuenta As String
    Dim Banco As String
    Dim Beneficiario As String
    Dim Fecha As String
    Dim Fechavencimiento As String
    Dim DesProveedor As String
    Dim codtipocheque As Long
    Dim codbanco As Long
    Dim CodProveedor As Long
    Dim CodTipoDebito As Long
    Dim NumBoleta As Long
    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these fields, so assigning a new object to the
    ''' field moves the handlers to it.
    ''' </summary>
    Friend WithEvents CachedItaug11 As Proveedores.CachedItaug1
    Friend WithEvents LinkLabel5 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel6 As System.Windows.Forms.LinkLabel
    Dim importe As Decimal

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent creates the controls, so code that reads a control field before it
    ''' returns finds Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The components container is disposed only when disposing is True, and the base Dispose call
    ''' runs on both paths.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' Textbox4 is declared as a Label, so only Label members are available on it.
    ''' </summary>
    Friend WithEvents Textbox4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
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
    Friend WithEvents cmdActualiza As System.Windows.Forms.Button
    Friend WithEvents cmdretencion As System.Windows.Forms.Button
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label


End Class
