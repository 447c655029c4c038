' Holds the form's shared state (service objects, data tables and datasets, the company code and a
' load flag) and builds the form by creating the designer controls before calling
' MakeTableCompras, while Dispose frees the designer components ahead of the base cleanup.
Imports Funcion

Partial Public Class ComprobanteRetencion
    Inherits System.Windows.Forms.Form

    Private sentFuncion As New Funcion.Funcion
    Private sentRetencion As New SentRetencionNuevo.RentencionNuevo
    Private sentCompra As New SentFacturaPagarProveedores.FacturaAPagarProveedores()
    Private estado As Integer = 0
    Dim dtCompras As New DataTable
    Dim dtCompras1 As New DataTable
    Dim dtRetencion As New DataTable()
    Dim dtPagoRetenNc As New DataTable()
    Dim dsCompras As New DataSet
    Dim dsPagoRetenNc As New DataSet
    ''' <summary>
    ''' Read once when the form instance is created, so later changes to Principal.EmpCodigo are not
    ''' seen by this form.
    ''' </summary>
    Private cod_Empresa As String = Principal.EmpCodigo
    Public CargarDatos As Boolean = True

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        ' Runs after InitializeComponent, so the designer controls already exist when it is
        ' called.
        MakeTableCompras()
    End Sub
    ' Declare variables.
    Dim ds As New DataSet()
    Dim DsMover As New DataSet()

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Skips disposal when components was never created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
