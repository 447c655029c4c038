Imports System.Data.SqlClient

''' <summary>Informes &gt; Cheques &gt; Por Fecha: the cheques issued (CHEQUEEMITIDO) with the payments of the range.</summary>
Public Class RangoChequeEmitidoProv
    Inherits RangoInforme

    Public Sub New()
        Text = "Listado de Cheques Emitidos"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT R.FECHAPAGO, R.NUMCOMPROBANTE, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", RTRIM(B.DESBANCO) AS DESBANCO, " &
            "CE.NUMEROCHEQUE, CE.BENEFICIARIO, CE.FECHAVCTO, RTRIM(M.NUMMONEDA) AS NUMMONEDA, CE.IMPORTE " &
            "FROM CHEQUEEMITIDO CE INNER JOIN RALTETIX R ON R.CODRALTETIX = CE.CODRALTETIX AND R.CODTIPOPAGO = CE.CODTIPOPAGO " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = R.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = CE.CODMONEDA " &
            "LEFT JOIN BANCO B ON B.CODBANCO = CE.CODBANCO " &
            "WHERE CE.CODEMPRESA = @empresa" & Condiciones(cmd, "R.FECHAPAGO") &
            " ORDER BY R.FECHAPAGO, CE.NUMEROCHEQUE"
    End Function

End Class
