' Holds the form's shared state (function, withholding and purchase helper objects, data tables
' and data sets, and the company code) and builds the designer controls, then the purchases table,
' on construction.
Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports MetroFramework
Imports SentFacturaPagarProveedores
Imports SentPlanilla
Imports SentRetencionNuevo

Partial Public Class ComprobanteRetencionTesaka
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared without As, so these three fields are typed Object and their member calls are
    ''' late-bound.
    ''' </summary>
    Private sentFuncion = New Funcion.Funcion()
    Private sentRetencion = New RentencionNuevo()
    Private sentCompra = New FacturaAPagarProveedores()

    Private estado As Integer = 0

    Public dtCompras As DataTable = New DataTable()
    Private dtCompras1 As DataTable = New DataTable()
    Public dtRetencion As DataTable = New DataTable()
    Private dtPagoRetenNc As DataTable = New DataTable()
    Private dsCompras As DataSet = New DataSet()
    Private dsPagoRetenNc As DataSet = New DataSet()

    ''' <summary>
    ''' Read once, when the form instance is created.
    ''' </summary>
    Public cod_Empresa As Integer = Principal.EmpCodigo

    Public CargarDatos As Boolean = True

    Private ds As DataSet = New DataSet()
    Private DsMover As DataSet = New DataSet()

    Public Sub New()
        InitializeComponent()
        MakeTableCompras()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit Dispose, not during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
