Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Informes &gt; Extracto de Cuentas &gt; Por Proveedor: the account of each supplier in each currency
''' over the range, by date: the credit purchases (COMPRAS, MODALIDADPAGO 1) in HABER and the
''' payments (RALTETIX) in DEBE, through infExtractoCuentasProveedor.
''' </summary>
Public Class RangoExtractoCuentasProveedor
    Inherits RangoInforme

    ''' <summary>The date each movement is taken at: the purchase's and the payment's own date.</summary>
    Protected FechaCompra As String = "C.FECHACOMPRA"
    Protected FechaPago As String = "R.FECHAPAGO"

    Public Sub New()
        Text = "Extracto de Cuentas por Proveedor"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & FechaCompra & " AS FECHA, " &
            "RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(C.NUMCOMPRA) AS NUMERO, 0 AS DEBE, C.TOTALCOMPRA AS HABER " &
            "FROM COMPRAS C INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " &
            "WHERE C.CODEMPRESA = @empresa AND C.MODALIDADPAGO = 1" & Condiciones(cmd, FechaCompra) &
            " UNION ALL SELECT RTRIM(P.NUMPROVEEDOR), " & NombreProveedor & ", RTRIM(M.NUMMONEDA), " & FechaPago & ", " &
            "RTRIM(TC.NUMTIPOCOMPRO), CAST(R.NUMCOMPROBANTE AS VARCHAR(20)), R.IMPORTE, 0 " &
            "FROM RALTETIX R INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = R.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = R.MON_CODMONEDA " &
            "INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = R.CODCOMPROBANTE " &
            "WHERE R.CODEMPRESA = @empresa" & Condiciones(cmd, FechaPago) &
            " ORDER BY NUMPROVEEDOR, NUMMONEDA, FECHA"
    End Function

    Protected Overrides Function Informe() As ReportDocument
        Return New infExtractoCuentasProveedor
    End Function

End Class
