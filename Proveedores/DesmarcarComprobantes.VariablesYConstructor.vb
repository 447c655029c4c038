' Form fields and constructor. The constructor runs the designer setup, then uses its single
' Boolean to choose the window caption and to set pantalla102. Dispose frees the designer
' components before disposing the base form.
Imports System.Data.Sql
Imports System.Data.SqlClient
Partial Public Class DesmarcarComprobantes
    Inherits System.Windows.Forms.Form
    Public Otros As Boolean = False
#Region "Vara"
    Private sentFuncion As New Funcion.Funcion
    Private sentDesmarcarcomprobante As New SentDesmarcarComprobantes.DesmarcarComprobantes
    Private ann As New Funcion.Sistema
    Private cadenas As New Funcion.Cadenas
    Private CargarDatos As Boolean = True
    Private ds As New DataSet
    Private DsMover As New DataSet
    Private ser As New BD.ABD
    Private nroRet As String = ""
    ''' <summary>
    ''' Computed when the instance is created, after the base form constructor runs, from a lookup
    ''' that combines Principal's branch code, the code of the "RET" voucher type, the machine IP
    ''' and the company code.
    ''' </summary>
    Private nroEmision As String = sentFuncion.Descripcion_Tabla("ULTIMO + 1", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & _
   " AND CODCOMPROBANTE = " & sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", _
   "NUMTIPOCOMPRO", "RET", Principal.EmpCodigo) & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
    Private cuenta As Long = 0
#End Region
    Public dtg As DataTable = New DataTable

    Private myDataSet As Object = New DataSet("myDataSet")
    Private autorizado As Boolean = True

    Private Linea As Decimal = -1D

    Public Sub New(ByVal desmarcarcomprobnantes As Boolean)

        MyBase.New()

        'Llamada necesaria para el diseñador.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        If desmarcarcomprobnantes Then
            Me.Text = "Facturas Vencidas y a Vencer Otros"
        Else
            Me.Text = "Facturas Vencidas y a Vencer"
        End If

        ' The same Boolean that picked the "Otros" caption also sets pantalla102, so the caption
        ' and the flag always agree.
        If desmarcarcomprobnantes Then
            pantalla102 = True
        Else
            pantalla102 = False
        End If

    End Sub

    'UPGRADE_WARNING: El evento Form.Dispose se activa cuando se libera una instancia del formulario
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are freed only on an explicit Dispose call; a finalizer call goes straight to
        ' the base class.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'REQUERIDO POR EL DISEÑADOR DE WINDOWS FORMS

End Class
