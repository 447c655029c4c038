Imports System.Data.SqlClient
Imports BD

''' <summary>Insurance policies (POLIZAS).</summary>
Public Class SentPolizas

    Private ser As New ABD
    Private sql As String

    ''' <summary>The codes of the company's policies, in order, for the form's navigation.</summary>
    Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataTable
        Dim dt As New DataTable("CODIGO")
        Dim cnn As SqlConnection = ser.Abrir
        sql = "SELECT CODPOLIZA FROM POLIZAS WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODPOLIZA"
        Try
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

End Class
