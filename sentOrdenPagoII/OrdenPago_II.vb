' Manages payment orders (ORDENPAGO), their detail lines (ORDENPAGODETALLE) and the link from each
' purchase (COMPRAS.NROORDEN) back to its order. The write methods (Insertar, InsertarCOPIA,
' Modificar, ModificarCOPIA, Eliminar, EliminarCOPIA) each open their own connection, start a
' named transaction and bind one command to it. They run their statements and an audit entry on
' that command, then commit, or roll back on any exception. The read methods fill DataSets or the
' shared dtDetalle table for the caller. Connections, readers, transactions and the SQL text are
' class-level fields that every call reassigns, so an instance serves one call at a time.
Imports BD
Imports System.Data.SqlClient
Imports Funcion
Imports SentAuditoria
Imports System.Globalization

Public Class OrdenPago_II

    ''' <summary>
    ''' Shared SQL text buffer; every method overwrites it before each statement, so it only holds
    ''' the most recent statement.
    ''' </summary>
    Dim sql As String
    ''' <summary>
    ''' Helper used by every write method to build the sucursal, proveedor and moneda texts passed
    ''' to the audit call, each looked up by code and company.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Receives one movement per insert, update or delete, called with the transaction-bound
    ''' command just before Commit so it is part of the same unit of work.
    ''' </summary>
    Dim auditoria As New SentAuditoria.Auditoria

    Dim cmd As SqlCommand
    Dim ds As DataSet
    ''' <summary>
    ''' Connection helper used by DsRecorrerDescripcion; DecimalPredeterminada and both
    ''' detail-search methods replace it with a fresh BD.ABD before opening.
    ''' </summary>
    Dim ser As New ABD
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection

    ''' <summary>
    ''' Transaction of the write in progress; each write method replaces it, so a second concurrent
    ''' call on the same instance would overwrite the first one's transaction.
    ''' </summary>
    Dim myTrans As SqlTransaction
    Dim max As New Funcion.Funcion
    ''' <summary>
    ''' Receives the current time as text at the start of each write method.
    ''' </summary>
    Dim strFecha As String

    ''' <summary>
    ''' Spanish (Paraguay) culture with user overrides enabled, used to round-trip the current time.
    ''' </summary>
    Dim formato As New CultureInfo("es-PY", True)
    Dim fecha As DateTime
    Dim b As DateTime

    ''' <summary>
    ''' Shared result table for both detail-search methods, which clear its rows and refill it, so
    ''' every caller gets the same instance back. The parameters named dtDetalle in InsertarCOPIA,
    ''' Eliminar and ModificarCOPIA hide this field inside those methods.
    ''' </summary>
    Dim dtDetalle As New DataTable("DETALLE")

    ''' <summary>
    ''' Creates one order header for a single purchase (or none) and returns the new NROORDEN, or 0
    ''' when anything fails and the transaction is rolled back. Amounts and rates go to the server
    ''' as text, exactly as received.
    ''' </summary>
    Public Function Insertar(ByVal Codigo_Usuario As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal cotizacion2 As String, ByVal Fecha_Compra As String, ByVal Total_Compra As String, ByVal CodCompras As String, ByVal ConceptoOrden As String) As Long

        cnn = New SqlConnection
        Dim AbrirConexcion As New BD.ABD
        cnn = AbrirConexcion.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand

        ' Formats Now under es-PY and parses it back. The general format keeps only whole seconds,
        ' so b carries no fraction of a second.
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b

        'inicia transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoInsertar")

        ' The command must carry the transaction, because SqlClient refuses to run a command on a
        ' connection with a pending transaction unless the command is enlisted in it.
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Dim ESTADO As Long

        Try

            ' Val returns 0 for "", "0" or text that does not start with a number, so any of these
            ' marks the order as having no purchase. The "NULL" marker is turned into DBNull when
            ' the parameter is added.
            If Val(CodCompras) = 0 Then CodCompras = "NULL"

            ESTADO = 1

            Dim maxOrden As Long

            ' The next order number is taken per company as MAX + 1 inside the transaction under
            ' ReadCommitted isolation. For example, with 41 as the highest NROORDEN for the
            ' company, the new order gets 42.
            sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO " & _
                    "WHERE CODEMPRESA = " & Codigo_Empresa & ""

            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' When the company has no orders, MAX yields NULL and adding 1 to DBNull throws. The
            ' empty Catch swallows that, maxOrden stays 0, and the Finally turns it into 1.
            Try
                dr.Read()
                maxOrden = dr.Item("MAXORDEN") + 1
            Catch
            Finally
                ' The reader must be closed before the INSERT runs, because a connection with an
                ' open reader cannot execute another command.
                dr.Close()
                If maxOrden = 0 Then maxOrden = 1
            End Try
                sql = ""
            ' Codes, user, company and ESTADO (always 1 here) are concatenated into the text. The
            ' date, concept, amount, rates and purchase are parameters, and FECGRA takes the
            ' server's time from getdate().
            sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, " & _
                 "CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO,  " & _
                 "IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, " & _
                 "COTIZACION2, ESTADO, CODCOMPRA)  " & _
                 "VALUES (" & maxOrden & ", " & Codigo_Moneda & ", " & _
                  Codigo_Proveedor & ", " & Codigo_Sucursal & ",  " & _
                  "@FECORDEN, @CONCEPTO, @IMPORTE, " & Codigo_Usuario & "," & Codigo_Empresa & ", getdate ()" & _
                  ", @COTIZACION1, @COTIZACION2, " & ESTADO & ", @CODCOMPRA)"

                cmd.CommandText = sql
            ' If(x, "") replaces a Nothing string with an empty string. Without it, AddWithValue
            ' would hold a null value, and the command would fail to supply that parameter.
            cmd.Parameters.AddWithValue("@FECORDEN", If(Fecha_Compra, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(ConceptoOrden, ""))
            cmd.Parameters.AddWithValue("@IMPORTE", Total_Compra)
            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            ' Both branches are cast to Object so the If operator has a common type. DBNull.Value
            ' stores SQL NULL when the purchase code was normalised to "NULL" above.
            cmd.Parameters.AddWithValue("@CODCOMPRA", If(CodCompras = "NULL", CObj(DBNull.Value), CObj(CodCompras)))
            cmd.ExecuteNonQuery()
            ' Clearing keeps these parameter names from clashing with anything the audit call adds
            ' to the same command.
            cmd.Parameters.Clear()

            ' The audit call receives cmd, which is still enlisted in myTrans, and runs before
            ' Commit. The trailing flags 1, 0, 0 are the insert pattern; the update methods pass
            ' 0, 1, 0 and the delete methods 0, 0, 1.
            auditoria.InsertarMovimiento("Orden de Pago", _
                                        sentFuncion.Descripcion_Tabla("DESSUCURSAL", _
                                       "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), _
                                        " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", _
                                        "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), _
                                         maxOrden, _
                                         sentFuncion.Descripcion_Tabla("DESMONEDA", _
                                         "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, Fecha_Compra, Fecha_Compra, ConceptoOrden, Total_Compra, "", 1, 0, 0, _
                                         Codigo_Usuario, Codigo_Empresa, cmd)

            'confirmar transaccion
            myTrans.Commit()

            ' The Finally block still closes the connection after this Return.
            Return maxOrden

        Catch ex As Exception
            ' Rollback uses the same name given to BeginTransaction. A SqlException from the
            ' rollback itself is swallowed, and the method returns 0 on either path.
            Try
                'transaccion abortada
                myTrans.Rollback("OrdenPagoInsertar")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return 0
                End If
            End Try
            Return 0

        Finally
            ' Runs on every exit, including the Returns inside Catch, so the connection opened at
            ' the top is always handed back to the helper.
            cnn.Close()
            AbrirConexcion.Cerrar(cnn)
        End Try
    End Function
    ''' <summary>
    ''' Creates an order that covers several purchases: one header row, then one ORDENPAGODETALLE
    ''' row per dtDetalle row. Each of those purchases is marked with the new order number, and the
    ''' method returns that number or 0. dtDetalle must supply CODCOMPRA, TOTALMONEDACOMPRA,
    ''' DIFERENCIA and CUOTA.
    ''' </summary>
    Public Function InsertarCOPIA(ByVal Codigo_Usuario As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal cotizacion2 As String, ByVal Fecha_Compra As String, ByVal Total_Compra As String, ByVal CodCompras As String, ByVal ConceptoOrden As String, ByVal dtDetalle As DataTable, ByVal FECHAORDEN As String) As Long

        cnn = New SqlConnection
        Dim AbrirConexcion As New BD.ABD
        cnn = AbrirConexcion.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b

        'inicia transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoInsertar")

        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Dim ESTADO As Long

        Try

            ' Same normalisation as in Insertar. The header below writes a literal NULL to
            ' CODCOMPRA regardless, because the purchases are recorded as detail lines instead.
            If Val(CodCompras) = 0 Then CodCompras = "NULL"

            ESTADO = 1

            Dim maxOrden As Long

            sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO " & _
                    "WHERE CODEMPRESA = " & Codigo_Empresa & ""

            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                maxOrden = dr.Item("MAXORDEN") + 1
            Catch
            Finally
                dr.Close()
                If maxOrden = 0 Then maxOrden = 1
            End Try

            Dim subTotal As String
            Dim Diferencia As String
            Dim Cuota As Integer

            ' Converts an es-PY amount to the dot-decimal text the server can convert. For
            ' example, "1.234,56" becomes "1234,56" and then "1234.56". Input must use es-PY
            ' separators, since a value already written as "1234.56" would turn into "123456".
            Total_Compra = Total_Compra.Replace(".", "")
            Total_Compra = Total_Compra.Replace(",", ".")

            sql = ""
            ' FECORDEN comes from FECHAORDEN here, not Fecha_Compra. The rates are passed
            ' unconverted, unlike ModificarCOPIA, which normalises them.
            sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, " & _
                 "CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO,  " & _
                 "IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, " & _
                 "COTIZACION2, ESTADO, CODCOMPRA)  " & _
                 "VALUES (" & maxOrden & ", " & Codigo_Moneda & ", " & _
                  Codigo_Proveedor & " , " & Codigo_Sucursal & ",  " & _
                  "@FECORDEN, @CONCEPTO, @IMPORTE, " & Codigo_Usuario & "," & Codigo_Empresa & ", getdate ()" & _
                  ", @COTIZACION1, @COTIZACION2, " & ESTADO & ", " & "NULL" & " )"

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECORDEN", If(FECHAORDEN, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(ConceptoOrden, ""))
            cmd.Parameters.AddWithValue("@IMPORTE", Total_Compra)
            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' An empty table still produces a committed header without detail lines.
            If dtDetalle.Rows.Count > 0 Then


                ' For each purchase row, two statements run in order: the detail row is inserted,
                ' then the purchase is stamped with maxOrden. Any failure rolls back the header
                ' and every earlier row.
                For contador = 0 To dtDetalle.Rows.Count - 1

                    ' Row values are read as text and normalised the same way as the total, so
                    ' each row must hold es-PY formatted strings or numbers whose text conversion
                    ' uses those separators.
                    subTotal = dtDetalle.Rows(contador).Item("TOTALMONEDACOMPRA")
                    subTotal = subTotal.Replace(".", "").Replace(",", ".")
                    Diferencia = dtDetalle.Rows(contador).Item("DIFERENCIA")
                    Diferencia = Diferencia.Replace(".", "").Replace(",", ".")
                    ' Implicit conversion to Integer; a DBNull or non-numeric CUOTA throws and
                    ' aborts the whole transaction.
                    Cuota = dtDetalle.Rows(contador).Item("CUOTA")

                    sql = ""
                    ' The order number is concatenated, while purchase, amount, balance and
                    ' installment are parameters. The same installment number is later matched
                    ' against FACTURAPAGAR.NUMEROCUOTA by BuscarDetalleOrdenPago.
                    sql = " insert into ORDENPAGODETALLE(NROORDEN, CODCOMPRA, IMPORTE, SALDO, NROCUOTA) " & vbCrLf & _
                          " values(" & maxOrden & ", @CODCOMPRA, " & vbCrLf & _
                    "@IMPORTE, @SALDO, @NROCUOTA) " & vbCrLf

                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(contador).Item("CODCOMPRA"))
                    cmd.Parameters.AddWithValue("@IMPORTE", subTotal)
                    cmd.Parameters.AddWithValue("@SALDO", Diferencia)
                    cmd.Parameters.AddWithValue("@NROCUOTA", Cuota)
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                    sql = ""
                    ' The purchase gets its back-reference to the order. Eliminar and
                    ' ModificarCOPIA clear it again by setting NROORDEN to NULL.
                    sql = " update COMPRAS set NROORDEN = " & maxOrden & vbCrLf & _
                          " where CODCOMPRA = @CODCOMPRA" & vbCrLf

                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(contador).Item("CODCOMPRA"))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                Next

            End If

            ' Audit uses FECHAORDEN for both date arguments and the already normalised
            ' Total_Compra.
            auditoria.InsertarMovimiento("Orden de Pago", _
                                        sentFuncion.Descripcion_Tabla("DESSUCURSAL", _
                                       "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), _
                                        " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", _
                                        "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), _
                                         maxOrden, _
                                         sentFuncion.Descripcion_Tabla("DESMONEDA", _
                                         "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, FECHAORDEN, FECHAORDEN, ConceptoOrden, Total_Compra, "", 1, 0, 0, _
                                         Codigo_Usuario, Codigo_Empresa, cmd)

            'confirmar transaccion
            myTrans.Commit()

            Return maxOrden

        Catch ex As Exception
            ' Unlike the other write methods, this one shows the error text in a message box
            ' before rolling back, so it must run where a UI can show it.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error de proceso")

            Try
                'transaccion abortada
                myTrans.Rollback("OrdenPagoInsertar")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return 0
                End If
            End Try
            Return 0

        Finally
            cnn.Close()
            AbrirConexcion.Cerrar(cnn)
        End Try
    End Function
    ''' <summary>
    ''' Removes the purchases listed in dtDetalle from an order, one by one, and returns True on
    ''' commit or False after rollback. For each purchase the order's IMPORTE is reduced, or the
    ''' header is deleted once nothing would remain. dtDetalle needs a CODCOMPRA column, and an
    ''' empty table only writes the audit entry.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Proveedor As Long, ByVal FechaOrden As String, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal Total_Compra As String, ByVal Concepto As String, ByVal codigo_empresa As Long, ByVal codigo_Usuario As Long, ByVal dtDetalle As DataTable) As Boolean
        cnn = New SqlConnection
        Dim AbrirConexcion As New BD.ABD
        cnn = AbrirConexcion.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b

        'inicia transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try


            ' Three statements run per row in a fixed order: delete the detail line, detach the
            ' purchase, then adjust or delete the header. The third statement reads ORDENPAGO, so
            ' it relies on the header still existing from the previous iteration.
            For contador = 0 To dtDetalle.Rows.Count - 1

                sql = ""
                ' Only the detail line for this order and this purchase is removed; other
                ' purchases on the same order keep theirs.
                sql = "DELETE FROM ORDENPAGODETALLE WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND " & _
                      " CODCOMPRA = @CODCOMPRA"

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(contador).Item("CODCOMPRA"))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()

                sql = ""
                ' The NROORDEN condition leaves a purchase alone if it has meanwhile been linked
                ' to a different order.
                sql = " UPDATE COMPRAS SET NROORDEN = NULL " & vbCrLf & _
                        "WHERE CODCOMPRA = @CODCOMPRA AND NROORDEN =   " & valor_de_la_clave_primaria & vbCrLf
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(contador).Item("CODCOMPRA"))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()

                sql = " "
                ' T-SQL batch comparing the order's IMPORTE with the purchase's TOTALCOMPRA. If
                ' the difference is positive, IMPORTE becomes that difference; for example, 1000 -
                ' 400 stores 600. Otherwise the header row is deleted, as with 400 - 400 = 0. When
                ' either subquery finds no row, the difference is NULL, the test is not true, and
                ' the ELSE branch deletes the header.
                sql = " DECLARE @DIFERENCIA NUMERIC(18,5) " & vbCrLf & _
                  " IF ((SELECT IMPORTE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & _
                      " AND CODEMPRESA = " & codigo_empresa & ") - " & _
                      "(SELECT TOTALCOMPRA FROM COMPRAS WHERE CODCOMPRA = @CODCOMPRA" & _
                      " AND CODEMPRESA = " & codigo_empresa & " )) > 0 " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  " SET @DIFERENCIA = (SELECT IMPORTE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & _
                      " AND CODEMPRESA = " & codigo_empresa & ") - " & _
                      "(SELECT TOTALCOMPRA FROM COMPRAS WHERE CODCOMPRA = @CODCOMPRA" & _
                      " AND CODEMPRESA = " & codigo_empresa & " )" & vbCrLf & _
                  "     UPDATE ORDENPAGO SET IMPORTE = @DIFERENCIA WHERE NROORDEN = " & valor_de_la_clave_primaria & _
                  " AND CODEMPRESA = " & codigo_empresa & "" & vbCrLf & _
                  " End " & vbCrLf & _
                  " ELSE " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  " DELETE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & _
                  " AND CODEMPRESA = " & codigo_empresa & " " & vbCrLf & _
                  " End " & vbCrLf & _
                  "" & vbCrLf
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(contador).Item("CODCOMPRA"))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()

            Next

            ' Audit flags 0, 0, 1 mark this as a delete, with the parameters passed by the caller
            ' describing the order.
            auditoria.InsertarMovimiento("Orden de Pago", _
                                                   sentFuncion.Descripcion_Tabla("DESSUCURSAL", _
                                                  "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, codigo_empresa), _
                                                   " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", _
                                                   "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, codigo_empresa), _
                                                    valor_de_la_clave_primaria, _
                                                    sentFuncion.Descripcion_Tabla("DESMONEDA", _
                                                    "MONEDA", "CODMONEDA", Codigo_Moneda, codigo_empresa), Cotizacion1, Cotizacion2, FechaOrden, FechaOrden, Concepto, Total_Compra, "", 0, 0, 1, _
                                                    codigo_Usuario, codigo_empresa, cmd)

            'confirmar transaccion
            myTrans.Commit()

            ' Reached even when the header survives with a reduced IMPORTE, so True means the
            ' listed purchases were processed, not that the order is gone.
            Return True

        Catch ex As Exception
            Try
                'transaccion abortada
                myTrans.Rollback("OrdenPagoEliminar")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally
            cnn.Close()
            AbrirConexcion.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites only the header fields: sucursal, proveedor, date, currency, both rates, amount and
    ''' FECGRA. CONCEPTO, the purchase link and the detail lines are left as they are. Returns True
    ''' on commit, False after rollback.
    ''' </summary>
    Public Function Modificar(ByVal NroOrden As Long, ByVal Codigo_Usuario As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal cotizacion2 As String, ByVal Fecha_Compra As String, ByVal Total_Compra As String, ByVal CodCompras As String, ByVal ConceptoOrden As String) As Boolean
        cnn = New SqlConnection
        Dim AbrirConexcion As New BD.ABD
        cnn = AbrirConexcion.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b

        'inicia transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoModificar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' The WHERE clause limits the change to this order number within this company. If no
            ' row matches, the update affects nothing and the method still commits and returns
            ' True.
            sql = "UPDATE ORDENPAGO SET CODSUCURSAL = " & Codigo_Sucursal & ", " & _
                    "CODPROVEEDOR = " & Codigo_Proveedor & ",  FECORDEN = @FECORDEN, " & _
                    "CODMONEDA = " & Codigo_Moneda & ", COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, " & _
                    " IMPORTE = @IMPORTE, FECGRA = GETDATE() " & _
                    " WHERE NROORDEN = " & NroOrden & " AND CODEMPRESA = " & Codigo_Empresa & ""
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECORDEN", If(Fecha_Compra, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@IMPORTE", Total_Compra)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' ConceptoOrden reaches only the audit entry here, since the UPDATE above does not
            ' write CONCEPTO. Flags 0, 1, 0 are the update pattern.
            auditoria.InsertarMovimiento("Orden de Pago", _
                                        sentFuncion.Descripcion_Tabla("DESSUCURSAL", _
                                       "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), _
                                       " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", _
                                       "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), _
                                        NroOrden, _
                                        sentFuncion.Descripcion_Tabla("DESMONEDA", _
                                        "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, Fecha_Compra, Fecha_Compra, ConceptoOrden, Total_Compra, "", 0, 1, 0, _
                                        Codigo_Usuario, Codigo_Empresa, cmd)

            'confirmar transaccion
            myTrans.Commit()

            Return True

        Catch ex As Exception
            Try
                'transaccion abortada
                myTrans.Rollback("OrdenPagoModificar")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally
            cnn.Close()
            AbrirConexcion.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns every order number of the company in a DataSet with one table. The SELECT has no
    ''' ORDER BY, so row order is up to the server.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal cod_empresa As Long) As DataSet

        cnn = New SqlConnection
        Dim AbrirConexcion As New BD.ABD
        cnn = AbrirConexcion.Abrir

        da = New SqlDataAdapter
        ' The adapter runs on the connection already opened by Abrir. Fill leaves an open
        ' connection open, which is why it is closed explicitly afterwards.
        da = New SqlDataAdapter("SELECT NROORDEN " & _
                                "FROM ORDENPAGO " & _
                                "WHERE CODEMPRESA = " & cod_empresa & "", cnn)

        ds = New DataSet
        da.Fill(ds)

        cnn.Close()
        AbrirConexcion.Cerrar(cnn)

        Return ds
    End Function
    ''' <summary>
    ''' Returns one order header with its currency, supplier and branch codes and descriptions, plus
    ''' the data of the single purchase linked through ORDENPAGO.CODCOMPRA. Uses the shared ser
    ''' helper rather than a local one.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        ' Inner joins drop the order when its currency, supplier or branch row is missing. Dates
        ' use style 103 (dd/mm/yyyy). Missing purchase data falls back to 0 for CODCOMPRA and
        ' CODCOMPROBANTE and to '' for the other purchase fields.
        sql = " select O.NROORDEN, " & vbCrLf & _
              " rtrim(M.CODMONEDA) as CODMONEDA, " & vbCrLf & _
              " rtrim(M.NUMMONEDA) as NUMMONEDA, " & vbCrLf & _
              " rtrim(M.DESMONEDA) as DESMONEDA, " & vbCrLf & _
              " isnull(CODCOMPRA,0) as CODCOMPRA, " & vbCrLf & _
              " rtrim(P.CODPROVEEDOR) as CODPROVEEDOR, " & vbCrLf & _
              " rtrim(P.NUMPROVEEDOR) as NUMPROVEEDOR, " & vbCrLf & _
              " rtrim(P.APELLIDO) + ' ' + rtrim(P.NOMBRE) as PROVEEDOR, " & vbCrLf & _
              " isnull(O.ESTADO, 0) as ESTADO, " & vbCrLf & _
              " rtrim(S.CODSUCURSAL) as CODSUCURSAL, " & vbCrLf & _
              " rtrim(S.NUMSUCURSAL) as NUMSUCURSAL, " & vbCrLf & _
              " rtrim(S.DESSUCURSAL) as DESSUCURSAL, " & vbCrLf & _
              " O.COTIZACION1, O.COTIZACION2, " & vbCrLf & _
              " convert(varchar(10), O.FECORDEN, 103) as FECORDEN, " & vbCrLf & _
              " rtrim(O.CONCEPTO) as CONCEPTO, " & vbCrLf & _
              " O.IMPORTE AS IMPORTE, " & vbCrLf & _
              " isnull((select rtrim(C.CODCOMPROBANTE) from COMPRAS C where C.CODCOMPRA = O.CODCOMPRA), 0) as CODCOMPROBANTE, " & vbCrLf & _
              " isnull((select rtrim(T.NUMTIPOCOMPRO) from TIPOCOMPROBANTE T, COMPRAS C where T.CODCOMPROBANTE = C.CODCOMPROBANTE " & vbCrLf & _
                        "and C.CODCOMPRA = O.CODCOMPRA), '') as NUMCOMPROBANTE, " & vbCrLf & _
              " isnull((select rtrim(T.DESCOMPROBANTE) from TIPOCOMPROBANTE T, COMPRAS C where T.CODCOMPROBANTE = C.CODCOMPROBANTE " & vbCrLf & _
                        "and C.CODCOMPRA = O.CODCOMPRA), '') as DESCOMPROBANTE, " & vbCrLf & _
              " isnull((select rtrim(C.NUMCOMPRA) from COMPRAS C where C.CODCOMPRA = O.CODCOMPRA), '') as NUMEROCOMPRA, " & vbCrLf & _
              " isnull((select convert(varchar(10), max(C.FECHACOMPRA), 103) as FECHACOMPRA from COMPRAS C where C.CODCOMPRA = O.CODCOMPRA), '') as FECHACOMPRA " & vbCrLf & _
              " from ORDENPAGO O " & vbCrLf & _
              " inner join MONEDA M on O.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " inner join PROVEEDOR P on O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
              " inner join SUCURSAL S on O.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
              " where O.NROORDEN = " & codigo_de_busqueda & vbCrLf & _
              " and O.CODEMPRESA = " & codigo_empresa & vbCrLf & _
              ""
        ' The adapter built on the previous line is discarded and replaced by this one, which
        ' carries the query text.
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet()
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function
    ''' <summary>
    ''' Reports whether the company's currency with PRIORIDAD = 1 uses decimals. It returns False
    ''' when DECIMALES is 0 and True for any other value.
    ''' </summary>
    Public Function DecimalPredeterminada(ByVal Codigo_Empresa As Long) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        ' Reads only the first row, so if several currencies share PRIORIDAD = 1, which one is
        ' used depends on the server's row order.
        sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 " & _
                "AND CODEMPRESA = " & Codigo_Empresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader()
            dr.Read()
            ' Late-bound comparison: a DBNull DECIMALES, or Read() finding no row, throws here and
            ' lands in the Catch.
            If dr.Item("DECIMALES") = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' After the message, the Function ends without a Return, so the caller receives
            ' Boolean's default, False.
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function
    ''' <summary>
    ''' Fills the shared dtDetalle with one row per detail line of the order, resolving supplier,
    ''' purchase and amount from the best available source. Returns that same shared table.
    ''' </summary>
    Public Function BUSCARDETALLEORDENPAGO_ANTERIOR(ByVal Codigo_Empresa As Long, ByVal NROORDEN As Long) As DataTable
        ' Only rows are cleared; columns from an earlier fill remain, and Fill adds any missing
        ' ones. After calling both search methods the table carries the union of both column sets.
        dtDetalle.Rows.Clear()
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        ' Each CASE prefers detail data over header data. Supplier and purchase come first from
        ' the detail purchase (P1, C1), then from the header (P, C). The amount is taken from the
        ' FACTURAPAGAR installment amount, then the detail IMPORTE, then the header IMPORTE. For
        ' example, an IMPORTECUOTA of 0 with a detail IMPORTE of 500 gives 500. If all three are 0
        ' or NULL, the CASE has no ELSE and yields NULL.
        sql = "SELECT " & vbCrLf & _
                "CODPROVEEDOR = CASE " & vbCrLf & _
                "WHEN ISNULL(P1.CODPROVEEDOR, 0) <> 0 THEN " & vbCrLf & _
                "        P1.CODPROVEEDOR " & vbCrLf & _
                "WHEN ISNULL(P.CODPROVEEDOR, 0) <> 0 THEN " & vbCrLf & _
                "        P.CODPROVEEDOR " & vbCrLf & _
                "ELSE 0 " & vbCrLf & _
                "END, " & vbCrLf & _
                "NUMPROVEEDOR = CASE " & vbCrLf & _
                "WHEN ISNULL(P1.NUMPROVEEDOR, '') <> '' THEN " & vbCrLf & _
                "        P1.NUMPROVEEDOR " & vbCrLf & _
                "WHEN ISNULL(P.NUMPROVEEDOR, '') <> '' THEN " & vbCrLf & _
                "        P.NUMPROVEEDOR " & vbCrLf & _
                "ELSE 'SIN NUMPROVEEDOR' " & vbCrLf & _
                "END, " & vbCrLf & _
                "DESCRIPCION = CASE " & vbCrLf & _
                "WHEN LTRIM(RTRIM(P1.APELLIDO) + ' ' + RTRIM(P1.NOMBRE)) <> '' THEN " & vbCrLf & _
                "	LTRIM(RTRIM(P1.APELLIDO) + ' ' + RTRIM(P1.NOMBRE)) " & vbCrLf & _
                "WHEN LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)) <> '' THEN " & vbCrLf & _
                "	LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)) " & vbCrLf & _
                "ELSE 'SIN DESCRIPCION' " & vbCrLf & _
                "END, " & vbCrLf & _
                "CODCOMPRA = CASE " & vbCrLf & _
                "WHEN ISNULL(C1.CODCOMPRA, 0) <> 0 THEN " & vbCrLf & _
                "        ISNULL(C1.CODCOMPRA, 0) " & vbCrLf & _
                "WHEN ISNULL(O.CODCOMPRA, 0) <> 0 THEN " & vbCrLf & _
                "        ISNULL(O.CODCOMPRA, 0) " & vbCrLf & _
                "ELSE 0 " & vbCrLf & _
                "END, " & vbCrLf & _
                "NUMCOMPRA = CASE " & vbCrLf & _
                "WHEN ISNULL(C1.CODCOMPRA, 0) <> 0 THEN " & vbCrLf & _
                "	ISNULL(C1.NUMCOMPRA, '') " & vbCrLf & _
                "WHEN ISNULL(O.CODCOMPRA, 0) <> 0 THEN " & vbCrLf & _
                "	ISNULL(C.NUMCOMPRA, '') " & vbCrLf & _
                "ELSE 'SIN NÚMERO' " & vbCrLf & _
                "END, " & vbCrLf & _
                "O.CODMONEDA, " & vbCrLf & _
                "M.NUMMONEDA, " & vbCrLf & _
                "TOTALCOMPRA = CASE " & vbCrLf & _
                "	WHEN ISNULL(FP.IMPORTECUOTA, 0) <> 0 THEN " & vbCrLf & _
                "        FP.IMPORTECUOTA " & vbCrLf & _
                "	WHEN ISNULL(OD.IMPORTE, 0) <> 0 THEN " & vbCrLf & _
                "        OD.IMPORTE " & vbCrLf & _
                "	WHEN ISNULL(O.IMPORTE, 0) <> 0 THEN " & vbCrLf & _
                "        O.IMPORTE " & vbCrLf & _
                "END, " & vbCrLf & _
                "TOTALCOMPRAIMPORTE  = CASE " & vbCrLf & _
                "	WHEN ISNULL(FP.IMPORTECUOTA, 0) <> 0 THEN " & vbCrLf & _
                "        FP.IMPORTECUOTA " & vbCrLf & _
                "   WHEN ISNULL(OD.IMPORTE, 0) <> 0 THEN " & vbCrLf & _
                "        OD.IMPORTE " & vbCrLf & _
                "	WHEN ISNULL(O.IMPORTE, 0) <> 0 THEN " & vbCrLf & _
                "        O.IMPORTE " & vbCrLf & _
                "   END " & vbCrLf & _
                "FROM ORDENPAGO O " & vbCrLf & _
                "LEFT OUTER JOIN ORDENPAGODETALLE OD ON O.NROORDEN = OD.NROORDEN AND OD.CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = O.CODEMPRESA) " & vbCrLf & _
                "LEFT OUTER JOIN COMPRAS C1 ON OD.CODCOMPRA = C1.CODCOMPRA " & vbCrLf & _
                "LEFT OUTER JOIN COMPRAS C ON O.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
                "LEFT OUTER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
                "LEFT OUTER JOIN PROVEEDOR P1 ON C1.CODPROVEEDOR = P1.CODPROVEEDOR " & vbCrLf & _
                "INNER JOIN MONEDA M ON O.CODMONEDA = M.CODMONEDA " & vbCrLf & _
                "INNER JOIN SUCURSAL S ON O.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
                "LEFT OUTER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
                "LEFT OUTER JOIN TIPOCOMPROBANTE TC1 ON C1.CODCOMPROBANTE = TC1.CODCOMPROBANTE " & vbCrLf & _
                "LEFT OUTER JOIN FACTURAPAGAR FP ON C1.CODCOMPRA = FP.CODCOMPRA " & vbCrLf & _
                "WHERE O.CODEMPRESA = " & Codigo_Empresa & " AND O.NROORDEN = " & NROORDEN & " "
        ' The FACTURAPAGAR join matches on CODCOMPRA only, so a purchase with several installments
        ' yields one row per installment.
        Try
            cmd = New SqlCommand(sql, cnn)
            da = New SqlDataAdapter(cmd)
            ' SqlDataAdapter opens and closes the connection itself only when it was closed, so
            ' the already open connection stays open until Cerrar in the Finally.
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dtDetalle
    End Function

    ''' <summary>
    ''' Fills the shared dtDetalle with the order's detail lines, adding the installment number as
    ''' CUOTA. Returns that same shared table.
    ''' </summary>
    Public Function BuscarDetalleOrdenPago(ByVal Codigo_Empresa As Long, ByVal NROORDEN As Long) As DataTable

        ' Columns from a previous fill of this table remain; only the rows are removed.
        dtDetalle.Rows.Clear()
        ser = New BD.ABD
        cnn = ser.Abrir

        sql = ""
        ' An order without detail lines still yields one row, because the detail join is an outer
        ' join; that row has CODCOMPRA taken from the header and IMPORTE for both totals.
        ' FACTURAPAGAR is matched on both the purchase and OD.NROCUOTA, so each detail line gives
        ' at most one installment. CUOTA is 0 when none matches. Supplier number and name come
        ' from the header's supplier.
        sql = " select " & vbCrLf & _
              " isnull(C.CODPROVEEDOR, isnull(C1.CODPROVEEDOR, 0)) as CODPROVEEDOR, " & vbCrLf & _
              " rtrim(P.NUMPROVEEDOR) as NUMPROVEEDOR, " & vbCrLf & _
              " rtrim(P.APELLIDO) + ' ' + rtrim(P.NOMBRE) as DESCRIPCION, " & vbCrLf & _
              " isnull(OD.CODCOMPRA, isnull(O.CODCOMPRA, 0)) as CODCOMPRA, " & vbCrLf & _
              " isnull(C.NUMCOMPRA, isnull(C1.NUMCOMPRA, '')) as NUMCOMPRA, " & vbCrLf & _
              " O.CODMONEDA as CODMONEDA, " & vbCrLf & _
              " rtrim(M.NUMMONEDA) as NUMMONEDA, " & vbCrLf & _
              " isnull(OD.IMPORTE, O.IMPORTE) as TOTALCOMPRA, " & vbCrLf & _
              " isnull(OD.IMPORTE, O.IMPORTE) as TOTALCOMPRAIMPORTE, " & vbCrLf & _
              " isnull(F.NUMEROCUOTA, 0) as CUOTA " & vbCrLf & _
              " from ORDENPAGO O " & vbCrLf & _
              " left outer join ORDENPAGODETALLE OD on O.NROORDEN = OD.NROORDEN and OD.CODCOMPRA in (select CODCOMPRA from COMPRAS where CODEMPRESA = O.CODEMPRESA) " & vbCrLf & _
              " left outer join COMPRAS C on OD.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
              " left outer join COMPRAS C1 on O.CODCOMPRA = C1.CODCOMPRA " & vbCrLf & _
              " inner join PROVEEDOR P on O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
              " inner join MONEDA M on O.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " left outer join FACTURAPAGAR F on C.CODCOMPRA = F.CODCOMPRA and F.NUMEROCUOTA= OD.NROCUOTA" & vbCrLf & _
              " where O.CODEMPRESA = " & Codigo_Empresa & " and O.NROORDEN = " & NROORDEN & vbCrLf
        Try
            cmd = New SqlCommand(sql, cnn)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dtDetalle
    End Function

    ''' <summary>
    ''' Rewrites the whole order: updates the header, detaches every purchase and deletes every
    ''' detail line of the order, then inserts dtDetalle's rows as the new detail set. Returns True
    ''' on commit or False after rollback. dtDetalle needs CODCOMPRA, TOTALMONEDACOMPRA, DIFERENCIA
    ''' and CUOTA.
    ''' </summary>
    Public Function ModificarCOPIA(ByVal NroOrden As Long, ByVal Codigo_Usuario As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal cotizacion2 As String, ByVal Fecha_Compra As String, ByVal Total_Compra As String, ByVal CodCompras As String, ByVal ConceptoOrden As String, ByVal dtDetalle As DataTable, ByVal FECHAORDEN As String) As Boolean

        cnn = New SqlConnection
        Dim AbrirConexcion As New BD.ABD
        cnn = AbrirConexcion.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()

        ' The rates and total must arrive in es-PY format. For example, "6.850,00" becomes
        ' "6850.00" before being sent to the server.
        Cotizacion1 = Cotizacion1.Replace(".", "").Replace(",", ".")
        cotizacion2 = cotizacion2.Replace(".", "").Replace(",", ".")
        Total_Compra = Total_Compra.Replace(".", "").Replace(",", ".")

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b

        'inicia transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoModificar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            sql = ""

            ' Unlike Modificar, this also writes CONCEPTO, and it uses FECHAORDEN for FECORDEN.
            sql = " update ORDENPAGO set CODSUCURSAL = " & Codigo_Sucursal & ", " & vbCrLf & _
                  " CODPROVEEDOR = " & Codigo_Proveedor & ", CONCEPTO = @CONCEPTO, " & vbCrLf & _
                  " FECORDEN = @FECORDEN, CODMONEDA = " & Codigo_Moneda & ", " & vbCrLf & _
                  " COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, " & vbCrLf & _
                  " IMPORTE = @IMPORTE, FECGRA = getdate() " & vbCrLf & _
                  " where NROORDEN = " & NroOrden & " and CODEMPRESA = " & Codigo_Empresa & ""
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@CONCEPTO", If(ConceptoOrden, ""))
            cmd.Parameters.AddWithValue("@FECORDEN", If(FECHAORDEN, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@IMPORTE", Total_Compra)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


            sql = ""
            ' Every purchase currently pointing at this order in this company is detached first,
            ' so purchases dropped from dtDetalle end up with NULL.
            sql = " update COMPRAS set NROORDEN = NULL where NROORDEN =  " & NroOrden & " and CODEMPRESA = @CODEMPRESA" & vbCrLf
            cmd.CommandText = sql
            ' Parameters are not cleared after this statement, so @CODEMPRESA is still bound when
            ' the next DELETE runs; clearing here would break that statement.
            cmd.Parameters.AddWithValue("@CODEMPRESA", Codigo_Empresa)
            cmd.ExecuteNonQuery()

            sql = ""
            ' Removes all existing detail lines whose purchase belongs to the company, so the loop
            ' below rebuilds the detail set from scratch.
            sql = " delete from ORDENPAGODETALLE where NROORDEN =  " & NroOrden & " and CODCOMPRA in (select CODCOMPRA from COMPRAS where CODEMPRESA = @CODEMPRESA)" & vbCrLf
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


            ' An empty table leaves the order with no detail lines and no linked purchases.
            If dtDetalle.Rows.Count > 0 Then

                Dim subTotal As String
                Dim Diferencia As String

                For contador = 0 To dtDetalle.Rows.Count - 1

                    ' Same es-PY to dot-decimal normalisation as the header amounts.
                    subTotal = dtDetalle.Rows(contador).Item("TOTALMONEDACOMPRA")
                    subTotal = subTotal.Replace(".", "").Replace(",", ".")
                    Diferencia = dtDetalle.Rows(contador).Item("DIFERENCIA")
                    Diferencia = Diferencia.Replace(".", "").Replace(",", ".")

                    sql = ""
                    sql = " insert into ORDENPAGODETALLE(NROORDEN, CODCOMPRA, IMPORTE, SALDO, NROCUOTA)  " & vbCrLf & _
                          " values(" & NroOrden & ", @CODCOMPRA, " & vbCrLf & _
                          "@IMPORTE, @SALDO, @NROCUOTA) " & vbCrLf

                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(contador).Item("CODCOMPRA"))
                    cmd.Parameters.AddWithValue("@IMPORTE", subTotal)
                    cmd.Parameters.AddWithValue("@SALDO", Diferencia)
                    ' CUOTA is passed as the raw cell value, so a DBNull here is sent as SQL NULL.
                    cmd.Parameters.AddWithValue("@NROCUOTA", dtDetalle.Rows(contador).Item("CUOTA"))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()


                    sql = ""
                    ' Re-links each listed purchase to this order, restoring the links cleared
                    ' above for the purchases that are kept.
                    sql = " update COMPRAS set NROORDEN =  " & NroOrden & " where CODCOMPRA = @CODCOMPRA  " & vbCrLf

                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(contador).Item("CODCOMPRA"))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                Next

            End If

            ' The audit receives the normalised rates and total, and Fecha_Compra as both dates.
            auditoria.InsertarMovimiento("Orden de Pago", _
                                       sentFuncion.Descripcion_Tabla("DESSUCURSAL", _
                                      "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), _
                                      " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", _
                                      "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), _
                                       NroOrden, _
                                       sentFuncion.Descripcion_Tabla("DESMONEDA", _
                                       "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, Fecha_Compra, Fecha_Compra, ConceptoOrden, Total_Compra, "", 0, 1, 0, _
                                       Codigo_Usuario, Codigo_Empresa, cmd)

            'confirmar transaccion
            myTrans.Commit()

            Return True

        Catch ex As Exception
            Try
                'transaccion abortada
                myTrans.Rollback("OrdenPagoModificar")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally
            cnn.Close()
            AbrirConexcion.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Deletes an order outright, with all its detail lines whose purchase belongs to the company,
    ''' then its header, and returns True on commit or False after rollback. No COMPRAS row is
    ''' changed here.
    ''' </summary>
    Public Function EliminarCOPIA(ByVal valor_de_la_clave_primaria As Long,
                                  ByVal Codigo_Sucursal As Long,
                                  ByVal Codigo_Proveedor As Long,
                                  ByVal FechaOrden As String,
                                  ByVal Codigo_Moneda As Long,
                                  ByVal Cotizacion1 As String,
                                  ByVal Cotizacion2 As String, ByVal Total_Compra As String, ByVal Concepto As String, ByVal codigo_empresa As Long, ByVal codigo_Usuario As Long) As Boolean
        cnn = New SqlConnection
        Dim AbrirConexcion As New BD.ABD
        cnn = AbrirConexcion.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b

        'inicia transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' Detail lines must go before the header. The subquery restricts the delete to
            ' purchases of this company.
            sql = "DELETE FROM ORDENPAGODETALLE WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = @CODEMPRESA) "
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@CODEMPRESA", codigo_empresa)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""
            ' Parameters were cleared above, so this statement carries the company code inline. A
            ' non-existent order simply affects no rows and still commits.
            sql = "DELETE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & "" & _
                    " AND CODEMPRESA = " & codigo_empresa & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Audit flags 0, 0, 1 mark this as a delete, using the caller-supplied description of
            ' the removed order.
            auditoria.InsertarMovimiento("Orden de Pago", _
                                         sentFuncion.Descripcion_Tabla("DESSUCURSAL", _
                                        "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, codigo_empresa), _
                                         " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", _
                                         "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, codigo_empresa), _
                                          valor_de_la_clave_primaria, _
                                          sentFuncion.Descripcion_Tabla("DESMONEDA", _
                                          "MONEDA", "CODMONEDA", Codigo_Moneda, codigo_empresa), Cotizacion1, Cotizacion2, FechaOrden, FechaOrden, Concepto, Total_Compra, "", 0, 0, 1, codigo_Usuario, codigo_empresa, cmd)

            'confirmar transaccion
            myTrans.Commit()

            Return True

        Catch ex As Exception
            Try
                'transaccion abortada
                myTrans.Rollback("OrdenPagoEliminar")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally
            cnn.Close()
            AbrirConexcion.Cerrar(cnn)
        End Try
    End Function
End Class
