Partial Class OrdenCompraProveedores
    Inherits System.Windows.Forms.Form

    Private sentFuncion As New Funcion.Funcion()
    Private SentOrdenCompraProveedor As New SentOrdenCompraProveedor.OrdenCompraProveedor()
    Private CargarDatos As Boolean = True
    Private ds As New System.Data.DataSet()
    Private DsMover As New System.Data.DataSet()
    Private dsConsultaFP As New System.Data.DataSet()
    Private myDataSet As New System.Data.DataSet()
    Private detOrdenCompra As New System.Data.DataTable()
    Private dtOrdenCompraDetalle As New System.Data.DataTable()
    Private Linea As Integer
    Private Color1 As String
    Private Color2 As String
    Private Estado As Integer
    Private Cantdecimales As Integer
    Private TOTAL As Decimal
    Private descripcion As String
    Private precio As Decimal
    Private cantidad As Decimal
    Private observacion As String
    Private monto_total As Decimal
    Private Porcentaje As Decimal
    Private CodIva As String
    Private DesIva As String
    Private iva As Decimal
    Private total_general As Decimal
    Private iva_total As Decimal
    Private drDetalle As System.Data.SqlClient.SqlDataReader
    Private maximo As Long
    Private rango2 As String
    Private sentdetpc As New SentRangoComprobanteDetalle.SentRangoComprobanteDetalle()
    Private dr As System.Data.SqlClient.SqlDataReader
    Private candecimales As Integer
    Private PorString As Decimal
    Private condicion_moneda As Boolean = False

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents linea11 As System.Windows.Forms.Label
    Friend WithEvents Linea12 As System.Windows.Forms.Label
    Friend WithEvents linea13 As System.Windows.Forms.Label
    Friend WithEvents linea14 As System.Windows.Forms.Label
    Friend WithEvents linea15 As System.Windows.Forms.Label
    Friend WithEvents linea16 As System.Windows.Forms.Label
    Friend WithEvents CmdNuevo1 As cmdNuevo.cmdNuevo
    Friend WithEvents CmdGrabar1 As cmdGrabar.cmdGrabar
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents CmdBorrar1 As cmdBorrar.cmdBorrar
End Class
