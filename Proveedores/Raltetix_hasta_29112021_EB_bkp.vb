' Imports SQL Server client and Crystal Reports types, then declares the class-level state of a
' partial Windows Forms form: helper objects, DataSet and DataTable fields, integer counters,
' code, currency and colour fields, and the controls that event handlers bind to. None of these
' fields has an initializer, so each starts at its type's default (Nothing, 0 or False). Any
' method that reads one therefore depends on another member having assigned it first. The
' download-related members (patronDescarga, pathDestino, FormEstadoDescarga,
' BackgroundDownloadPDF, OpenPDF and LinkLabel_pdf) are grouped together here.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class Raltetix_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A class-level Dim makes this field Private. It and Funcion below share a type but are
    ''' distinct references, each Nothing until assigned, so calls through one never reach an object
    ''' held only by the other.
    ''' </summary>
    Dim sentFuncion As Funcion.Funcion
    Dim mensajeSiNo As frmMensajeSiNo
    ''' <summary>
    ''' The field has the same name as the qualifier of its own type, so inside this class an
    ''' unqualified Funcion in an expression resolves to this field. Code that needs the type's
    ''' container must qualify it fully. SentRaltetix below follows the same pattern.
    ''' </summary>
    Dim Funcion As Funcion.Funcion 'modicacion 21 11 2012

    Private patronDescarga As String '--> Para saber cuando termina de descargar el PDF
    Private pathDestino As String ' --> Para cargar en una variable de ámbito público donde se guardara

    ''' <summary>
    ''' Declared Public rather than with Dim, so code outside this form can read or replace this
    ''' reference; it is Nothing until assigned.
    ''' </summary>
    Public FormEstadoDescarga As EstadoDescargaPDF

    Dim sentFuncion2 As Funcion.Cadenas
    Dim ann As Funcion.Sistema
    Dim SentRaltetix As SentRaltetix.Raltetix
    ''' <summary>
    ''' Starts False, like any Boolean field without an initializer.
    ''' </summary>
    Dim CargarDatos As Boolean
    ''' <summary>
    ''' In Visual Basic one As clause types the whole list, so all six names are DataSet. None is
    ''' created here, so reading Tables on one before a member assigns it throws
    ''' NullReferenceException.
    ''' </summary>
    Dim ds, DsMover, DsR, DsReten, DsCheque, dsConsultaFP As DataSet
    ''' <summary>
    ''' Typed Object, so member access on these two is late-bound and checked only at run time,
    ''' which needs Option Strict Off. A misspelled member therefore fails when that line runs, not
    ''' at compile time.
    ''' </summary>
    Dim myDataSet, myDataSet2 As Object 'Fecha 11 12 2012
    ''' <summary>
    ''' All four names are DataTable and start as Nothing; they have no columns or rows until a
    ''' member builds or fills them.
    ''' </summary>
    Dim detFormaPago, detCheque, detFactura, detRetencion As DataTable
    ''' <summary>
    ''' One As clause makes all seven names Integer, each starting at 0. Visual Basic checks integer
    ''' overflow by default, so going past 2,147,483,647 raises OverflowException instead of
    ''' wrapping.
    ''' </summary>
    Dim Linea, EstadoFactura, EstadoFP, EstadoChe, LineaFP, LineaChe, LineaFactu As Integer

    ''' <summary>
    ''' Declared as String, so any arithmetic or numeric comparison on it relies on implicit
    ''' conversion. That conversion throws InvalidCastException when the text is not numeric.
    ''' </summary>
    Dim totfilasforma As String
    Dim cantdecimalRecibo, candecimalMonedaPrincipal As Integer
    Dim codMonedaPrincipal As Long
    ''' <summary>
    ''' The As String clause covers both names, so control is a String here and not a Control.
    ''' </summary>
    Dim SimboloMonedaRecibo, control As String

    ''' <summary>
    ''' These two Long fields sit beside the String fields declared next. Comparing one with a
    ''' String forces an implicit conversion, which can fail on non-numeric text.
    ''' </summary>
    Dim CodTipoPago, CodConcepto As Long
    ''' <summary>
    ''' Color1 and Color2 are Strings, not Color values, so using them as colours takes a conversion
    ''' step that can fail on unrecognised text.
    ''' </summary>
    Dim NumTipoPago, NumConcepto, DesConcepto, NumeroEgreso, Color1, Color2 As String

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend exposes these controls to the whole assembly. WithEvents lets methods handle their
    ''' events through Handles clauses, and assigning a new object to one of these fields moves
    ''' those handlers to the new object.
    ''' </summary>
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents OpenPDF As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A BackgroundWorker runs its DoWork handler on a thread-pool thread, so that handler must not
    ''' touch this form's controls directly. When the worker is started from the UI thread,
    ''' ProgressChanged and RunWorkerCompleted are raised back on that thread.
    ''' </summary>
    Friend WithEvents BackgroundDownloadPDF As System.ComponentModel.BackgroundWorker
    Friend WithEvents LinkLabel_pdf As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    ''' <summary>
    ''' dgFacturas, DgCheque and dgformas use the older DataGrid control rather than DataGridView.
    ''' Their column layout therefore comes from DataGrid's TableStyles and GridColumnStyles.
    ''' </summary>
    Friend WithEvents dgFacturas As System.Windows.Forms.DataGrid
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents PanelDebitos As System.Windows.Forms.Panel
    ''' <summary>
    ''' CmdCargar1/2, CmdNuevo1/2, CmdBorrar1/2 and CmdGrabar1 are typed from their own control
    ''' libraries, not Button, so only the members those types expose can be handled.
    ''' </summary>
    Friend WithEvents CmdCargar2 As cmdCargar.cmdCargar
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents CmdBorrar1 As cmdBorrar.cmdBorrar
    Friend WithEvents CmdNuevo1 As cmdNuevo.cmdNuevo
    Friend WithEvents CmdGrabar1 As cmdGrabar.cmdGrabar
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
    Friend WithEvents linea11 As System.Windows.Forms.Label
    Friend WithEvents Linea12 As System.Windows.Forms.Label
    Friend WithEvents linea13 As System.Windows.Forms.Label
    Friend WithEvents linea14 As System.Windows.Forms.Label
    Friend WithEvents linea15 As System.Windows.Forms.Label
    Friend WithEvents linea16 As System.Windows.Forms.Label
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    ''' <summary>
    ''' A CheckedListBox keeps checked state separately from selection; CheckedItems and
    ''' SelectedItems can differ.
    ''' </summary>
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdDebitos As System.Windows.Forms.Button
    Friend WithEvents Panelcheque As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents Label5 As System.Windows.Forms.Label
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
    Friend WithEvents CmdBorrar2 As cmdBorrar.cmdBorrar
    Friend WithEvents CmdCargar1 As cmdCargar.cmdCargar
    Friend WithEvents CmdNuevo2 As cmdNuevo.cmdNuevo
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
    ''' <summary>
    ''' cmdGrabar2 is a standard Button, unlike CmdGrabar1 above, so the two save controls raise
    ''' different sets of events.
    ''' </summary>
    Friend WithEvents cmdGrabar2 As System.Windows.Forms.Button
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
    ''' The navigation and record buttons from here down are standard Buttons; each one acts only
    ''' through the Click handlers bound to it.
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

End Class
