' Declares the shared state and the designer-managed controls of a Windows Forms screen, and sets
' up a required build order. The constructor runs InitializeComponent before MakeTableCompras, so
' designer controls such as dgCompras already exist when the purchases table is prepared.
' Module-level fields hold the data helpers, a SqlConnection, several DataSets and the dtcompras
' table, which every method of the form shares for the form's lifetime. Dispose releases the
' component container only on an explicit dispose, then always hands off to the base Form.
Imports System.Data.SqlClient


Partial Public Class OrdenPagoCOPIA
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Helper objects are created with the form itself, so every instance gets its own copies and
    ''' they are ready before the constructor body runs.
    ''' </summary>
    Dim sentOrdenPago As New sentOrdenPagoCOPIA.ordenpagoCOPIA
    Dim sentDebitosProveedores As New SentFacturaAPagar.FacturaAPagar

    ''' <summary>
    ''' Starts at zero on each new form; any method reading it before another sets it sees that
    ''' initial value.
    ''' </summary>
    Dim estado As Integer = 0
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Created with no connection string, so it must be configured before it is opened.
    ''' </summary>
    Dim cnn As New SqlConnection
    Dim ann As New Funcion.Sistema

    ''' <summary>
    ''' Starts True on every new instance.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim dsRecorrer As New DataSet
    Dim dsMoverVentas As New DataSet
    Dim codplancuenta As String 'cod de plan de cuenta caja que se suma en el asiento
    Dim color1 As String
    Dim color2 As String
    Dim codigo_contable As String
    Dim temp_Cuenta As String

    Dim decimales As Integer
    Dim candecimales As Integer

    Dim MODALIDAD As Integer
    Dim detordenpago As DataTable

    Dim EstadoDetalle As Integer
    Dim codmoneda As Long


    ''' <summary>
    ''' Field initializers run after MyBase.New and before the rest of the constructor, so this
    ''' table already exists when MakeTableCompras is called.
    ''' </summary>
    Dim dtcompras As New DataTable
    Dim linea As Integer
    ''' <summary>
    ''' Typed Long, so any amount stored here keeps no fractional part, unlike the Decimal fields
    ''' importeIngre and importeDife next to it.
    ''' </summary>
    Dim NCIMPORTE As Long
    Dim importeIngre As Decimal
    Dim importeDife As Decimal

    ''' <summary>
    ''' Declared outside the designer region but, being WithEvents, its event handlers attach the
    ''' same way as those of the designer controls below.
    ''' </summary>
    Friend WithEvents RadioButtonTrans As System.Windows.Forms.RadioButton
    Dim saldo As Decimal
#Region " Windows Form Designer generated code "

    Public Sub New()
        ' The base Form must be constructed before InitializeComponent adds controls to it.
        MyBase.New()

        'Llamada necesaria para el diseñador.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a 'InitializeComponent()
        MakeTableCompras()


    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call (disposing True), not
        ' when the finalizer path calls with False.
        If disposing Then
            ' The container can be Nothing when the designer created no components that need one,
            ' so it is checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs in both paths, so the base Form always frees its own handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdReporte As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rbCotizacion1Venta As System.Windows.Forms.RadioButton
    Friend WithEvents rbCotizacion1Compra As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents rbCotizacion2Venta As System.Windows.Forms.RadioButton
    Friend WithEvents rbCotizacion2Compra As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents Borrar1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A DataGrid rather than a DataGridView, so its columns and styles follow the older grid's
    ''' table-style model.
    ''' </summary>
    Friend WithEvents dgCompras As System.Windows.Forms.DataGrid
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Volcar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonChe As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonEfe As System.Windows.Forms.RadioButton

#End Region

End Class
