' Keeps the ORDENCOMPRAORIGEN rows of a company: it inserts, deletes and updates them, and reads
' them back as DataSets. Each write method opens a connection through ser.Abrir and starts a named
' ReadCommitted transaction on it. It then runs its statement and an auditoria.InsertarTabla call
' on the same command, so the data change and the audit entry commit or roll back together. Errors
' in a write are caught and reported as 0 or False rather than thrown. The connection,
' transaction, adapter and DataSet are class fields that every call overwrites, so one instance
' should run one call at a time.
Imports BD.ABD
Imports Funcion.Funcion
Imports SentAuditoria.Auditoria

Public Class OrdenCompraOrigen

    Dim sql As String
    Dim ser As New BD.ABD
    Dim max As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria

    Dim cmd As SqlClient.SqlCommand
    Dim ds As DataSet
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim cnn As SqlClient.SqlConnection
    Dim myTrans As SqlClient.SqlTransaction

    Dim strFecha As String
    Dim formato As New Globalization.CultureInfo("es-PY", True)
    Dim fecha As DateTime
    Dim b As DateTime

    Public Function Insertar(ByVal codOrigen As Long, ByVal codUsuario As Integer, _
    ByVal codEmpresa As String, _
    ByVal numOrigen As String, _
    ByVal desOrigen As String) As Integer

        Dim cantidad As Integer

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()

        Dim cmm As SqlClient.SqlCommand = cnn.CreateCommand
        ' The codOrigen argument is discarded: the key comes from max.MaximoMas1 over CODORIGEN,
        ' read on the open connection before the transaction starts.
        codOrigen = max.MaximoMas1("CODORIGEN", "ORDENCOMPRAORIGEN", cnn)

        ' A result of 0 becomes key 1.
        If codOrigen = 0 Then
            codOrigen = 1
        End If

        b = Date.Parse(Now().ToString(formato), formato)
        strFecha = b

        ' The transaction name given here is the one passed to Rollback in the Catch block.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenCompraOrigenInsertar")
        cmm.Connection = cnn
        cmm.Transaction = myTrans

        Try
            sql = ""
            sql = "INSERT INTO ORDENCOMPRAORIGEN" & _
            "(CODORIGEN, CODUSUARIO, CODEMPRESA, NUMORIGEN, DESCRIPCION, FECGRA)" & _
            " VALUES( " & codOrigen & ", " & codUsuario & ", @CODEMPRESA, " & _
            "@NUMORIGEN" & "," & _
            "@DESCRIPCION" & ",GETDATE())"
            cmm.CommandText = sql
            ' CLng throws on non-numeric codEmpresa text, which lands in the Catch block and gives
            ' 0. If numOrigen or desOrigen is Nothing, an empty string is stored instead.
            cmm.Parameters.AddWithValue("@CODEMPRESA", CLng(codEmpresa))
            cmm.Parameters.AddWithValue("@NUMORIGEN", If(numOrigen, ""))
            cmm.Parameters.AddWithValue("@DESCRIPCION", If(desOrigen, ""))
            cantidad = cmm.ExecuteNonQuery()
            ' The parameters are cleared before cmm, which still carries myTrans, is passed to the
            ' audit call.
            cmm.Parameters.Clear()
            ' The three numeric flags are 1,0,0 here, 0,0,1 in Eliminar and 0,1,0 in Modificar,
            ' marking insert, delete and update.
            auditoria.InsertarTabla("Origen de Orden de Compra", _
            "Codigo = " & numOrigen, "DESCRIPCION = " & desOrigen, 1, 0, _
            0, codUsuario, codEmpresa, cmm)
            myTrans.Commit()
            ' The caller gets the new key, so 0 means the insert failed.
            Return codOrigen
        Catch e As Exception
            Try
                myTrans.Rollback("OrdenCompraOrigenInsertar")
            Catch ex As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            Return 0
        Finally
            ' Finally runs after either Return, so the connection is closed on success and on
            ' failure.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    Public Function Eliminar(ByVal valor_de_la_clave_primaria As String, _
    ByVal numorigen As String, ByVal desorigen As String, ByVal codusuario As Long, _
    ByVal codempresa As Long) As Boolean

        Dim cantidad As Integer

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()

        Dim cmm As SqlClient.SqlCommand = cnn.CreateCommand

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, _
        "EliminarOrdenCompraOrigen")
        cmm.Connection = cnn
        cmm.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM ORDENCOMPRAORIGEN" & _
            " WHERE CODORIGEN = @CODORIGEN"
            cmm.CommandText = sql
            ' The key is trimmed before conversion, so " 12 " deletes CODORIGEN 12. Text that is
            ' not numeric throws inside Try and returns False.
            cmm.Parameters.AddWithValue("@CODORIGEN", CLng(valor_de_la_clave_primaria.Trim))
            ' If no row matches, zero rows are affected and the method still commits and returns
            ' True.
            cantidad = cmm.ExecuteNonQuery
            cmm.Parameters.Clear()

            ' The audit text comes from numorigen and desorigen as the caller passes them, not
            ' from the deleted row.
            auditoria.InsertarTabla("Origen de Orden de Compra", _
            "Codigo = " & numorigen, "DESCRIPCION = " & desorigen, 0, 0, _
            1, codusuario, codempresa, cmm)

            myTrans.Commit()
            Return True
        Catch e As Exception
            Try
                myTrans.Rollback("EliminarOrdenCompraOrigen")
            Catch ex As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    Public Function Modificar(ByVal codOrigen As Long, ByVal codUsuario As Integer,
    ByVal numOrigen As String, ByVal desOrigen As String, ByVal codempresa As Long) As Boolean

        Dim cantidad As Integer

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()

        Dim cmm As SqlClient.SqlCommand = cnn.CreateCommand

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenCompraOrigenModificar")
        cmm.Connection = cnn
        cmm.Transaction = myTrans

        Try
            sql = ""
            ' Only CODUSUARIO and DESCRIPCION change. NUMORIGEN and CODEMPRESA stay as stored, and
            ' numOrigen is used only in the audit text.
            sql = "UPDATE ORDENCOMPRAORIGEN " & _
             "SET CODUSUARIO = '" & codUsuario & "', " &
             " DESCRIPCION = @DESCRIPCION WHERE CODORIGEN = " & codOrigen & " "

            cmm.CommandText = sql
            cmm.Parameters.AddWithValue("@DESCRIPCION", If(desOrigen, ""))
            cantidad = cmm.ExecuteNonQuery
            cmm.Parameters.Clear()
            auditoria.InsertarTabla("Origen de Orden de Compra", _
            "Codigo = " & numOrigen, "DESCRIPCION = " & _
            desOrigen, 0, 1, 0, codUsuario, codempresa, cmm)

            myTrans.Commit()
            Return True
        Catch e As Exception
            Try
                myTrans.Rollback("OrdenCompraOrigenModificar")
            Catch ex As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try

            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Gives one table with the CODORIGEN of every row of the company. There is no Try here, so
    ''' errors from Abrir or Fill reach the caller.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal cod_empresa As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter
        da = New SqlClient.SqlDataAdapter("SELECT CODORIGEN " & _
        "FROM ORDENCOMPRAORIGEN WHERE CODEMPRESA = " & cod_empresa & "", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long,
    ByVal cod_empresa As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter
        ' RTRIM removes trailing spaces from NUMORIGEN. Because the filter uses both code and
        ' company, a code that belongs to another company returns an empty table.
        da = New SqlClient.SqlDataAdapter("SELECT CODORIGEN, DESCRIPCION, " & _
        "RTRIM(NUMORIGEN) AS NUMORIGEN  FROM ORDENCOMPRAORIGEN" &
        " WHERE CODORIGEN = " & codigo_de_busqueda & "" & _
        " AND CODEMPRESA = " & cod_empresa & " ", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

End Class
