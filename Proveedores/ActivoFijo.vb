' Declares a Windows Forms form: its labels, text boxes, color pickers, popup and navigation
' buttons, the helper objects it works through, and its data holders. The constructor creates the
' two datasets and the detActivoFijo table before InitializeComponent and calls
' maketableActivoFijo only after it, so both steps find those objects already built. Dispose
' releases components only when disposing is true, then hands over to the base form.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient


Partial Public Class ActivoFijo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets any method in the class attach to these controls' events through a Handles
    ''' clause.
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
    ''' These helpers are built by field initializers, which in Visual Basic run right after
    ''' MyBase.New and before the rest of the constructor body, so each form instance gets its own
    ''' set.
    ''' </summary>
    Dim SentActivoFijo As New sentActivoFijo.ActivoFijo
    Dim SentCoeficiente As New SentCoeficiente.Coeficiente
    Dim sentLibroCompra As New SentLibroCompras.LibroCompra
    Dim sentFuncion As New Funcion.Funcion
    Dim sentFuncion2 As New Funcion.Cadenas
    Dim ann As New Funcion.Sistema

    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Declared without New, so the constructor is what makes these non-null; anything reading them
    ''' before it runs would get Nothing.
    ''' </summary>
    Dim ds As DataSet
    Dim DsMover As DataSet
    Dim codmoneda As String
    Dim temp_Cuenta As String

    Public Sub New()
        MyBase.New()

        ds = New DataSet()
        DsMover = New DataSet()
        ' Built before InitializeComponent, so the table already exists while the designer setup
        ' runs.
        detActivoFijo = New DataTable("ActivoFijo")
        InitializeComponent()


        ' Comes after InitializeComponent, so the controls and detActivoFijo both exist when it
        ' runs.
        maketableActivoFijo()
    End Sub

    'Descartar sustituciones de Dispose
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' A true value means the call came from an explicit Dispose, the only case where the
        ' managed components are released here.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether disposing is true or false, so the base form always does its own cleanup.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Color pickers and popup declared WithEvents, like the labels above, so handlers can bind to
    ''' them.
    ''' </summary>
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button

End Class
