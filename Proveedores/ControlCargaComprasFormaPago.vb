Imports System.Data.SqlClient

''' <summary>Informes &gt; Facturas &gt; Control de Forma de Pago: the cash purchases (MODALIDADPAGO 0) of the range with the forms of payment loaded for them (COMPRASFORMAPAGO); a purchase without any shows none.</summary>
Public Class ControlCargaComprasFormaPago
    Inherits RangoInforme

    Public Sub New()
        Text = "Control de Facturas por Forma de Pago"
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT C.FECHACOMPRA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", " &
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, C.TOTALCOMPRA, RTRIM(TP.DESTIPOPAGO) AS DESTIPOPAGO, CF.IMPORTE " &
            "FROM COMPRAS C INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "LEFT JOIN COMPRASFORMAPAGO CF ON CF.CODCOMPRA = C.CODCOMPRA LEFT JOIN TIPOPAGO TP ON TP.CODTIPOPAGO = CF.CODTIPOPAGO " &
            "WHERE C.CODEMPRESA = @empresa AND ISNULL(C.MODALIDADPAGO, 0) = 0" & Condiciones(cmd, "C.FECHACOMPRA") &
            " ORDER BY C.FECHACOMPRA, C.NUMCOMPRA"
    End Function

End Class
