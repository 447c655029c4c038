''' <summary>
''' Adds, updates and deletes rows of the RESPONSABLERECEPCION table and reads them back. Each write
''' opens the shared connection, starts a named transaction and runs its SQL, then passes the same
''' command to the audit log, so the change and its audit entry commit or roll back together. The
''' two read methods refill DataTables held in fields. Because the connection, command, transaction
''' and tables are instance fields, calls on one instance must not overlap.
''' </summary>
Public Class ResponsableRecepcion

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As New SqlClient.SqlConnection
    Private cmd As New SqlClient.SqlCommand
    Private myTrans As SqlClient.SqlTransaction
    Private sql As String
    ''' <summary>
    ''' Returned to callers by reference and cleared on the next call, so a caller holding an
    ''' earlier result sees it emptied and refilled.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter

    Public Function Insertar(codigo As String, descripcion As String, codUsuario As Long, codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        ' The name given here is the one Rollback uses in the Catch block below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRGasto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is the current maximum plus one, for example 7 becomes 8, or 1 for an
            ' empty table through ISNULL. UPDLOCK with HOLDLOCK keeps the range locked until
            ' commit, so two concurrent inserts cannot read the same maximum.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODRESPONSABLERECEPCION), 0) + 1 FROM RESPONSABLERECEPCION WITH (UPDLOCK, HOLDLOCK)) " & _
                  "INSERT INTO RESPONSABLERECEPCION(CODRESPONSABLERECEPCION, NUMRESPONSABLERECEPCION, DESRESPONSABLERECEPCION, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                  "VALUES(@CODIGO, @NUMRESPONSABLE, @DESRESPONSABLE, " & codUsuario & ", " & codEmpresa & ", GETDATE())"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' A Nothing argument is sent as an empty string rather than leaving the parameter
            ' without a value.
            cmd.Parameters.AddWithValue("@NUMRESPONSABLE", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESRESPONSABLE", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            ' The insert's parameters are cleared so they do not stay on the command handed to the
            ' audit call.
            cmd.Parameters.Clear()
            'AUDITORIA
            auditoria.InsertarTabla("Responsable de Gasto", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)
            ' Commit is reached only after both the insert and the audit entry succeed on this
            ' transaction.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarRGasto")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then Return False
            End Try
            ' Every failure, including one during rollback, ends as False and no exception reaches
            ' the caller.
            Return False
        Finally
            ' The connection is closed on success and on failure alike.
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' The row is matched by the internal key codigo. numcodigo is used only for the audit entry,
    ''' and the stored number and company are left unchanged.
    ''' </summary>
    Public Function Modificar(codigo As Long, numcodigo As String, descripcion As String, codUsuario As Long, codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarRGasto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' If no row matches, the update affects nothing but still commits and returns True.
            sql = "UPDATE RESPONSABLERECEPCION SET DESRESPONSABLERECEPCION = @DESRESPONSABLE, CODUSUARIO = " & codUsuario & ", " & _
                  "FECGRA = GETDATE() WHERE CODRESPONSABLERECEPCION = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESRESPONSABLE", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            'AUDITORIA
            auditoria.InsertarTabla("Responsable de Gasto", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarRGasto")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then Return False
            End Try
            ' This method differs from Insertar and Eliminar in that it shows the exception text
            ' in a message box before returning False.
            MsgBox(ex.ToString())
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' The delete uses only codigo. numcodigo and descripcion are only recorded in the audit entry.
    ''' </summary>
    Public Function Eliminar(codigo As Long, numcodigo As String, descripcion As String, codUsuario As Long, codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarRGasto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM RESPONSABLERECEPCION WHERE CODRESPONSABLERECEPCION = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'AUDITORIA
            auditoria.InsertarTabla("Responsable de Gasto", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarRGasto")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then Return False
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' The argument is matched against CODEMPRESA, so the result lists every code belonging to that
    ''' company.
    ''' </summary>
    Public Function DsRecorrerCodigo(codigo As Long) As DataTable

        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODRESPONSABLERECEPCION FROM RESPONSABLERECEPCION WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            ' Errors are swallowed, so a failed query returns an empty or partly filled table.
            da.Fill(dtCodigo)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo

    End Function

    Public Function DsRecorrerDescripcion(codigo As Long) As DataTable

        ' Rows are cleared first so results do not pile up across calls on the same instance.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' RTRIM strips trailing padding from the stored number and description.
        sql = "SELECT RTRIM(NUMRESPONSABLERECEPCION) AS NUMRESPONSABLERECEPCION, RTRIM(DESRESPONSABLERECEPCION) AS DESRESPONSABLERECEPCION " & _
              "FROM RESPONSABLERECEPCION WHERE CODRESPONSABLERECEPCION = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Unlike DsRecorrerCodigo, this method rethrows the error to the caller after the
            ' Finally block closes the connection.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function

End Class
