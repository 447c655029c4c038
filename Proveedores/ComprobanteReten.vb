' Holds the state of a Windows Forms form: class-level fields for amounts, codes, dates and data
' objects, followed by designer-declared control references. Each field lives as long as the form
' instance and is shared by the methods of the class rather than passed between calls. A field
' that is never assigned keeps its type default: Nothing for strings, tables, readers and
' controls, zero for numbers, False for Boolean and DateTime.MinValue for Date. Code that reads a
' DataTable, DataSet or reader field must therefore run after the code that fills it, or it finds
' Nothing.
Imports System.Data.SqlClient
Imports System.Data
Imports BD.Datos
Partial Public Class ComprobanteReten
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Coeficiente is a String while COHEFICIENTE further down is a Decimal; the spellings differ,
    ''' so they are two separate fields and a value stored in one is not visible through the other.
    ''' </summary>
    Dim Coeficiente As String
    Dim decimales As Integer
    ''' <summary>
    ''' decimales, candecimales, cantidaddecimal, cantdecimal and candecimalMonedaPrincipal are five
    ''' separate Integer fields; Visual Basic ignores case but not spelling, so assigning one leaves
    ''' the others at zero.
    ''' </summary>
    Dim candecimales As Integer
    Dim sentFuncion As Funcion.Funcion
    Dim codDepartamento As String
    Dim sentRetencion As SentRetencion.Retencion
    ''' <summary>
    ''' estado starts at zero until some code assigns it.
    ''' </summary>
    Dim estado As Integer
    Dim RetencionCompra As Decimal
    Dim Linea As Integer
    ''' <summary>
    ''' MONEDACOMPRASTR (String) and MonedaCompra (Integer) are distinct fields and are not kept in
    ''' step automatically.
    ''' </summary>
    Dim MONEDACOMPRASTR As String
    Dim NUMCOMPRA As String
    Dim CODCOMPRA As Long
    Dim cant As Integer
    ''' <summary>
    ''' MONTO, BASEAFECTA, TOTALIVA and TOTALRETEN are Strings, like TOTALRENTA, ValorIVA, Base and
    ''' valorRenta below, so arithmetic on them needs a conversion such as CDec, which parses using
    ''' the current culture; the decimal separator in the stored text has to match that culture.
    ''' </summary>
    Dim MONTO As String
    Dim BASEAFECTA As String
    Dim TOTALIVA As String
    Dim TOTALRETEN As String
    Dim MonedaCompra As Integer
    ''' <summary>
    ''' Cot1Compra and Cot2Compra hold whole numbers only; an implicit conversion from Decimal
    ''' rounds to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Dim Cot1Compra As Integer
    Dim Cot2Compra As Integer
    ''' <summary>
    ''' dtCompras and dtCompras1 are separate tables and both are Nothing until assigned.
    ''' </summary>
    Dim dtCompras As DataTable
    Dim dtCompras1 As DataTable
    Dim dtRetencion As DataTable
    Dim dtPagoRetenNc As DataTable
    Dim dsCompras As DataSet
    Dim dsPagoRetenNc As DataSet
    Dim cod_Empresa As Long
    Dim Compra As String
    Dim CompraTexto As String
    Dim numComprobante As String
    Dim TotalCompra As Decimal
    Dim COHEFICIENTE As Decimal 'variable para desglosar el iva
    Dim Tipo As String
    Dim Fecha As String
    Dim Nombre As String
    Dim Apellido As String
    Dim Cliente As String
    ''' <summary>
    ''' Until assigned, FechaCompra and fechareten hold DateTime.MinValue, not the current date.
    ''' </summary>
    Dim FechaCompra As Date
    Dim Proveedor As Long
    Dim candecimalMonedaPrincipal As Integer
    Dim codMonedaPrincipal As Long
    Dim Importe As Decimal
    Dim PORCENTAJE As Decimal
    Dim Concepto As String
    Dim Responsable As String
    Dim RUCCI As String
    Dim ValorIVA As String
    Dim Base As String
    Dim fechareten As Date
    Dim CodProveedor As Long
    Dim TipoRetencion As Long
    Dim CodRetencion As Long
    Dim CodNotaCredito As Long
    Dim tipoRetencion1 As Long
    Dim codRetencion1 As Long
    Dim valorRenta As String
    Dim porcentajeRenta As Decimal
    Dim importe1 As Decimal
    ''' <summary>
    ''' drc, drr and myReader keep SqlDataReader objects at form level; while a reader is open its
    ''' SqlConnection is busy, so without Multiple Active Result Sets another command on that
    ''' connection fails until the reader is closed.
    ''' </summary>
    Dim drc As SqlDataReader
    Dim drr As SqlDataReader
    Dim TipoComprobante As Integer
    ''' <summary>
    ''' PorcentajeIVA is an Integer while PORCENTAJE is a Decimal; 10 fits both, but 10.5 stored in
    ''' PorcentajeIVA rounds to even and becomes 10.
    ''' </summary>
    Dim PorcentajeIVA As Integer
    Dim cantidaddecimal As Integer
    Dim ann As Funcion.Sistema
    ''' <summary>
    ''' CargarDatos is False until set.
    ''' </summary>
    Dim CargarDatos As Boolean
    Dim ds As DataSet
    ''' <summary>
    ''' ds and DsMover are independent DataSet references; filling one does not populate the other.
    ''' </summary>
    Dim DsMover As DataSet
    Dim color1 As String
    Dim color2 As String

    'desgravar

    Dim TOTALSINIVA As Decimal
    Dim COMPRAIVA As Decimal
    Dim cantdecimal As Integer
    Dim calculo As Decimal
    Dim conta As Decimal
    Dim maximo As Long
    Dim TOTALRENTA As String
    ''' <summary>
    ''' condicion_guardar_renta and condicion_guardar_iva are Integers that start at zero, not
    ''' Booleans.
    ''' </summary>
    Dim condicion_guardar_renta As Integer
    Dim condicion_guardar_iva As Integer

    ''' <summary>
    ''' proveedorcod, Proveedor and CodProveedor are three separate Long fields.
    ''' </summary>
    Dim proveedorcod As Long
    'renta/iva
    Dim total_renta As Decimal
    Dim porcenrenta As Decimal
    Dim resulrenta As Decimal
    Dim total_iva As Decimal
    Dim total_base As Decimal
    Dim ivaporcentaje As Decimal
    Dim retencion As Decimal
    Dim total_venta As Decimal

    ''' <summary>
    ''' TOTAL_SIN_IVA differs from TOTALSINIVA by its underscores, so the two Decimals are
    ''' independent.
    ''' </summary>
    Dim TOTAL_SIN_IVA As Decimal
    Dim TOTAL_SIN_IVA1 As Decimal
    Dim condicion As Boolean
    ''' <summary>
    ''' cont and cant are Integers and conta is a Decimal; the near-identical names refer to three
    ''' distinct fields.
    ''' </summary>
    Dim cont As Integer
    Dim myReader As SqlClient.SqlDataReader
    ''' <summary>
    ''' codreten is separate from CodRetencion and codRetencion1.
    ''' </summary>
    Dim codreten As Long

    ''' <summary>
    ''' codcompra_pago is a Long distinct from CODCOMPRA.
    ''' </summary>
    Dim codcompra_pago As Long
