Imports MetroFramework
Imports MetroFramework.Components

Partial Public Class RaltetixOrdenPago
Inherits MetroFramework.Forms.MetroForm

#Region " Windows Form Designer generated code "

    Dim sentFuncion As New Funcion.Funcion
    Dim Funcion As New Funcion.Funcion
    Dim sentFuncion2 As New Funcion.Cadenas
    Dim ann As New Funcion.Sistema
    Private SentRaltetix As New SentRaltetix.Raltetix

    Private CargarDatos As Boolean = True

    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim DsR As New DataSet
    Dim DsReten As New DataSet
    Dim DsCheque As New DataSet
    Dim dsConsultaFP As New DataSet
    ''' <summary>
    ''' Declared without As, these fields are typed Object, so every member call on them is
    ''' late-bound.
    ''' </summary>
    Dim myDataSet = New DataSet("myDataSet")
    Dim myDataSet2 = New DataSet()
    ''' <summary>
    ''' Each table name must be unique within any one DataSet it is added to, or the add throws.
    ''' </summary>
    Dim detFormaPago As New DataTable("detFormaPago")
    Dim detCheque As New DataTable("Cheques")
    Dim detFactura As New DataTable("Factura")
    Dim detRetencion As New DataTable("Retencion")
    Dim CodigoOrdenPago As Long = 0
    Dim CodigoRaltetix As Long = 0
    Dim CodRetencion As Long = 0

    Public Sub New()
        MyBase.New()

        'Llamada necesaria para el diseñador.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are disposed only on an explicit Dispose; during finalization they may
        ' already be collected.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs in both cases so the base form still releases its window handle.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
#End Region

End Class
