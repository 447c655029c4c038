Imports System.Data.SqlClient

''' <summary>Informes &gt; Orden de Pago &gt; Por Cheque: the cheques (DEBITOS) of the range that pay payment orders (ORDENPAGOCHEQUE), with their order.</summary>
Public Class RangoOrdenPagosCheque
    Inherits RangoInforme

    Public Sub New()
        Text = "Orden de Pago por Cheque"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT D.FECHA, D.NUMBOLETA AS NUMCHEQUE, RTRIM(B.DESBANCO) AS DESBANCO, D.FECHAVENCIMIENTO, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", " &
            "OC.NROORDEN, OP.FECORDEN, OP.CONCEPTO, RTRIM(M.NUMMONEDA) AS NUMMONEDA, OC.IMPORTEPAGO " &
            "FROM ORDENPAGOCHEQUE OC INNER JOIN DEBITOS D ON D.CODDEBITO = OC.CODDEBITO " &
            "INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = D.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = OC.CODMONEDA " &
            "LEFT JOIN BANCO B ON B.CODBANCO = D.CODBANCO LEFT JOIN ORDENPAGO OP ON OP.NROORDEN = OC.NROORDEN AND OP.CODEMPRESA = D.CODEMPRESA " &
            "WHERE D.CODEMPRESA = @empresa" & Condiciones(cmd, "D.FECHA") &
            " ORDER BY D.FECHA, D.NUMBOLETA"
    End Function

End Class
