' Declares the Polizas form's class-level state and its controls, with no methods here. The state
' covers two untyped data holders, DataSet and DataTable fields, currency and decimal-count
' settings, a loading flag and two color strings. The controls are color pickers, date pickers,
' currency and text boxes, a quota grid, labels and navigation buttons. Other parts of the partial
' class share these fields.
Imports Funcion.Funcion
Imports BD.BD
Imports Fecha.Fecha
Imports SentPolizas.SentPolizas
Imports TxtMoneda

Partial Public Class Polizas
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Both names take the single As Object clause, so every member access on them is late-bound
    ''' and checked only at run time; each is Nothing until assigned.
    ''' </summary>
    Dim myDataSet, myDataSet2 As Object
    ''' <summary>
    ''' Dim at class level and Private both make a field private to the form. VB names ignore case,
    ''' so this field's name matches its type's name, and the type is written with its namespace.
    ''' </summary>
    Private sentpolizas As SentPolizas.SentPolizas

    ''' <summary>
    ''' Class-level fields start at their type's default, so this holds 0 and fechaPV holds Nothing
    ''' until set.
    ''' </summary>
    Dim VencimientoFactura As Integer
    Dim fechaPV As String

    Dim cuentacuota As Long
    Dim detcobranza As DataTable


    Dim dtCodigo As DataTable

    Dim dt As DataSet
    Dim codigomoneda As Long
    ''' <summary>
    ''' The one As Integer clause applies to all four names, so each is an Integer starting at 0.
    ''' </summary>
    Dim decimales, candecimales, Linea_2, EstadoDetalle2 As Integer

    ''' <summary>
    ''' Starts as False, the Boolean default, until code sets it.
    ''' </summary>
    Dim CargarDatos As Boolean

    ''' <summary>
    ''' Both names are DataSet through the shared As clause.
    ''' </summary>
    Dim dsRecorrer, dsMoverVentas As DataSet
    Dim dtDescripcion As DataTable

    ''' <summary>
    ''' The colors are kept as String rather than as Color values, and both start as Nothing.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda16 As TxtMoneda.TxtMoneda
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TxtMoneda14 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents DgCuotas As System.Windows.Forms.DataGrid
    Friend WithEvents textfocus2 As System.Windows.Forms.TextBox
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents Linea3 As System.Windows.Forms.Label
    Friend WithEvents Linea5 As System.Windows.Forms.Label
    Friend WithEvents Linea2 As System.Windows.Forms.Label
    Friend WithEvents Linea4 As System.Windows.Forms.Label
    Friend WithEvents Linea6 As System.Windows.Forms.Label
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These buttons are declared WithEvents, so methods in the class can attach to their events
    ''' with Handles clauses.
    ''' </summary>
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
#End Region

End Class
