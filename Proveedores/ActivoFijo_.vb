' Holds the state and controls of a Windows Forms window: helper objects created for each
' instance, two DataSets, a DataTable named ActivoFijo, and the labels, text boxes, buttons and
' radio buttons that InitializeComponent builds. Construction runs in a fixed order: the base form
' first, then the field initializers, then InitializeComponent to create the controls, and finally
' a fresh ActivoFijo table that is passed to maketableActivoFijo. Dispose frees the components
' container only when disposing is True, and it calls the base form's Dispose on every path.
Imports System.Data.OleDb
Partial Public Class ActivoFijo_

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each form instance creates its own helper objects here. Field initializers run right after
    ''' MyBase.New and before InitializeComponent, so any work their constructors do happens even if
    ''' the form is never shown.
    ''' </summary>
    Dim SentActivoFijo As New sentActivoFijo.ActivoFijo
    Dim SentCoeficiente As New SentCoeficiente.Coeficiente
    Dim sentLibroCompra As New SentLibroCompras.LibroCompra
    Dim sentFuncion As New Funcion.Funcion
    Dim sentFuncion2 As New Funcion.Cadenas
    Dim ann As New Funcion.Sistema
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    ''' <summary>
    ''' This table comes from the field initializer and is then replaced in the constructor by
    ''' another table with the same name. The one created here is no longer referenced once New
    ''' finishes.
    ''' </summary>
    Dim detActivoFijo As DataTable = New DataTable("ActivoFijo")

    ''' <summary>
    ''' These controls are declared WithEvents, so any Handles clause on them is wired
    ''' automatically. Assigning a different control to one of these fields unhooks the handlers
    ''' from the old control and hooks them to the new one.
    ''' </summary>
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The color pickers and the popup are types from external control libraries. The form needs
    ''' those assemblies referenced to compile and to load.
    ''' </summary>
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button


    Public Sub New()
        ' This must be the first statement in the constructor. VB runs the field initializers
        ' immediately after it, so the helper objects, the DataSets and the first ActivoFijo table
        ' exist before InitializeComponent creates any control.
        MyBase.New()
        InitializeComponent()
        ' The table is created after InitializeComponent, so maketableActivoFijo works on this
        ' instance and not on the one from the field initializer.
        detActivoFijo = New DataTable("ActivoFijo")

        ' Cargar todos los campos del datagrid en la tabla virtual
        maketableActivoFijo()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call. When this runs from a finalizer,
        ' other managed objects may already be finalized, so the components container is touched
        ' only in the True case.
        If disposing Then
            ' components stays Nothing when the designer created no component that needs a
            ' container, so calling Dispose on it without this check would throw.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' This runs whatever the value of disposing, so the base Form always performs its own
        ' cleanup.
        MyBase.Dispose(disposing)
    End Sub

    ' The designer's declarations of what InitializeComponent creates, which no piece held.
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' These buttons are also declared WithEvents, so their click handlers can be attached with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' With the default AutoCheck, radio buttons that share a parent container act as one exclusive
    ''' group: checking one clears the others in that container.
    ''' </summary>
    Friend WithEvents rbcotizacion1compra As System.Windows.Forms.RadioButton
    Friend WithEvents rbcotizacion1venta As System.Windows.Forms.RadioButton
    Friend WithEvents rbcotizacion2compra As System.Windows.Forms.RadioButton
    Friend WithEvents rbcotizacion2venta As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents TxtConta1 As TextConta.TxtConta
    Friend WithEvents TxtConta2 As TextConta.TxtConta
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
End Class
