' Declares the fields shared across this partial class: helper objects, an es-PY culture, working
' scalars, and empty named DataTables plus one reusable row reference.
Option Strict Off
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class FacturaAPagarProveedores
    Dim ser As New BD.ABD
    Dim max As New Funcion.Funcion
    Dim sentFuncion As New Funcion.Funcion
    Dim sentFuncion2 As New Funcion.Cadenas
    Dim auditoria As New SentAuditoria.Auditoria

    Dim codA As Long
    Dim costo_promedio As Decimal

    ''' <summary>
    ''' True applies the current user's regional overrides for es-PY, so date and number formatting
    ''' may differ between machines.
    ''' </summary>
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha As Date
    Dim b As Date

    Dim dtFormaPago As New DataTable("FORMAPAGO")
    Dim dtCheque As New DataTable("CHEQUE")
    Dim dtTarjeta As New DataTable("TARJETA")
    Dim dtNotaCredito As New DataTable("NOTACREDITO")
    Dim dtRetencion As New DataTable("RETENCION")
    Dim dtAcumulado As New DataTable("ACUMULADO")

    Dim dtDatosCompra As New DataTable("DATOS")
    Dim row As DataRow
End Class
