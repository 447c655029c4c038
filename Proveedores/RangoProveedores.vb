Imports System.Data.SqlClient

''' <summary>Informes &gt; Listados &gt; Proveedores: the company's suppliers of the range.</summary>
Public Class RangoProveedores
    Inherits RangoInforme

    Public Sub New()
        Text = "Listado de Proveedores"
        Rangos(False, True, False)
    End Sub

    Protected Overrides Function Consulta(ByVal cmd As SqlCommand) As String
        Return "SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & NombreProveedor & ", P.RUC, P.NUMCEDULA, P.DIRECCION, P.TELEFONO, P.EMAIL, RTRIM(Z.DESZONA) AS ZONA " &
            "FROM PROVEEDOR P LEFT JOIN ZONA Z ON Z.CODZONA = P.CODZONA " &
            "WHERE P.CODEMPRESA = @empresa" & Condiciones(cmd, Nothing, "P.NUMPROVEEDOR", Nothing) &
            " ORDER BY P.NUMPROVEEDOR"
    End Function

End Class