#Region " Código generado por el Diseñador de Windows Forms "

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls Friend WithEvents lets methods handle their events through Handles
    ''' clauses; assigning a new object to such a field unhooks those handlers from the old instance
    ''' and hooks them to the new one.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda16 As TxtMoneda.TxtMoneda
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda17 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda18 As TxtMoneda.TxtMoneda
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    ''' <summary>
    ''' These buttons are plain Button controls; what each does depends on the handlers attached to
    ''' their Click events.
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
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents CmdBorrar1 As cmdBorrar.cmdBorrar
    Friend WithEvents CmdNuevo1 As cmdNuevo.cmdNuevo
    ''' <summary>
    ''' dgCompras is a classic DataGrid, which shows whatever DataTable or DataSet is set as its
    ''' DataSource.
    ''' </summary>
    Friend WithEvents dgCompras As System.Windows.Forms.DataGrid
    Friend WithEvents TxtMoneda14 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
    ''' <summary>
    ''' FlatCheckBox1 to FlatCheckBox4 and FlatCheckBox22 are all declared as standard CheckBox
    ''' controls, so they expose the usual Checked property and CheckedChanged event.
    ''' </summary>
    Friend WithEvents FlatCheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents FlatCheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents FlatCheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents FlatCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents FlatCheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    ''' <summary>
    ''' TxtMoneda19 to TxtMoneda22 are declared last but are WithEvents fields like the earlier ones
    ''' and are Nothing until the designer code creates them.
    ''' </summary>
    Friend WithEvents TxtMoneda22 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda21 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda20 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda19 As TxtMoneda.TxtMoneda
#End Region

End Class
