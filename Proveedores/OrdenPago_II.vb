' Partial class holding the payment-order form's fields: helper objects, a SqlConnection, several
' DataSets and DataTables, numeric and string state, and event-bound input controls, plus the
' constructor and the Dispose override that frees the component container.
Imports System.Data.SqlClient

Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form

    Dim sentOrdenPago As New sentOrdenPago_II.OrdenPago_II
    Dim sentDebitosProveedores As New SentFacturaAPagar.FacturaAPagar
    Dim estado As Integer = 0
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' The connection object is created with the form instance, and no connection string is set
    ''' here.
    ''' </summary>
    Dim cnn As New SqlConnection
    Dim ann As New Funcion.Sistema
    ''' <summary>
    ''' Starts as True for each new form instance.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim dsRecorrer As New DataSet
    Dim dsMoverVentas As New DataSet
    Dim codplancuenta As String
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
    Dim dtcompras As New DataTable
    Dim linea As Integer
    Dim NCIMPORTE As Long
    Dim importeIngre As Decimal
    Dim importeDife As Decimal
    Dim saldo As Decimal

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these controls, and assigning a new
    ''' control to the field moves those bindings to it.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Contained components are released only on an explicit Dispose call, not during
        ' finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so the form's own resources are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub
End Class
