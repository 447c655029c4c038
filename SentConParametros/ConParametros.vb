' Fetches one company's accounting parameters from CONPARAMETRO and returns them as a live
' SqlDataReader. BuscarParametro opens the connection held in the sqlc field through ABD, builds
' the query and runs it with CloseConnection. The reader then owns the connection, so closing the
' reader releases it.
Imports BD
Imports System.Data.SqlClient


Public Class ConParametros
    Dim objFuncion As New Funcion.Funcion

    Dim ser As New ABD
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String

    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Public Function BuscarParametro(ByVal Codigo_Empresa As Long) As SqlDataReader
        ser.Abrir(sqlc)

        sql = ""
        ' ISNULL gives 0 for the nullable account and tax columns and trimmed empty text for the
        ' name and RUC columns, so these never arrive as DBNull. The company code is appended as a
        ' number, so passing 5 yields WHERE CODEMPRESA = 5.
        sql = " SELECT CODCONPARAMETRO, CUENTAIVADEBE, CUENTAIVAHABER, ISNULL(CUENTACOMPRA,0) AS CUENTACOMPRA, ISNULL(CUENTAVENTA,0) AS CUENTAVENTA, CUENTARESULTADO, FIN, PERIODOMES, " & _
        " CUENTAREVALUO, CUENTADEPRECIACION, CUENTADEPREACUMULADA, ISNULL(CUENTATEMPORAL1,0) AS CUENTATEMPORAL1, ISNULL(CUENTATEMPORAL2,0) AS CUENTATEMPORAL2, ISNULL(CUENTATEMPORAL3,0) AS CUENTATEMPORAL3, " & _
        " ISNULL(CUENTATEMPORAL4,0) AS CUENTATEMPORAL4, FORMULARIONRO, NROORDEN2, CODUSUARIO, CODEMPRESA, CODSUCURSAL, CODMODELO, RTRIM(ISNULL(NOMEMPRESA,  '')) AS NOMEMPRESA, RTRIM(ISNULL(NOMCONTADOR, '')) AS NOMCONTADOR, RTRIM(ISNULL(RUCREPRESENTANTE, '')) AS RUCREPRESENTANTE, " & _
        " RTRIM(ISNULL(RUCCONTRIBUYENTE, '')) AS RUCCONTRIBUYENTE, RTRIM(ISNULL(RUCCONTADOR, '')) AS RUCCONTADOR, INICIO, MES, FECGRA, " & _
        "  ISNULL(IVA_VENTAS,0)IVA_VENTAS, ISNULL(IRE_VENTAS,0)IRE_VENTAS, ISNULL(IRP_RSP_VENTAS,0)IRP_RSP_VENTAS, ISNULL(NOIMPUTA_VENTAS,0)NOIMPUTA_VENTAS,   " & vbCrLf & _
        " ISNULL(IVA_COMPRAS,0)IVA_COMPRAS, ISNULL(IRE_COMPRAS,0)IRE_COMPRAS, ISNULL(IRP_RSP_COMPRAS,0)IRP_RSP_COMPRAS, ISNULL(NOIMPUTA_COMPRAS,0)NOIMPUTA_COMPRAS,   " & vbCrLf & _
        "ULTIMOASIENTO" & _
        " FROM CONPARAMETRO" & _
        " WHERE CODEMPRESA = " & Codigo_Empresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The reader reads through sqlc, so the caller must finish with it before the
            ' connection is reused; closing the reader closes sqlc.
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Return dr
        Catch
            ' When opening the reader fails, the connection is closed here and the exception is
            ' swallowed, so the function returns Nothing.
            ser.Cerrar(sqlc)
        Finally
        End Try
    End Function


End Class
