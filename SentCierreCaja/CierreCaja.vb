Imports System.Data.SqlClient
Imports BD

''' <summary>The closings of the cash registers (CAJACIERRE).</summary>
Public Class CierreCaja

    Private ser As New ABD
    Private sql As String

    ''' <summary>
    ''' True when the register has a closing whose date FECCIERRE satisfies
    ''' "fecha operador FECCIERRE": "=" a closing on that day, "&lt;=" a closing on or after it.
    ''' The date is dd/MM/yyyy.
    ''' </summary>
    Public Function VerificarCierre(ByVal numCaja As Object, ByVal codEmpresa As Long, ByVal fecha As String, ByVal operador As String) As Boolean
        If Array.IndexOf({"=", "<", "<=", ">", ">=", "<>"}, operador) < 0 Then
            Throw New ArgumentException("Operador no válido: " & operador, "operador")
        End If
        Dim cnn As SqlConnection = ser.Abrir
        sql = "SELECT COUNT(*) FROM CAJACIERRE WHERE NUMCAJA = @NUMCAJA AND CODEMPRESA = @CODEMPRESA " &
              "AND CONVERT(DATETIME, @FECHA, 103) " & operador & " FECCIERRE"
        Try
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@NUMCAJA", Val(numCaja))
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                cmd.Parameters.AddWithValue("@FECHA", If(fecha, ""))
                Return CLng(cmd.ExecuteScalar) > 0
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

End Class
