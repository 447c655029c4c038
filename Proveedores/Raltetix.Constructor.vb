' Builds the form by creating its helper objects, empty data sets and named detail tables before
' the designer controls, and releases designer components when disposed.
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Every field is assigned before InitializeComponent runs, so anything that setup triggers
        ' finds these objects already created.
        sentFuncion = New Funcion.Funcion()
        Me.Funcion = New Funcion.Funcion()
        sentFuncion2 = New Funcion.Cadenas()
        ann = New Funcion.Sistema()
        Me.SentRaltetix = New SentRaltetix.Raltetix()
        CargarDatos = True
        ds = New System.Data.DataSet()
        DsMover = New System.Data.DataSet()
        DsR = New System.Data.DataSet()
        DsReten = New System.Data.DataSet()
        DsCheque = New System.Data.DataSet()
        dsConsultaFP = New System.Data.DataSet()
        myDataSet = New System.Data.DataSet("myDataSet")
        myDataSet2 = New System.Data.DataSet()
        detFormaPago = New System.Data.DataTable("FormaPago")
        detCheque = New System.Data.DataTable("Cheques")
        detFactura = New System.Data.DataTable("Factura")
        detRetencion = New System.Data.DataTable("Retencion")
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, which means an explicit
        ' Dispose call rather than finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
