Imports System.Data.SqlClient
Imports System.Data.Sql

Partial Public Class Polizas
    Inherits System.Windows.Forms.Form

#Region " C¾digo generado por el Diseþador de Windows Forms "
    ''' <summary>
    ''' Until InitializeComponent returns, every control field below is Nothing, so MakeTableFpago
    ''' is called only after it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' These objects are created before InitializeComponent, so they already exist if an event
        ' raised while the controls are being built uses them.
        myDataSet = New DataSet("myDataSet")
        myDataSet2 = New DataSet("myDataSet2")
        sentpolizas = New SentPolizas.SentPolizas()
        ' CargarDatos starts as True on every new form, before any control exists.
        CargarDatos = True
        dsRecorrer = New DataSet()
        dsMoverVentas = New DataSet()

        'El Diseþador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicializaci¾n despuÚs de la llamada a InitializeComponent()
        Me.MakeTableFpago()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose; from the finalizer they may
        ' already be gone.
        If disposing Then
            ' components stays Nothing when the designer created nothing that needs it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Always called, whether or not disposing is True, so the base form releases its own
        ' handle.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
