' Inserts, updates, deletes and reads rows of PROVEEDORESCONFIG, each holding a currency code, a
' withholding percentage and a minimum withholding amount for a company. Every method gets its own
' connection from ser.Abrir and returns it to ser.Cerrar in a Finally block. The command,
' connection, transaction and SQL text are shared fields that each call overwrites. The write
' methods run inside a named ReadCommitted transaction and report success as a Boolean, while the
' two read methods fill and return reusable DataTable fields. Because of these shared fields,
' calls on one instance must not overlap.
Imports BD.ABD
Public Class SentProveedoresConfig

    Dim sentFuncion As New Funcion.Funcion
    Dim ser As New BD.ABD

    ''' <summary>
    ''' Both tables are reused: the read methods clear and refill them, so a table returned earlier
    ''' changes on the next call.
    ''' </summary>
    Dim dtCodigo As DataTable = New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")

    Dim cmd As New SqlClient.SqlCommand
    Dim sqlc As New SqlClient.SqlConnection
    Dim myTrans As SqlClient.SqlTransaction
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim sql As String


    Public Function Insertar(ByVal codusuario As Long, ByVal codempresa As Long, _
                             ByVal codmoneda As Long, ByVal porcentajereten As String, ByVal importeminreten As String) As Boolean

        sqlc = ser.Abrir
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Insertar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim codigo As Long
        ' The new key is the current highest CodConfig plus one, as computed by
        ' sentFuncion.Maximo.
        codigo = sentFuncion.Maximo("CodConfig", "ProveedoresConfig") + 1
        ' Turns comma-decimal text into dot-decimal text: grouping dots are dropped, then the
        ' comma becomes the decimal point, so "1.234,56" becomes "1234.56" and "12.5" becomes
        ' "125".
        porcentajereten = porcentajereten.Replace(".", "")
        porcentajereten = porcentajereten.Replace(",", ".")
        importeminreten = importeminreten.Replace(".", "")
        importeminreten = importeminreten.Replace(",", ".")

        Try
            sql = ""
            sql = "INSERT INTO PROVEEDORESCONFIG(CODUSUARIO, CODEMPRESA, CODCONFIG, CODMONEDA, PORCENTAJERETEN,IMPORTEMINRETEN,FECGRA) " & _
                  "VALUES (" & codusuario & ", " & codempresa & ", " & codigo & ", " & codmoneda & "," & "@PORCENTAJERETEN" & ", " & "@IMPORTEMINRETEN" & ",GETDATE())"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@PORCENTAJERETEN", porcentajereten)
            cmd.Parameters.AddWithValue("@IMPORTEMINRETEN", importeminreten)
            cmd.ExecuteNonQuery()
            myTrans.Commit()

            Return True
        Catch ex As Exception
            ' If the rollback itself throws a SqlException while the transaction still reports a
            ' connection, the method returns False with no message; otherwise the original error
            ' is shown before False is returned.
            Try
                myTrans.Rollback("Insertar")
            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then

                    Return False
                End If
            End Try

            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function Modificar(ByVal Codigo As Long, ByVal codusuario As Long, ByVal codempresa As Long, _
                              ByVal codmoneda As Long, ByVal porcentajereten As String, ByVal importeminreten As String) As Boolean

        sqlc = ser.Abrir
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Modificar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        porcentajereten = porcentajereten.Replace(".", "")
        porcentajereten = porcentajereten.Replace(",", ".")
        importeminreten = importeminreten.Replace(".", "")
        importeminreten = importeminreten.Replace(",", ".")


        Try
            sql = ""
            ' Only a row matching both CODCONFIG and CODEMPRESA is changed; if none match, nothing
            ' is updated and the method still returns True.
            sql = "UPDATE PROVEEDORESCONFIG " & _
                  "SET CODMONEDA = " & codmoneda & ", PORCENTAJERETEN = " & "@PORCENTAJERETEN" & ", IMPORTEMINRETEN = " & "@IMPORTEMINRETEN" & ", FECGRA = GETDATE() " & _
                  "WHERE CODCONFIG = " & Codigo & " " & _
                  "AND CODEMPRESA = " & codempresa & " "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@PORCENTAJERETEN", porcentajereten)
            cmd.Parameters.AddWithValue("@IMPORTEMINRETEN", importeminreten)
            cmd.ExecuteNonQuery()
            myTrans.Commit()

            Return True
        Catch ex As Exception
            ' Unlike Insertar, the error is shown before the rollback is attempted.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("Modificar")
            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function Eliminar(ByVal Codigo As String) As Boolean
        sqlc = ser.Abrir
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Eliminar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The row is matched by CODCONFIG alone, with no company filter, and the string key is
            ' passed as a parameter.
            sql = "DELETE FROM PROVEEDORESCONFIG " & _
                  "WHERE CODConfig = " & "@CODCONFIG" & " "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCONFIG", Codigo)
            cmd.ExecuteNonQuery()
            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("Eliminar")
            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then

                    Return False
                End If
            End Try

            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        sqlc = ser.Abrir
        sql = ""


        ' Lists the configuration keys of one company in ascending order; the parameter is
        ' compared against CODEMPRESA.
        sql = "SELECT CODCONFIG FROM PROVEEDORESCONFIG " & _
               "WHERE CODEMPRESA = " & codigo & " " & _
               "ORDER BY CODCONFIG"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCodigo
    End Function


    Public Function DsRecorrerDescripcion(ByVal codigo As Long, ByVal codEmpresa As Long) As DataTable
        dtDescripcion.Rows.Clear()
        sqlc = ser.Abrir
        sql = ""


        ' The inner join with MONEDA drops a configuration whose currency has no MONEDA row, and
        ' ISNULL turns a missing percentage or amount into 0.
        sql = "SELECT P.CODMONEDA AS CODMONEDA, ISNULL(P.PORCENTAJERETEN,0) AS PORCENTAJERETEN, " & _
               "ISNULL(P.IMPORTEMINRETEN,0) AS IMPORTEMINRETEN, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
               "RTRIM(M.DESMONEDA) AS DESMONEDA FROM PROVEEDORESCONFIG P " & _
               "INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
               "WHERE P.CODCONFIG = " & codigo & " AND  P.CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        ' Callers receive the shared dtDescripcion instance itself, so the next call clears the
        ' rows they hold.
        Return dtDescripcion
    End Function


End Class
