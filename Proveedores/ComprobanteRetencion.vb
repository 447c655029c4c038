' Declares the state of a Windows Forms form: private fields that keep their values for as long as
' the form instance exists, plus WithEvents references to navigation and edit buttons, text boxes,
' currency boxes, labels, two color pickers, a popup and a data grid.
Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports BD.ConexionOleDB
Imports WinPopup.WinPopup
Imports TxtMoneda.TxtMoneda
Imports cmdBorrar.cmdBorrar
Imports cmdGrabar.cmdGrabar
Imports cmdNuevo.cmdNuevo
Imports SentRaltetix.SentPagaEnNc
Imports SentRaltetix
Imports Fecha.Fecha

Partial Public Class ComprobanteRetencion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Coeficiente is a String rather than a number, so any arithmetic on it needs a conversion,
    ''' and that conversion can fail on text that does not parse.
    ''' </summary>
    Dim Coeficiente As String
    Dim decimales As Int32
    Dim candecimales As Int32

    ''' <summary>
    ''' Decimal keeps base-10 amounts exact, so sums and products avoid the rounding drift that
    ''' Double would add.
    ''' </summary>
    Dim RetencionCompra As Decimal
    Dim Linea As Integer
    Dim MonedaCompra As Integer
    ''' <summary>
    ''' Cot1Compra and Cot2Compra are Integer, so any fractional value assigned to them is rounded
    ''' to a whole number under VB's implicit conversion.
    ''' </summary>
    Dim Cot1Compra As Integer
    Dim Cot2Compra As Integer
    Dim candecimalMonedaPrincipal As Int32
    ''' <summary>
    ''' codMonedaPrincipal is Int64 while the other counters are Int32, so copying it into an Int32
    ''' field can overflow above 2,147,483,647.
    ''' </summary>
    Dim codMonedaPrincipal As Int64
    ''' <summary>
    ''' Each open SqlDataReader keeps its connection busy until it is closed, so drc and drr can
    ''' only be open together on separate connections or with multiple active result sets enabled.
    ''' </summary>
    Dim drc, drr As SqlClient.SqlDataReader
    Dim cantidaddecimal As Int32
    Dim color1 As String
    Dim color2 As String
    Dim cantdecimal As Int32
    Dim EstadoDetalle As Integer
    ''' <summary>
    ''' These DataTables are fields, so their rows stay in memory between events until they are
    ''' replaced.
    ''' </summary>
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim ceros As String
    Dim NROTIMBRADO As String

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new object to a
    ''' field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda16 As TxtMoneda.TxtMoneda
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents cmdReporte As System.Windows.Forms.Button
    Friend WithEvents cmdbuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents CmdBorrar1 As cmdBorrar.cmdBorrar
    Friend WithEvents CmdNuevo1 As cmdNuevo.cmdNuevo
    ''' <summary>
    ''' dgCompras uses the older DataGrid control, not DataGridView, so its binding and styling
    ''' follow DataGrid's API.
    ''' </summary>
    Friend WithEvents dgCompras As System.Windows.Forms.DataGrid

End Class
