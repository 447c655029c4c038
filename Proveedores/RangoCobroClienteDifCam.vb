Imports System.Data.SqlClient
Imports System.Globalization

''' <summary>
''' Informes &gt; Pagos &gt; Diferencia de Cambio: SentDiferenciaCambioPago.DiferenciaCambio first
''' generates the exchange-difference vouchers (type DC) the payments of the date range still lack;
''' the screen then shows the range's vouchers with the purchase and the payment each settles.
''' </summary>
Public Class RangoCobroClienteDifCam
    Inherits RangoInforme

    Public Sub New()
        Text = "Pagos con Diferencia de Cambio"
        Rangos(True, False, False)
    End Sub

    Protected Overrides Sub Mostrar()
        ' The class takes the range as SQL text in which FECHA stands for the payment date; the dates
        ' are the boxes' own, written dd/MM/yyyy.
        Dim condiciones As String = ""
        If Fecha1.FechaCadena <> "" Then
            condiciones &= " AND FECHA >= CONVERT(DATETIME, '" & Fecha1.FechaCadena & "', 103)"
        End If
        If Fecha2.FechaCadena <> "" Then
            condiciones &= " AND FECHA < CONVERT(DATETIME, '" & Fecha2.FechaDate.AddDays(1).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) & "', 103)"
        End If
        Dim diferencia As New SentDiferenciaCambioPago.DiferenciaCambio
        diferencia.GenerarComrpobantesPorDiferenciaCambios("", UsuCodigo, EmpCodigo, condiciones, IpMaquina, CStr(SucCodigo))
        MyBase.Mostrar()
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT C.FECHACOMPRA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", " &
            "RTRIM(F.NUMCOMPRA) AS FACTURA, R.NUMCOMPROBANTE AS RECIBO, RTRIM(M.NUMMONEDA) AS NUMMONEDA, C.TOTALCOMPRA, C.OBSERVACION " &
            "FROM COMPRAS C INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "LEFT JOIN COMPRAS F ON F.CODCOMPRA = C.CODCOMPRADIF LEFT JOIN RALTETIX R ON R.CODRALTETIX = C.CODPAGODIF " &
            "WHERE C.CODEMPRESA = @empresa AND C.CODCOMPRADIF IS NOT NULL AND C.CODPAGODIF IS NOT NULL" & Condiciones(cmd, "C.FECHACOMPRA") &
            " ORDER BY C.FECHACOMPRA, C.NUMCOMPRA"
    End Function

End Class
