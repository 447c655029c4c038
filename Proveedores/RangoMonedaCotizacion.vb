Imports System.Data.SqlClient

''' <summary>Informes &gt; Listados &gt; Cotización de Monedas: the rates (COTIZACION) of the currencies and dates of the range.</summary>
Public Class RangoMonedaCotizacion
    Inherits RangoInforme

    Public Sub New()
        Text = "Listado de Cotización de Monedas"
        Rangos(True, False, True)
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, C.FECHAMOVIMIENTO, C.FACTORCOBRO, C.FACTORVENTA " &
            "FROM COTIZACION C INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " &
            "WHERE C.CODEMPRESA = @empresa" & Condiciones(cmd, "C.FECHAMOVIMIENTO", Nothing) &
            " ORDER BY M.NUMMONEDA, C.FECHAMOVIMIENTO"
    End Function

End Class
