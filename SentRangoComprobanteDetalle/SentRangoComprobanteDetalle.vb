''' <summary>
''' Reads and maintains DETPC rows, each found by company, branch, IP text and voucher code, and
''' PROVEEDORTIMBRADO rows, each found by supplier, stamp number and expedition point. Every method
''' passes the shared connection to ser.Abrir, points the one shared command at it, clears and
''' rebinds its parameters, runs its SQL and hands the connection to ser.Cerrar; Ultimo is the
''' exception and leaves the connection with the reader it returns. Each write runs in a named
''' ReadCommitted transaction that commits on success; an exception inside its Try is rolled back by
''' that name and the method returns False. Supplier-stamp writes also record an entry through
''' auditoria before committing. Command, connection, transaction, reader and result table are
''' instance fields that each call overwrites, so calls on one instance must not overlap, and a
''' DataTable returned by one load is reused by the next.
''' </summary>
Public Class SentRangoComprobanteDetalle
    ''' <summary>
    ''' Used only for the Descripcion_Tabla lookup whose result opens the audit text of the three
    ''' supplier-stamp write methods.
    ''' </summary>
    Dim objFuncion As Funcion.Funcion = New Funcion.Funcion()
    Dim ser As BD.ABD
    ''' <summary>
    ''' sqlc and cmd are created once in New and reused by every method. That is why each method
    ''' sets cmd.Connection again and clears cmd.Parameters before binding its own: parameters from
    ''' the previous call stay on the same object.
    ''' </summary>
    Dim sqlc As SqlClient.SqlConnection
    Dim cmd As SqlClient.SqlCommand
    ''' <summary>
    ''' Holds the transaction of the most recent write only; each write method replaces it after
    ''' ser.Abrir and attaches it to cmd.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction
    Dim sql As String
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' Holds the last reader opened. Every method closes its own reader before returning, except
    ''' Ultimo, which hands it to its caller.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim ds As DataSet
    ''' <summary>
    ''' The table named "Resultado" that both Cargar methods clear, fill and return. The caller gets
    ''' the same instance every time, so a later load empties the rows it holds. Rows.Clear keeps
    ''' the columns and Fill adds any missing ones, so the columns of both queries build up on this
    ''' instance.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Receives one entry for each supplier-stamp insert, update or delete, always before that
    ''' write commits.
    ''' </summary>
    Dim auditoria As New SentAuditoria.Auditoria
  

    ''' <summary>
    ''' BeginTransaction and ExecuteReader need an open connection, so every method passes this
    ''' connection to ser.Abrir before using it.
    ''' </summary>
    Public Sub New()
        ser = New BD.ABD
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dt = New DataTable("Resultado")

        cmd = New SqlClient.SqlCommand
        sqlc = New SqlClient.SqlConnection
    End Sub

    ''' <summary>
    ''' Adds one DETPC row for the company, branch, IP and voucher key that the other DETPC methods
    ''' later search, update and delete by. Dates travel as string parameters, so the text given for
    ''' FechaDesde and FechaHasta is what the server receives.
    ''' </summary>
    Public Function Insertar(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal Rango1 As Long, ByVal Rango2 As Long, ByVal ULTIMO As Long, ByVal NroTimbrado As String, ByVal Impresora As String, ByVal Codigo_Usuario As Long, Optional ByVal FechaDesde As String = "GETDATE()", Optional ByVal FechaHasta As String = "GETDATE() + 365") As Boolean
        ser.Abrir(sqlc)

        ' The name given here must match the one passed to Rollback in the Catch below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarDetPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Long codes and range values go into the SQL text as their decimal digits; text
            ' values are bound below as parameters.
            sql = "INSERT INTO DETPC(CODEMPRESA,CODSUCURSAL, IP,CODCOMPROBANTE, RANGO1, RANGO2, ULTIMO, NROTIMBRADO, INICIOVALIDEZ, VALIDEZ, IMPRESORA) VALUES ( " & Codigo_Empresa & ", " & Codigo_Sucursal & ", @IP, " & Codigo_Comprobante & " ," & Rango1 & ", " & Rango2 & "," & ULTIMO & ",@NROTIMBRADO,@FECHADESDE,@FECHAHASTA,@IMPRESORA)"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' If(x, "") binds an empty string where a caller passes Nothing, so every named
            ' placeholder in the SQL has a value.
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Parameters.AddWithValue("@NROTIMBRADO", If(NroTimbrado, ""))
            cmd.Parameters.AddWithValue("@FECHADESDE", If(FechaDesde, ""))
            cmd.Parameters.AddWithValue("@FECHAHASTA", If(FechaHasta, ""))
            cmd.Parameters.AddWithValue("@IMPRESORA", If(Impresora, ""))
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                ' The rollback uses the same transaction name. If it raises a SqlException, both
                ' branches still return False, so the caller sees only False.
                myTrans.Rollback("InsertarDetPc")
            Catch ex2 As SqlClient.SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try

            Return False
        Finally
            ' Runs after either Return, so the connection is handed back on success and on
            ' failure.
            ser.Cerrar(sqlc)
        End Try
    End Function


   
    ''' <summary>
    ''' Reports whether at least one DETPC row exists for the given IP, branch, company and voucher
    ''' code.
    ''' </summary>
    Public Function ExisteDetPc(ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Comprobante As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        ' The CASE turns the count into the text 'False' or 'True'. For example, two matching rows
        ' give count 2, which is greater than 0, so the column is 'True' and the method returns
        ' True. No match gives 0, so 'False'.
        sql = "select case when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and codcomprobante = " & Codigo_Comprobante & ") <= 0  then 'False' when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and codcomprobante = " & Codigo_Comprobante & ") > 0  then 'True' end as Existe "

        Try
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            dr = cmd.ExecuteReader()

            ' An error while reading or comparing is caught here and swallowed. Control then
            ' leaves the function without a Return, so VB yields the Boolean default, False.
            Try
                dr.Read()
                If dr("Existe") = "True" Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
            Finally
                ' The reader is closed before the connection is handed back, because a connection
                ' with an open reader cannot run another command.
                dr.Close()
                ser.Cerrar(sqlc)
            End Try
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Deletes every DETPC row matching the four values. It returns True after Commit whether or
    ''' not any row was deleted, because the affected-row count is not checked.
    ''' </summary>
    Public Function Eliminar(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarDetPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM DETPC WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarDetPc")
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

    ''' <summary>
    ''' Overwrites the range, last number, stamp, validity dates and printer of the DETPC row with
    ''' the given key. It returns True even when no row matches.
    ''' </summary>
    Public Function Modificar(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal Rango1 As Long, ByVal Rango2 As Long, ByVal ultimo As Long, ByVal NroTimbrado As String, ByVal Impresora As String, ByVal Codigo_Usuario As Long, Optional ByVal FechaDesde As String = "GETDATE()", Optional ByVal FechaHasta As String = "GETDATE() + 365") As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "UPDATE DETPC SET RANGO1 = " & Rango1 & ", RANGO2 = " & Rango2 & ",ULTIMO = " & ultimo & ", NROTIMBRADO = @NROTIMBRADO, INICIOVALIDEZ = @FECHADESDE, VALIDEZ = @FECHAHASTA, IMPRESORA = @IMPRESORA WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NROTIMBRADO", If(NroTimbrado, ""))
            cmd.Parameters.AddWithValue("@FECHADESDE", If(FechaDesde, ""))
            cmd.Parameters.AddWithValue("@FECHAHASTA", If(FechaHasta, ""))
            cmd.Parameters.AddWithValue("@IMPRESORA", If(Impresora, ""))
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Shows the full exception text in a message box before the rollback, so the method
            ' does not return until the box is closed.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarPc")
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

    ''' <summary>
    ''' Lists every DETPC row for one company, branch and IP, together with the voucher-type number
    ''' and description, as a DataTable.
    ''' </summary>
    Public Function CargarDetPc(ByVal Codigo_empresa As Long, ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long) As DataTable
        dt.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The inner join leaves out DETPC rows whose voucher code has no TIPOCOMPROBANTE row.
        ' RTRIM removes trailing padding from the text columns, and a NULL stamp number comes back
        ' as an empty string.
        sql = "SELECT ISNULL(D.CODCOMPROBANTE,0) AS CODCOMPROBANTE, RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, RTRIM(D.IMPRESORA) AS IMPRESORA, D.RANGO1, D.RANGO2, D.ULTIMO, ISNULL(D.NROTIMBRADO,'') AS NROTIMBRADO, ISNULL(D.INICIOVALIDEZ,0) AS INICIOVALIDEZ, ISNULL(D.VALIDEZ,0) AS VALIDEZ, D.CODSUCURSAL, D.IP " & _
                "FROM DETPC D INNER JOIN TIPOCOMPROBANTE T ON D.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
                "WHERE D.CODEMPRESA = " & Codigo_empresa & " AND D.CODSUCURSAL = " & Codigo_Sucursal & "  AND D.IP = @IP"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            da = New SqlClient.SqlDataAdapter(cmd)
            ' A query error is swallowed by the empty Catch, so the method returns dt holding
            ' whatever rows Fill added, possibly none.
            da.Fill(dt)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Returns an open reader over the ULTIMO and IMPRESORA columns of the matching row, with NULLs
    ''' turned into 0 and ''. The caller owns the reader: it must call Read before taking the values
    ''' and must close it. This method does not call ser.Cerrar, so the connection stays in use
    ''' while the reader is open.
    ''' </summary>
    Public Function Ultimo(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As SqlClient.SqlDataReader
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(D.ULTIMO,0) AS ULTIMO, ISNULL(RTRIM(D.IMPRESORA),'') AS IMPRESORA FROM DETPC D WHERE D.CODEMPRESA = " & Codigo_empresa & " AND D.CODSUCURSAL = " & Codigo_Sucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & Codigo_comprobante

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader()
            Return dr
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Sets only the ULTIMO column of the matching DETPC row, inside its own transaction, and
    ''' leaves all other columns as they are.
    ''' </summary>
    Public Function ModificarUltimo(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal ultimo As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarUltimoPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarUltimoPc")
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

    ''' <summary>
    ''' Stores the discount values and the user code of whoever set them on the matching row. Both
    ''' discount values are bound as text parameters, and Nothing becomes an empty string.
    ''' </summary>
    Public Function ModificarDescuento(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal descuento As String, ByVal totaldescuento As String, ByVal Codigo_Usuario As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarDescuento")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The user code goes into USUDESCUENTO as literal digits; ModificarActivoDetpc with
            ' activo 0 sets that column back to NULL.
            sql = "UPDATE DETPC SET DESCUENTO = @DESCUENTO, TOTALDESCUENTO = @TOTALDESCUENTO, USUDESCUENTO =  " & Codigo_Usuario & " WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCUENTO", If(descuento, ""))
            cmd.Parameters.AddWithValue("@TOTALDESCUENTO", If(totaldescuento, ""))
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarDescuento")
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

    ''' <summary>
    ''' Works like ExisteDetPc, but counts only rows with activo=1, so an existing row that is
    ''' inactive gives False.
    ''' </summary>
    Public Function ActivoDetPc(ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Comprobante As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "select case when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and codcomprobante = " & Codigo_Comprobante & " and activo=1) <= 0  then 'False' when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and codcomprobante = " & Codigo_Comprobante & " and activo=1) > 0  then 'True' end as Existe "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader()

            Try
                dr.Read()
                If dr("Existe") = "True" Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
            Finally
                dr.Close()
                ser.Cerrar(sqlc)
            End Try
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Same active check without a voucher code: True when any voucher row for that IP, branch and
    ''' company has activo=1.
    ''' </summary>
    Public Function ActivoDetPc_sincomprobante(ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "select case when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and activo=1) <= 0  then 'False' when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and activo=1) > 0  then 'True' end as Existe "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader()

            Try
                dr.Read()
                If dr("Existe") = "True" Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
            Finally
                dr.Close()
                ser.Cerrar(sqlc)
            End Try
        Finally
        End Try
    End Function


    ''' <summary>
    ''' Sets ACTIVO on one voucher row of a machine or on all of them. Setting it to 0 also clears
    ''' the discount fields.
    ''' </summary>
    Public Function ModificarActivoDetpc(ByVal Codigo_Empresa As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Ip As String, ByVal Codigo_Comprobante As Long, ByVal Codigo_Usuario As Long, ByVal activo As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarActivoDetpc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            ' Only 0 and 1 are handled. With 0, the discount, total discount and discount user are
            ' reset as well. With 1, only ACTIVO changes, so an existing discount stays. In both
            ' cases a Codigo_Comprobante above 0 limits the update to that voucher; 0 or below
            ' updates every voucher row for the IP, company and branch.
            Select Case activo
                Case 0
                    sql = ""
                    If Codigo_Comprobante > 0 Then
                        sql = "UPDATE DETPC SET ACTIVO = " & activo & ", DESCUENTO = 0, TOTALDESCUENTO = 0, USUDESCUENTO = NULL WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante
                    Else
                        sql = "UPDATE DETPC SET ACTIVO = " & activo & ", DESCUENTO = 0, TOTALDESCUENTO = 0, USUDESCUENTO = NULL WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " "
                    End If

                Case 1
                    sql = ""
                    If Codigo_Comprobante > 0 Then
                        sql = "UPDATE DETPC SET ACTIVO = " & activo & " WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & Codigo_Comprobante
                    Else
                        sql = "UPDATE DETPC SET ACTIVO = " & activo & " WHERE IP = @IP AND CODEMPRESA = " & Codigo_Empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " "
                    End If

            End Select


            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarActivoDetpc")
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

    ''' <summary>
    ''' Issues the same query as ActivoDetPc_sincomprobante and gives the same True/False result for
    ''' the same IP, branch and company.
    ''' </summary>
    Public Function ActivoPc(ByVal Codigo_Ip As String, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "select case when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and activo=1) <= 0  then 'False' when (SELECT count(*) as cantidad FROM DETPC where codempresa = " & Codigo_Empresa & " and ip = @IP and codsucursal = " & Codigo_Sucursal & " and activo=1) > 0  then 'True' end as Existe "

        Try
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            dr = cmd.ExecuteReader()

            Try
                dr.Read()
                If dr("Existe") = "True" Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
            Finally
                dr.Close()
                ser.Cerrar(sqlc)
            End Try
        Finally
        End Try
    End Function


    ''' <summary>
    ''' Returns the TOTALDESCUENTO of the matching row as a Decimal, with NULL read as 0; for
    ''' example, a NULL column returns 0 and 15.5 returns 15.5.
    ''' </summary>
    Public Function MaximoDescuento(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As Decimal
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(D.TOTALDESCUENTO,0) AS MAXIMO FROM DETPC D WHERE D.CODEMPRESA = " & Codigo_empresa & " AND D.CODSUCURSAL = " & Codigo_Sucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & Codigo_comprobante

        Try
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            dr = cmd.ExecuteReader()
            ' The result of Read is not checked. When no row matches, reading the column throws,
            ' and the Finally still closes the reader and connection.
            dr.Read()
            ' Reader lookup by name falls back to a case-insensitive match, so "maximo" finds the
            ' column aliased MAXIMO.
            Return dr("maximo")
        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as MaximoDescuento, but reads TOTALCOMISION, with NULL as 0. With no matching
    ''' row the column read throws.
    ''' </summary>
    Public Function MaximaComision(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As Decimal
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT isnull(D.TOTALCOMISION,0) AS MAXIMO FROM DETPC D WHERE D.codempresa = " & Codigo_empresa & " And D.CODSUCURSAL = " & Codigo_Sucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & Codigo_comprobante

        Try
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            cmd.Connection = sqlc
            dr = cmd.ExecuteReader()
            dr.Read()
            Return dr("maximo")
        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Adds a stamp record for a supplier and logs it through auditoria inside the same
    ''' transaction. An exception from either the insert or the audit call rolls back the insert.
    ''' </summary>
    Public Function InsertarPROVEEDORTIMBRADO(ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal NroTimbrado As String, ByVal DesdeNumero As String, ByVal HastaNumero As String, ByVal Codigo_Usuario As Long, ByVal PuntoExp As String, ByVal Fec_inicio_validez As String, ByVal Fec_validez As String, ByVal Estado As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarDetPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "/*DECLARE @CODRANGO NUMERIC(9,0)*/ /*SET @CODRANGO = (SELECT ISNULL(MAX(CODRANGO),0) + 1 FROM RANGOSACTIVOS )*/INSERT INTO PROVEEDORTIMBRADO(CODEMPRESA, CODPROVEEDOR, NUMTIMBRADO, FECHAINICIOVALIDEZ, FECHAVALIDEZ, DESDENUMERO, HASTANUMERO, PUNTOEXPEDICION, ESTADOTIMBRADO) VALUES (/*@CODRANGO,*/ " & Codigo_Empresa & ", " & Codigo_Proveedor & " ,@NUMTIMBRADO, @FECHAINICIO,@FECHAVALIDEZ, @DESDENUMERO, @HASTANUMERO ,@PUNTOEXP," & Estado & ")"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMTIMBRADO", If(NroTimbrado, ""))
            cmd.Parameters.AddWithValue("@FECHAINICIO", If(Fec_inicio_validez, ""))
            cmd.Parameters.AddWithValue("@FECHAVALIDEZ", If(Fec_validez, ""))
            ' A single space is appended to the start number before it is bound, so the stored
            ' value is the given text plus a trailing space.
            cmd.Parameters.AddWithValue("@DESDENUMERO", If(DesdeNumero, "") & " ")
            cmd.Parameters.AddWithValue("@HASTANUMERO", If(HastaNumero, ""))
            cmd.Parameters.AddWithValue("@PUNTOEXP", If(PuntoExp, ""))
            cmd.ExecuteNonQuery()
            ' The parameters are cleared so the audit call gets cmd, still bound to myTrans, with
            ' an empty parameter collection.
            cmd.Parameters.Clear()

            ' The three numeric flags are 1,0,0 here, 0,1,0 in the update and 0,0,1 in the delete.
            ' The audit text is a concatenation of the raw values.
            auditoria.InsertarTabla("PROVEEDORTIMBRADO", "NUMPROVEEDOR=" & objFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", (Codigo_Proveedor), Codigo_Empresa), _
                                    "  DESDENUMERO= " & DesdeNumero & " HASTANUMERO= " & HastaNumero & "  NUMTIMBRADO=" & NroTimbrado & "  FECHAINICIOVALIDEZ=" & Fec_inicio_validez & "  FECHAVALIDEZ=" & Fec_validez & "  PUNTOEXPEDICION=" & PuntoExp, 1, 0, 0, Codigo_Usuario, Codigo_Empresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarDetPc")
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

    ''' <summary>
    ''' Updates a supplier stamp's number range, dates and state, and records an audit entry before
    ''' committing.
    ''' </summary>
    Public Function ModificarPROVEEDORTIMBRADO(ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal NroTimbrado As String, ByVal DesdeNumero As String, ByVal HastaNumero As String, ByVal Codigo_Usuario As Long, ByVal PuntoExp As String, ByVal Fec_inicio_validez As String, ByVal Fec_validez As String, ByVal Estado As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The row is found by supplier, stamp number and expedition point, not by company.
            ' Because @PUNTOEXP appears in both SET and WHERE, the expedition point keeps its
            ' value, and changing it needs a delete and a new insert.
            sql = "UPDATE PROVEEDORTIMBRADO SET DESDENUMERO = @DESDENUMERO, HASTANUMERO = @HASTANUMERO,PUNTOEXPEDICION = @PUNTOEXP, FECHAINICIOVALIDEZ = @FECHAINICIO, FECHAVALIDEZ = @FECHAVALIDEZ, ESTADOTIMBRADO = " & Estado & " WHERE CODPROVEEDOR= " & Codigo_Proveedor & " AND NUMTIMBRADO= @NUMTIMBRADO AND PUNTOEXPEDICION= @PUNTOEXP"

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESDENUMERO", If(DesdeNumero, ""))
            cmd.Parameters.AddWithValue("@HASTANUMERO", If(HastaNumero, ""))
            cmd.Parameters.AddWithValue("@PUNTOEXP", If(PuntoExp, ""))
            cmd.Parameters.AddWithValue("@FECHAINICIO", If(Fec_inicio_validez, ""))
            cmd.Parameters.AddWithValue("@FECHAVALIDEZ", If(Fec_validez, ""))
            cmd.Parameters.AddWithValue("@NUMTIMBRADO", If(NroTimbrado, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Called after the parameters are cleared and before Commit; the 0,1,0 flags set this
            ' entry apart from the insert and delete entries.
            auditoria.InsertarTabla("PROVEEDORTIMBRADO", "NUMPROVEEDOR=" & objFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", (Codigo_Proveedor), Codigo_Empresa), _
                                 "  DESDENUMERO=" & DesdeNumero & "  HASTANUMERO=" & HastaNumero & "  NUMTIMBRADO=" & NroTimbrado & "  FECHAINICIOVALIDEZ=" & Fec_inicio_validez & "  FECHAVALIDEZ=" & Fec_validez & "  PUNTOEXPEDICION=" & PuntoExp, 0, 1, 0, Codigo_Usuario, Codigo_Empresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' As in Modificar, the exception text is shown in a message box before rolling back.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarPc")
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

    ''' <summary>
    ''' Deletes the supplier stamp found by supplier, stamp number and expedition point. The range
    ''' and date arguments appear only in the audit text.
    ''' </summary>
    Public Function EliminarPROVEEDORTIMBRADO(ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal NroTimbrado As String, ByVal CODUSUARIO As Long, ByVal DesdeNumero As Long, ByVal HastaNumero As Long, ByVal fecha_inicio_validez As String, ByVal fecha_validez As String, ByVal PuntoExp As String) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarDetPc")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM PROVEEDORTIMBRADO WHERE CODPROVEEDOR = " & Codigo_Proveedor & " AND NUMTIMBRADO = @NUMTIMBRADO AND PUNTOEXPEDICION = @PUNTOEXP"

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMTIMBRADO", If(NroTimbrado, ""))
            cmd.Parameters.AddWithValue("@PUNTOEXP", If(PuntoExp, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Flags 0,0,1. Unlike the insert and update entries, this audit text does not include
            ' PUNTOEXPEDICION.
            auditoria.InsertarTabla("PROVEEDORTIMBRADO", "NUMPROVEEDOR=" & objFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", (Codigo_Proveedor), Codigo_Empresa), _
                                  "  DESDENUMERO=" & DesdeNumero & "  HASTANUMERO=" & HastaNumero & "  NUMTIMBRADO=" & NroTimbrado & "  FECHAINICIOVALIDEZ=" & fecha_inicio_validez & "  FECHAVALIDEZ=" & fecha_validez, 0, 0, 1, CODUSUARIO, Codigo_Empresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarDetPc")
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

    ''' <summary>
    ''' Lists every supplier stamp of one company with the supplier's name and number, formatting
    ''' the dates and state for display.
    ''' </summary>
    Public Function CargarDetPcPROVEEDORTIMBRADO(ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As DataTable
        dt.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Style 103 formats dates as dd/mm/yyyy, and a NULL date becomes ''. The name joins
        ' NOMBRE, a space and APELLIDO; if either is NULL the whole join is NULL, which ISNULL
        ' turns into ''. ESTADOTIMBRADO 1 shows 'SI', and any other value, NULL included, shows
        ' 'NO'.
        sql = "SELECT ISNULL(PT.CODPROVEEDOR,0) AS CODPROVEEDOR, ISNULL(RTRIM(P.NOMBRE)+' '+RTRIM(P.APELLIDO),'') AS APELLIDO, PT.DESDENUMERO, PT.HASTANUMERO, ISNULL(RTRIM(PT.PUNTOEXPEDICION),'') AS PUNTOEXPEDICION , ISNULL(RTRIM(PT.NUMTIMBRADO),'') AS NUMTIMBRADO , ISNULL(CONVERT(VARCHAR(10), PT.FECHAINICIOVALIDEZ, 103),'') AS FECHAINICIOVALIDEZ, ISNULL(CONVERT(VARCHAR(10), PT.FECHAVALIDEZ, 103),'') AS FECHAVALIDEZ, CASE PT.ESTADOTIMBRADO WHEN 1 THEN 'SI' ELSE 'NO' END AS ESTADOTIMBRADO, P.NUMPROVEEDOR AS NUMPROVEEDOR FROM PROVEEDORTIMBRADO PT INNER JOIN PROVEEDOR P ON PT.CODPROVEEDOR = P.CODPROVEEDOR WHERE PT.CODEMPRESA = " & Codigo_empresa

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            ' On a query error a fixed message is shown, and dt is still returned with whatever
            ' rows were loaded.
            MsgBox("Error en consulta a base de datos")
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Like the list above, but limited to one supplier, with a different name column and the dates
    ''' placed earlier in the column order.
    ''' </summary>
    Public Function CargarDetPcPROVEEDORTIMBRADO_BUSCAR(ByVal Codigo_empresa As Long, ByVal Codigo_Proveedor As Long) As DataTable
        dt.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' APELLIDO shows the trimmed surname, or the trimmed first name when the surname is blank.
        ' A NULL surname fails the = '' test and falls to the ELSE branch, so it comes back NULL.
        sql = "SELECT PT.CODPROVEEDOR AS CODPROVEEDOR, CASE WHEN RTRIM(LTRIM(P.APELLIDO))= '' THEN RTRIM(LTRIM(P.NOMBRE)) ELSE RTRIM(LTRIM(P.APELLIDO)) END AS APELLIDO, ISNULL(RTRIM(PT.PUNTOEXPEDICION),'') AS PUNTOEXPEDICION, ISNULL(RTRIM(PT.NUMTIMBRADO),'') AS NUMTIMBRADO, ISNULL(CONVERT(VARCHAR(10), PT.FECHAINICIOVALIDEZ, 103),'') AS FECHAINICIOVALIDEZ,  ISNULL(CONVERT(VARCHAR(10), PT.FECHAVALIDEZ, 103),'') AS FECHAVALIDEZ, PT.DESDENUMERO, PT.HASTANUMERO, CASE PT.ESTADOTIMBRADO WHEN 1 THEN 'SI' ELSE 'NO' END AS ESTADOTIMBRADO, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR FROM PROVEEDORTIMBRADO PT INNER JOIN PROVEEDOR P ON PT.CODPROVEEDOR = P.CODPROVEEDOR WHERE PT.CODEMPRESA = " & Codigo_empresa & " AND PT.CODPROVEEDOR = " & Codigo_Proveedor
        
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            MsgBox("Error en consulta a base de datos")
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function
End Class
