Imports System.Data.SqlClient
Imports BD

''' <summary>The monthly depreciation rates (DEPRECIACION) of the fixed assets.</summary>
Public Class Coeficiente

    Private ser As New ABD
    Private sql As String

    ''' <summary>The rate (TASADEPRE) of a year and month for the company, in table "Table".</summary>
    Public Function DsRecorrerDescripcion(ByVal anho As Integer, ByVal mes As Integer, ByVal codEmpresa As Long) As DataSet
        Dim ds As New DataSet
        Dim cnn As SqlConnection = ser.Abrir
        sql = "SELECT ANHODEPRE, MESDEPRE, TASADEPRE FROM DEPRECIACION " &
              "WHERE ANHODEPRE = @ANHO AND MESDEPRE = @MES AND CODEMPRESA = @CODEMPRESA"
        Try
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@ANHO", anho)
                cmd.Parameters.AddWithValue("@MES", mes)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Return ds
    End Function

End Class
