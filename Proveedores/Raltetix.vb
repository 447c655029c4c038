' Declares a Windows Forms form that holds working state for a screen built around three
' DataGrids, several panels and many currency and text inputs. The state includes helper objects
' typed from the Funcion and SentRaltetix namespaces, six DataSets, four DataTables and a set of
' integer line and state counters. The controls are declared WithEvents, so event handlers
' elsewhere in the class can attach to them through Handles clauses. Nothing here assigns a value,
' so every field starts at its type's default.
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two fields share the type Funcion.Funcion, so separate instances or one shared reference may
    ''' be stored in them. Code that swaps one for the other must respect whichever instance each
    ''' caller expects.
    ''' </summary>
    Private sentFuncion As Funcion.Funcion
    Private Funcion As Funcion.Funcion
    Private sentFuncion2 As Funcion.Cadenas
    Private ann As Funcion.Sistema
    ''' <summary>
    ''' The field's type is qualified as SentRaltetix.Raltetix, which keeps it distinct from this
    ''' form class even though both are named Raltetix.
    ''' </summary>
    Private SentRaltetix As SentRaltetix.Raltetix
    ''' <summary>
    ''' Starts as False until code sets it, so any check on it sees False before the first
    ''' assignment.
    ''' </summary>
    Private CargarDatos As Boolean
    ''' <summary>
    ''' All six DataSets start as Nothing, so a member access before assignment throws a
    ''' NullReferenceException.
    ''' </summary>
    Private ds As System.Data.DataSet
    Private DsMover As System.Data.DataSet
    Private DsR As System.Data.DataSet
    Private DsReten As System.Data.DataSet
    Private DsCheque As System.Data.DataSet
    Private dsConsultaFP As System.Data.DataSet
    ''' <summary>
    ''' Declared As Object, so any value can be stored here. Member calls through it are late-bound
    ''' and resolved only at run time, which needs Option Strict Off, and a wrong member name fails
    ''' only when that line runs.
    ''' </summary>
    Private myDataSet As Object
    Private myDataSet2 As Object
    ''' <summary>
    ''' These DataTables also start as Nothing. Binding a DataGrid to one before it is created
    ''' leaves the grid without rows.
    ''' </summary>
    Private detFormaPago As System.Data.DataTable
    Private detCheque As System.Data.DataTable
    Private detFactura As System.Data.DataTable
    Private detRetencion As System.Data.DataTable
    ''' <summary>
    ''' Integer fields start at 0, so a counter used as a row index points at the first row until it
    ''' is changed.
    ''' </summary>
    Private Linea As Integer
    ''' <summary>
    ''' Held as a String, so any numeric use converts it at run time. It starts as Nothing, not as
    ''' an empty string.
    ''' </summary>
    Private totfilasforma As String
    Private cantdecimalRecibo As Integer
    Private candecimalMonedaPrincipal As Integer
    ''' <summary>
    ''' Declared as Long, unlike the Integer fields beside it, so it can hold values beyond the
    ''' Integer range.
    ''' </summary>
    Private codMonedaPrincipal As Long
    Private SimboloMonedaRecibo As String
    Private control As String
    ''' <summary>
    ''' Both values are Strings, not System.Drawing.Color, so they must be converted before they can
    ''' be applied to a control.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Each Estado field pairs with a Linea field below it (FP, Che, Factura), and all of them
    ''' start at 0.
    ''' </summary>
    Private EstadoFP As Integer
    Private LineaFP As Integer
    Private EstadoChe As Integer
    Private LineaChe As Integer
    Private LineaFactu As Integer
    Private EstadoFactura As Integer

#Region " Código generado por el Diseñador de Windows Forms "

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared with TopLeftColor further down, so the form holds two ColorPicker controls from the
    ''' LaMarvin library.
    ''' </summary>
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents PanelDebitos As System.Windows.Forms.Panel
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' TxtMoneda controls come from their own library. The numbered names do not follow on-screen
    ''' order, so each one has to be matched to its layout position in the designer code.
    ''' </summary>
    Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents label30 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda14 As TxtMoneda.TxtMoneda
    ''' <summary>
    ''' DataGrid is the older Windows Forms grid. It shows rows through DataSource and DataMember,
    ''' so it can bind directly to the DataSets and DataTables above.
    ''' </summary>
    Friend WithEvents dgFacturas As System.Windows.Forms.DataGrid
    Friend WithEvents linea11 As System.Windows.Forms.Label
    Friend WithEvents Linea12 As System.Windows.Forms.Label
    Friend WithEvents linea13 As System.Windows.Forms.Label
    Friend WithEvents linea14 As System.Windows.Forms.Label
    Friend WithEvents linea15 As System.Windows.Forms.Label
    Friend WithEvents linea16 As System.Windows.Forms.Label
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WinPopup is a separate library control, declared WithEvents like the rest so its events can
    ''' be handled here.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdDebitos As System.Windows.Forms.Button
    Friend WithEvents Panelcheque As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' DgCheque, dgFacturas and dgformas are the form's three grids.
    ''' </summary>
    Friend WithEvents DgCheque As System.Windows.Forms.DataGrid
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cot1venta As System.Windows.Forms.RadioButton
    Friend WithEvents cot1compra As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cot2venta As System.Windows.Forms.RadioButton
    Friend WithEvents cot2compra As System.Windows.Forms.RadioButton
    Friend WithEvents TxtMoneda26 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda25 As TxtMoneda.TxtMoneda
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PanelFP As System.Windows.Forms.Panel
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents lblDiferencia As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Linea3 As System.Windows.Forms.Label
    Friend WithEvents Linea5 As System.Windows.Forms.Label
    Friend WithEvents Linea6 As System.Windows.Forms.Label
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents Linea2 As System.Windows.Forms.Label
    Friend WithEvents Linea4 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents dgformas As System.Windows.Forms.DataGrid
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' These standard Buttons sit beside the custom cmdCargar, cmdBorrar, cmdNuevo and cmdGrabar
    ''' controls declared below, so both kinds of command control exist on the form.
    ''' </summary>
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdFormaPago As System.Windows.Forms.Button
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each custom command type is declared twice, with suffixes 1 and 2, and each instance is a
    ''' separate control with its own events.
    ''' </summary>
    Friend WithEvents CmdCargar2 As cmdCargar.cmdCargar
    Friend WithEvents CmdBorrar1 As cmdBorrar.cmdBorrar
    Friend WithEvents CmdNuevo1 As cmdNuevo.cmdNuevo
    Friend WithEvents CmdGrabar1 As cmdGrabar.cmdGrabar
    Friend WithEvents CmdCargar1 As cmdCargar.cmdCargar
    Friend WithEvents CmdBorrar2 As cmdBorrar.cmdBorrar
    Friend WithEvents CmdNuevo2 As cmdNuevo.cmdNuevo
    Friend WithEvents CmdGrabar2 As cmdGrabar.cmdGrabar
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Several TextBox numbers are absent from the 1 to 26 range, so a control's number does not
    ''' give its position or how many text boxes exist.
    ''' </summary>
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
#End Region
End Class
