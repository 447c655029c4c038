' Declares the state of a Windows Forms purchase-retention form. This state consists of several
' separate decimal-count integers, a Decimal withheld amount, two SQL data readers, two
' DataTables, and the designer-bound text, currency, grid and button controls that event handlers
' attach to through WithEvents.
Imports Funcion
Imports System.Data.SqlClient


Partial Public Class ComprobanteRetencionTesaka
    Inherits System.Windows.Forms.Form

    Dim Coeficiente As String
    ''' <summary>
    ''' decimales, candecimales, candecimalMonedaPrincipal, cantidaddecimal and cantdecimal are
    ''' independent fields, so assigning one never updates the others and each must be set where it
    ''' is read.
    ''' </summary>
    Dim decimales As Integer
    Dim candecimales As Integer
    'Variables del Form
    ''' <summary>
    ''' Decimal keeps money amounts exact in base ten, so sums of withheld amounts avoid binary
    ''' rounding such as 0.1 + 0.2 giving 0.30000000000000004.
    ''' </summary>
    Dim RetencionCompra As Decimal


    'Grilla de Compras
    Dim Linea, MonedaCompra, Cot1Compra, Cot2Compra As Integer

    'variables globales
    Dim candecimalMonedaPrincipal As Integer
    ''' <summary>
    ''' MonedaCompra is Integer while this is Long, so comparing them widens the Integer to Long
    ''' with no loss.
    ''' </summary>
    Dim codMonedaPrincipal As Long
    ''' <summary>
    ''' A SqlDataReader keeps its connection busy until closed, and a connection without multiple
    ''' active result sets allows only one open reader, so each reader must be closed before its
    ''' connection runs another command.
    ''' </summary>
    Dim drc, drr As SqlDataReader
    Dim cantidaddecimal As Integer
    'modificaciones de tesaka
    Dim color1 As String
    Dim color2 As String
    Dim cantdecimal As Integer
    Dim EstadoDetalle As Integer
    ''' <summary>
    ''' Unlike the readers, a DataTable holds its rows in memory after the connection closes, so
    ''' these can be re-read or bound repeatedly.
    ''' </summary>
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim ceros As String
    Dim NROTIMBRADO As String

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents makes any handler declared with a Handles clause attach when the field is
    ''' assigned and detach when it is reassigned or set to Nothing.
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
    ''' <summary>
    ''' Each command button raises Click through its WithEvents field, so replacing the instance at
    ''' run time moves the handlers to the new button.
    ''' </summary>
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
    ''' This is the older DataGrid control, not DataGridView, so its rows and columns are reached
    ''' through its bound data source and table styles.
    ''' </summary>
    Friend WithEvents dgCompras As System.Windows.Forms.DataGrid

End Class
