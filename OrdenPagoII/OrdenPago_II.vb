' Stores and reads payment orders (ORDENPAGO) and their detail lines (ORDENPAGODETALLE) in SQL
' Server, and keeps COMPRAS.NROORDEN pointing at the order that pays each purchase. Every write
' method gets a connection from a new BD.ABD's Abrir and starts a named ReadCommitted transaction.
' It runs its statements through one SqlCommand bound to that transaction, calls
' auditoria.InsertarMovimiento with the same command, and then commits. An exception inside the
' transaction rolls it back, and the method returns 0 or False. Order numbers are assigned per
' company as MAX(NROORDEN)+1 inside the insert transaction. The read methods fill a DataSet or the
' shared dtDetalle table, and the COPIA variants take detail rows whose text amounts use '.' for
' thousands and ',' for decimals.
Imports System.Data.SqlClient
Public Class OrdenPago_II

    ''' <summary>
    ''' Shared scratch buffer for statement text; every method overwrites it before use, so nothing
    ''' carries over between calls.
    ''' </summary>
    Private sql As String
    ''' <summary>
    ''' Used only to build the readable descriptions of branch, provider and currency that go to the
    ''' audit call; each lookup gets the company code as its last argument.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private cmd As SqlCommand
    Private ds As DataSet
    ''' <summary>
    ''' DsRecorrerDescripcion uses this instance as it is, while DecimalPredeterminada and both
    ''' detail lookups replace it with a new instance before opening.
    ''' </summary>
    Private ser As New BD.ABD
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    ''' <summary>
    ''' cnn and myTrans are reassigned at the start of each method, so they only describe the call
    ''' in progress; the Catch and Finally blocks roll back and close through them.
    ''' </summary>
    Private cnn As SqlConnection
    Private myTrans As SqlTransaction
    Private max As New Funcion.Funcion
    Private strFecha As String
    ''' <summary>
    ''' es-PY culture, used by the write methods to format and reparse the current time.
    ''' </summary>
    Private formato As New System.Globalization.CultureInfo("es-PY", True)
    Private fecha, b As Date

    ''' <summary>
    ''' Result table of both detail lookups, which clear its rows, refill it and return this same
    ''' instance, so a table obtained earlier is emptied and refilled by the next lookup. The COPIA
    ''' methods take a parameter of the same name that hides this field inside them.
    ''' </summary>
    Private dtDetalle As New DataTable("DETALLE")
    ''' <summary>
    ''' Creates one order header for a single purchase and returns its new number, or 0 if anything
    ''' inside the transaction fails. Amount, quotes and date are bound as the received text, so SQL
    ''' Server does the conversion; no detail line is written.
    ''' </summary>
    Public Function Insertar(ByVal Codigo_Usuario As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal cotizacion2 As String, ByVal Fecha_Compra As String, ByVal Total_Compra As String, ByVal CodCompras As String, ByVal ConceptoOrden As String) As Long
        Dim logrado, res As Long
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir

        Dim cmd As SqlCommand = cnn.CreateCommand
        ' Formatting Now with es-PY and parsing it back with the same culture gives the current
        ' time without fractional seconds; strFecha then gets it as text through implicit
        ' Date-to-String conversion.
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        ' The same name is passed to Rollback in the Catch block; naming the transaction itself
        ' rather than a savepoint makes Rollback undo all of it.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoInsertar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            ' Val reads a leading number and ignores the rest, so '', 'abc', '0' and 'NULL' all
            ' give 0. That is why the later Val check still binds DBNull after this replacement.
            If Val(CodCompras) = 0 Then
                CodCompras = "NULL"
            End If

            Dim estado As Long = 1
            ' Numbering restarts per company, because MAX is taken only over this CODEMPRESA,
            ' inside the open transaction.
            sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & Codigo_Empresa & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                ' Worked example: a highest order of 41 gives 42. With no orders MAX returns NULL,
                ' and adding 1 to DBNull throws. The empty Catch swallows that, res stays 0, and
                ' the Finally turns it into 1.
                res = dr.Item("MAXORDEN") + 1
            Catch ex As Exception
            Finally
                dr.Close()
                If res = 0 Then
                    res = 1
                End If
            End Try

            sql = ""
            ' Numeric codes and res are concatenated into the text, while user-entered values go
            ' through parameters; FECGRA takes the server clock from getdate().
            sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO, " _
            & " IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA) " _
            & " VALUES (" & res & ", " & Codigo_Moneda & ", " & Codigo_Proveedor & ", " & Codigo_Sucursal & "," _
            & " @FECORDEN, @CONCEPTO, @IMPORTE, " & Codigo_Usuario & "," & Codigo_Empresa & ", getdate (), @COTIZACION1, @COTIZACION2, " & estado & ", @CODCOMPRA)"
            cmd.CommandText = sql
            cmd.Parameters.Add(New SqlParameter("@FECORDEN", Fecha_Compra & ""))
            cmd.Parameters.Add(New SqlParameter("@CONCEPTO", ConceptoOrden & ""))
            cmd.Parameters.Add(New SqlParameter("@IMPORTE", Total_Compra))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION1", Cotizacion1))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION2", cotizacion2))
            If Val(CodCompras) = 0 Then
                cmd.Parameters.Add(New SqlParameter("@CODCOMPRA", DBNull.Value))
            Else
                cmd.Parameters.Add(New SqlParameter("@CODCOMPRA", CodCompras))
            End If
            cmd.ExecuteNonQuery()
            ' The audit call then receives the command with an empty parameter list.
            cmd.Parameters.Clear()
            ' Runs before Commit and receives cmd while it is still bound to myTrans. The three
            ' integer flags are 1, 0, 0 here, 0, 1, 0 in the Modificar methods and 0, 0, 1 in the
            ' Eliminar methods. Fecha_Compra fills both date arguments.
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), res, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, Fecha_Compra, Fecha_Compra, ConceptoOrden, Total_Compra, "", 1, 0, 0, Codigo_Usuario, Codigo_Empresa, cmd)
            myTrans.Commit()

            Insertar = res

        Catch ex As Exception

            Dim e As Exception
            Try
                ' If the rollback itself raises a SqlException, it is caught here and the method
                ' still returns 0.
                myTrans.Rollback("OrdenPagoInsertar")

            Catch ex1 As SqlException
                If Not myTrans.Connection Is Nothing Then

                    Insertar = 0
                End If
            End Try
            Insertar = 0

        Finally
            ' Runs after both Commit and Rollback.
            cnn.Close()
            abd.Cerrar(cnn)

        End Try
    End Function

    ''' <summary>
    ''' Creates an order header plus one ORDENPAGODETALLE line for each row of the dtDetalle
    ''' parameter, links each purchase to the new number, and returns that number, or 0 on failure.
    ''' The header's CODCOMPRA is NULL here and its date comes from FECHAORDEN. dtDetalle must have
    ''' TOTALMONEDACOMPRA, DIFERENCIA, CUOTA and CODCOMPRA columns.
    ''' </summary>
    Public Function InsertarCOPIA(ByVal Codigo_Usuario As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal cotizacion2 As String, ByVal Fecha_Compra As String, ByVal Total_Compra As String, ByVal CodCompras As String, ByVal ConceptoOrden As String, ByVal dtDetalle As DataTable, ByVal FECHAORDEN As String) As Long
        Dim logrado, res As Long
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir

        Dim cmd As SqlCommand = cnn.CreateCommand
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoInsertar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            If Val(CodCompras) = 0 Then
                CodCompras = "NULL"
            End If

            Dim estado As Long = 1
            ' Same per-company MAX+1 numbering as Insertar, with 1 when the company has no orders.
            sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & Codigo_Empresa & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                res = dr.Item("MAXORDEN") + 1
            Catch ex As Exception
            Finally
                dr.Close()
                If res = 0 Then
                    res = 1
                End If
            End Try

            ' Converts es-PY style text to '.'-decimal text: '1.234,50' loses its dots to become
            ' '1234,50', then the comma becomes a point, giving '1234.50'. Input already using '.'
            ' as the decimal point would lose it, so callers pass the ',' form.
            Total_Compra = Total_Compra.Replace(".", "")
            Total_Compra = Total_Compra.Replace(",", ".")
            sql = ""
            sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO, " _
            & " IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA) " _
            & " VALUES (" & res & ", " & Codigo_Moneda & ", " & Codigo_Proveedor & " , " & Codigo_Sucursal & "," _
            & " @FECORDEN, @CONCEPTO, @IMPORTE, " & Codigo_Usuario & "," & Codigo_Empresa & ", getdate (), @COTIZACION1, @COTIZACION2, " & estado & ", NULL )"
            cmd.CommandText = sql
            cmd.Parameters.Add(New SqlParameter("@FECORDEN", FECHAORDEN & ""))
            cmd.Parameters.Add(New SqlParameter("@CONCEPTO", ConceptoOrden & ""))
            cmd.Parameters.Add(New SqlParameter("@IMPORTE", Total_Compra))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION1", Cotizacion1))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION2", cotizacion2))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'Inserta Detalle
            For j As Integer = 0 To dtDetalle.Rows.Count - 1
                ' Each row is read by column name. A missing column, or DBNull in
                ' TOTALMONEDACOMPRA, DIFERENCIA or CUOTA, throws on conversion, and that rolls
                ' back the whole order, header included.
                Dim TOTAL, DIFERENCIA As String
                Dim CUOTA As Integer
                TOTAL = dtDetalle.Rows(j).Item("TOTALMONEDACOMPRA")
                TOTAL = TOTAL.Replace(".", "")
                TOTAL = TOTAL.Replace(",", ".")

                ' DIFERENCIA is stored in SALDO after the same thousands/decimal conversion as
                ' TOTAL.
                DIFERENCIA = dtDetalle.Rows(j).Item("DIFERENCIA")
                DIFERENCIA = DIFERENCIA.Replace(".", "")
                DIFERENCIA = DIFERENCIA.Replace(",", ".")

                CUOTA = dtDetalle.Rows(j).Item("CUOTA")
                sql = ""
                ' Every detail line carries the header's res, so the header insert has to run
                ' first inside the transaction.
                sql = " INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE,SALDO,NROCUOTA)  " & vbCrLf _
                    & "VALUES ( " & res & ", @CODCOMPRA, @IMPORTE, @SALDO, @NROCUOTA) " & vbCrLf
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlParameter("@CODCOMPRA", dtDetalle.Rows(j).Item("CODCOMPRA")))
                cmd.Parameters.Add(New SqlParameter("@IMPORTE", TOTAL))
                cmd.Parameters.Add(New SqlParameter("@SALDO", DIFERENCIA))
                cmd.Parameters.Add(New SqlParameter("@NROCUOTA", CUOTA))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                sql = ""
                ' Links the purchase to this order. @CODCOMPRA is added again because Clear
                ' removed it after the insert.
                sql = " UPDATE COMPRAS SET NROORDEN =  " & res & " " & vbCrLf _
                & "WHERE CODCOMPRA = @CODCOMPRA  " & vbCrLf
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlParameter("@CODCOMPRA", dtDetalle.Rows(j).Item("CODCOMPRA")))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            Next
            Dim PEDIDO As String = ""
            Dim NROPEDIDO As String = ""
            Dim ES_PEDIDO As Boolean = False


            ' Total_Compra here is the converted text with '.' as the decimal point.
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), res, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, FECHAORDEN, FECHAORDEN, ConceptoOrden, Total_Compra, "", 1, 0, 0, Codigo_Usuario, Codigo_Empresa, cmd)
            myTrans.Commit()

            InsertarCOPIA = res

        Catch ex As Exception

            Dim e As Exception

            Try
                myTrans.Rollback("OrdenPagoInsertar")
            Catch ex1 As SqlException
                If Not myTrans.Connection Is Nothing Then

                    InsertarCOPIA = 0
                End If
            End Try
            InsertarCOPIA = 0

        Finally
            cnn.Close()
            abd.Cerrar(cnn)

        End Try

    End Function

    Public Function ELIMINARDETALLE()

    End Function

    ''' <summary>
    ''' For each row of dtDetalle, removes that purchase's detail line from order
    ''' valor_de_la_clave_primaria, clears its COMPRAS.NROORDEN, and then shrinks or deletes the
    ''' header. Returns True once committed, False on failure. An empty dtDetalle changes no rows
    ''' but still writes the audit entry and returns True.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Proveedor As Long, ByVal FechaOrden As String, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal Total_Compra As String, ByVal Concepto As String, ByVal codigo_empresa As Long, ByVal codigo_Usuario As Long, ByVal dtDetalle As DataTable) As Boolean

        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            For j As Integer = 0 To dtDetalle.Rows.Count - 1
                ' @CODCOMPRA is added once per row, shared by the three statements below, and
                ' cleared at the end of the iteration.
                cmd.Parameters.Add(New SqlParameter("@CODCOMPRA", dtDetalle.Rows(j).Item("CODCOMPRA")))
                sql = ""
                sql = "DELETE FROM ORDENPAGODETALLE WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND  CODCOMPRA = @CODCOMPRA"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                sql = ""
                ' The NROORDEN condition releases a purchase only while it is still linked to this
                ' order.
                sql = " UPDATE COMPRAS SET NROORDEN = NULL " & vbCrLf _
                & "WHERE CODCOMPRA = @CODCOMPRA AND NROORDEN =   " & valor_de_la_clave_primaria & "" & vbCrLf
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                sql = " "
                ' Subtracts the purchase's full COMPRAS.TOTALCOMPRA from the header IMPORTE.
                ' Worked example: IMPORTE 1000 and TOTALCOMPRA 400 leave 600. If the next purchase
                ' totals 600, the difference is 0, which is not above 0, so the ELSE branch
                ' deletes the header. If either subquery finds no row, the comparison is unknown
                ' and the ELSE branch also runs, so once the header is gone later rows only repeat
                ' the delete.
                sql = " DECLARE @DIFERENCIA NUMERIC(18,5) " & vbCrLf _
                & " IF ((SELECT IMPORTE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & ") - (SELECT TOTALCOMPRA FROM COMPRAS WHERE CODCOMPRA = @CODCOMPRA AND CODEMPRESA = " & codigo_empresa & " )) > 0 " & vbCrLf _
                & " BEGIN " & vbCrLf _
                & " SET @DIFERENCIA = (SELECT IMPORTE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & ") - (SELECT TOTALCOMPRA FROM COMPRAS WHERE CODCOMPRA = @CODCOMPRA AND CODEMPRESA = " & codigo_empresa & " )" & vbCrLf _
                & "     UPDATE ORDENPAGO SET IMPORTE = @DIFERENCIA WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & "" & vbCrLf _
                & " End " & vbCrLf _
                & " ELSE " & vbCrLf _
                & " BEGIN " & vbCrLf _
                & " DELETE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & " " & vbCrLf _
                & " End " & vbCrLf & vbCrLf


                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()

            Next
            ' Flags 0, 0, 1, as in EliminarCOPIA.
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, codigo_empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, codigo_empresa), valor_de_la_clave_primaria, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Codigo_Moneda, codigo_empresa), Cotizacion1, Cotizacion2, FechaOrden, FechaOrden, Concepto, Total_Compra, "", 0, 0, 1, codigo_Usuario, codigo_empresa, cmd)
            myTrans.Commit()

            Eliminar = True

        Catch ex As Exception

            Dim e As Exception
            Try
                myTrans.Rollback("OrdenPagoEliminar")

            Catch ex1 As SqlException
                If Not myTrans.Connection Is Nothing Then

                    Eliminar = False
                End If
            End Try
            Eliminar = False

        Finally
            cnn.Close()
            abd.Cerrar(cnn)

        End Try
    End Function

    ''' <summary>
    ''' Rewrites the header fields of an existing order in place and returns True once committed.
    ''' CONCEPTO, CODCOMPRA and the detail lines are not part of the UPDATE; ConceptoOrden only goes
    ''' to the audit call.
    ''' </summary>
    Public Function Modificar(ByVal NroOrden As Long, ByVal Codigo_Usuario As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal cotizacion2 As String, ByVal Fecha_Compra As String, ByVal Total_Compra As String, ByVal CodCompras As String, ByVal ConceptoOrden As String) As Boolean
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir

        Dim cmd As SqlCommand = cnn.CreateCommand
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoModificar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' A number or company that matches nothing updates zero rows without an error, so the
            ' method still returns True.
            sql = "UPDATE ORDENPAGO SET CODSUCURSAL = " & Codigo_Sucursal & ", CODPROVEEDOR = " & Codigo_Proveedor _
            & ",  FECORDEN = @FECORDEN, CODMONEDA = " & Codigo_Moneda & ", COTIZACION1 = @COTIZACION1, " _
            & "COTIZACION2 = @COTIZACION2,  IMPORTE = @IMPORTE, FECGRA = GETDATE()  WHERE NROORDEN = " & NroOrden & " AND CODEMPRESA = " & Codigo_Empresa & ""

            cmd.CommandText = sql
            cmd.Parameters.Add(New SqlParameter("@FECORDEN", Fecha_Compra & ""))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION1", Cotizacion1))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION2", cotizacion2))
            cmd.Parameters.Add(New SqlParameter("@IMPORTE", Total_Compra))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), NroOrden, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, Fecha_Compra, Fecha_Compra, ConceptoOrden, Total_Compra, "", 0, 1, 0, Codigo_Usuario, Codigo_Empresa, cmd)
            myTrans.Commit()

            Modificar = True

        Catch ex As Exception

            Dim e As Exception
            Try
                myTrans.Rollback("OrdenPagoModificar")
            Catch ex1 As SqlException
                If Not myTrans.Connection Is Nothing Then

                    Modificar = False
                End If
            End Try
            Modificar = False

        Finally

            cnn.Close()
            abd.Cerrar(cnn)

        End Try
    End Function

    ''' <summary>
    ''' Returns a DataSet whose one table lists the company's order numbers. The rows come in
    ''' whatever order the server chooses, since there is no ORDER BY.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal cod_empresa As Long) As DataSet
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir
        da = New SqlDataAdapter

        da = New SqlDataAdapter("SELECT NROORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & cod_empresa & "", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        abd.Cerrar(cnn)
        Return ds
    End Function

    ''' <summary>
    ''' Loads one order header with its currency, provider and branch descriptions. When the order
    ''' has a CODCOMPRA, it also loads that purchase's voucher type, number and date. Because
    ''' MONEDA, PROVEEDOR and SUCURSAL are inner-joined, a code missing from one of them returns an
    ''' empty table.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        ' Uses the ser field, unlike the write methods, which each create a local BD.ABD.
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        ' CONVERT style 103 renders FECORDEN as day/month/year text, so the column arrives as a
        ' string, not a date.
        sql = "SELECT O.NROORDEN, RTRIM(M.CODMONEDA) AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, ISNULL(CODCOMPRA,0) AS CODCOMPRA, " & vbCrLf & _
        " RTRIM(P.CODPROVEEDOR) AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.APELLIDO)+' '+RTRIM(P.NOMBRE) AS PROVEEDOR,  ISNULL(O.ESTADO,0) AS ESTADO, " & vbCrLf & _
      "RTRIM(S.CODSUCURSAL) AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, O.COTIZACION1, O.COTIZACION2, " & vbCrLf & _
      "CONVERT(VARCHAR(10), O.FECORDEN, 103)AS FECORDEN, RTRIM(O.CONCEPTO) AS CONCEPTO, O.IMPORTE AS IMPORTE/*, RTRIM(P.RUC) AS RUC*/"

        ' Each subquery follows O.CODCOMPRA; when it is NULL they fall back to 0 for
        ' CODCOMPROBANTE and to '' for the others.
        sql = sql & "," & vbCrLf _
        & "ISNULL((SELECT RTRIM(C.CODCOMPROBANTE) FROM  COMPRAS C WHERE  C.CODCOMPRA = O.CODCOMPRA),0) AS CODCOMPROBANTE, " & vbCrLf _
        & "ISNULL((SELECT RTRIM(T.NUMTIPOCOMPRO) FROM TIPOCOMPROBANTE T, COMPRAS C WHERE T.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODCOMPRA = O.CODCOMPRA),'') AS NUMCOMPROBANTE,  " & vbCrLf _
        & "ISNULL((SELECT RTRIM(T.DESCOMPROBANTE) FROM TIPOCOMPROBANTE T, COMPRAS C WHERE T.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODCOMPRA = O.CODCOMPRA),'') AS DESCOMPROBANTE, " & vbCrLf _
        & "ISNULL((SELECT RTRIM(C.NUMCOMPRA) FROM COMPRAS C WHERE C.CODCOMPRA = O.CODCOMPRA),'') AS NUMEROCOMPRA," & vbCrLf _
        & "ISNULL((SELECT CONVERT(VARCHAR(10),MAX(C.FECHACOMPRA),103) AS FECHACOMPRA FROM COMPRAS C WHERE C.CODCOMPRA = O.CODCOMPRA),'') AS FECHACOMPRA " & vbCrLf _
        & "FROM ORDENPAGO O, MONEDA M , PROVEEDOR P , SUCURSAL S " & vbCrLf _
        & "WHERE O.CODMONEDA = M.CODMONEDA  AND O.CODPROVEEDOR = P.CODPROVEEDOR  AND S.CODSUCURSAL = O.CODSUCURSAL AND O.NROORDEN = " & codigo_de_busqueda & " " & vbCrLf _
        & "AND O.CODEMPRESA = " & codigo_empresa & " " & vbCrLf

        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function
    ''' <summary>
    ''' Reports whether the company's priority-1 currency uses decimals: DECIMALES 0 gives False,
    ''' any other value gives True. With no such currency, Read returns False and reading the item
    ''' throws; the message box shows the error and the function returns its default False.
    ''' </summary>
    Public Function DecimalPredeterminada(ByVal Codigo_Empresa As Long) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = " & Codigo_Empresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            dr.Read()
            If dr.Item("DECIMALES") = 0 Then
                DecimalPredeterminada = False
            Else
                DecimalPredeterminada = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function


    ''' <summary>
    ''' Returns the shared dtDetalle filled with the payable lines of one order. Errors are shown in
    ''' a message box, and the table is returned with whatever it holds at that point, possibly
    ''' nothing.
    ''' </summary>
    Public Function BUSCARDETALLEORDENPAGO(ByVal Codigo_Empresa As Long, ByVal NROORDEN As Long) As DataTable

        ' Only rows are cleared. Columns from earlier fills remain, and Fill adds any new ones, so
        ' after calls to both lookups the table carries the union of their column sets.
        dtDetalle.Rows.Clear()

        ser = New BD.ABD
        cnn = ser.Abrir
        ' TOTALCOMPRA and TOTALCOMPRAIMPORTE below are built the same way: the installment
        ' FACTURAPAGAR.IMPORTECUOTA if non-zero, else the detail IMPORTE, else the header IMPORTE.
        ' They are NULL when all three are zero or missing, since the CASE has no ELSE.
        ' FACTURAPAGAR is joined on CODCOMPRA alone, so a purchase with three installments yields
        ' three rows.
        sql = ""

        ' P1 and C1 come from the purchase named in ORDENPAGODETALLE; P and C come from the
        ' header's CODPROVEEDOR and CODCOMPRA. Each CASE prefers the detail side, so a detail line
        ' for purchase 7 shows purchase 7's provider even when the header names another. The IN
        ' filter ties detail lines to the order's company through COMPRAS, because NROORDEN is
        ' numbered per company and detail rows store no company code.
        sql = "SELECT " & vbCrLf _
        & "CODPROVEEDOR = CASE " & vbCrLf _
        & "WHEN ISNULL(P1.CODPROVEEDOR, 0) <> 0 THEN " & vbCrLf _
        & "        P1.CODPROVEEDOR " & vbCrLf _
        & "WHEN ISNULL(P.CODPROVEEDOR, 0) <> 0 THEN " & vbCrLf _
        & "        P.CODPROVEEDOR " & vbCrLf _
        & "ELSE 0 " & vbCrLf _
        & "END, " & vbCrLf _
        & "NUMPROVEEDOR = CASE " & vbCrLf _
        & "WHEN ISNULL(P1.NUMPROVEEDOR, '') <> '' THEN " & vbCrLf _
        & "        P1.NUMPROVEEDOR " & vbCrLf _
        & "WHEN ISNULL(P.NUMPROVEEDOR, '') <> '' THEN " & vbCrLf _
        & "        P.NUMPROVEEDOR " & vbCrLf _
        & "ELSE 'SIN NUMPROVEEDOR' " & vbCrLf _
        & "END, " & vbCrLf _
        & "DESCRIPCION = CASE " & vbCrLf _
        & "WHEN LTRIM(RTRIM(P1.APELLIDO) + ' ' + RTRIM(P1.NOMBRE)) <> '' THEN " & vbCrLf _
        & vbTab & "LTRIM(RTRIM(P1.APELLIDO) + ' ' + RTRIM(P1.NOMBRE)) " & vbCrLf _
        & "WHEN LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)) <> '' THEN " & vbCrLf _
        & vbTab & "LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)) " & vbCrLf _
        & "ELSE 'SIN DESCRIPCION' " & vbCrLf _
        & "END, " & vbCrLf _
        & "CODCOMPRA = CASE " & vbCrLf _
        & "WHEN ISNULL(C1.CODCOMPRA, 0) <> 0 THEN " & vbCrLf _
        & "        ISNULL(C1.CODCOMPRA, 0) " & vbCrLf _
        & "WHEN ISNULL(O.CODCOMPRA, 0) <> 0 THEN " & vbCrLf _
        & "        ISNULL(O.CODCOMPRA, 0) " & vbCrLf _
        & "ELSE 0 " & vbCrLf _
        & "END, " & vbCrLf _
        & "NUMCOMPRA = CASE " & vbCrLf _
        & "WHEN ISNULL(C1.CODCOMPRA, 0) <> 0 THEN " & vbCrLf _
        & vbTab & "ISNULL(C1.NUMCOMPRA, '') " & vbCrLf _
        & "WHEN ISNULL(O.CODCOMPRA, 0) <> 0 THEN " & vbCrLf _
        & vbTab & "ISNULL(C.NUMCOMPRA, '') " & vbCrLf _
        & "ELSE 'SIN NÚMERO' " & vbCrLf _
        & "END, " & vbCrLf _
        & "O.CODMONEDA, " & vbCrLf _
        & "M.NUMMONEDA, " & vbCrLf _
        & "TOTALCOMPRA = CASE " & vbCrLf _
        & vbTab & "WHEN ISNULL(FP.IMPORTECUOTA, 0) <> 0 THEN " & vbCrLf _
        & "        FP.IMPORTECUOTA " & vbCrLf _
        & vbTab & "WHEN ISNULL(OD.IMPORTE, 0) <> 0 THEN " & vbCrLf _
        & "        OD.IMPORTE " & vbCrLf _
        & vbTab & "WHEN ISNULL(O.IMPORTE, 0) <> 0 THEN " & vbCrLf _
        & "        O.IMPORTE " & vbCrLf _
        & "END, " & vbCrLf _
        & "TOTALCOMPRAIMPORTE  = CASE " & vbCrLf _
        & vbTab & "WHEN ISNULL(FP.IMPORTECUOTA, 0) <> 0 THEN " & vbCrLf _
        & "        FP.IMPORTECUOTA " & vbCrLf _
        & "   WHEN ISNULL(OD.IMPORTE, 0) <> 0 THEN " & vbCrLf _
        & "        OD.IMPORTE " & vbCrLf _
        & vbTab & "WHEN ISNULL(O.IMPORTE, 0) <> 0 THEN " & vbCrLf _
        & "        O.IMPORTE " & vbCrLf _
        & "   END " & vbCrLf _
        & "FROM ORDENPAGO O " & vbCrLf _
        & "LEFT OUTER JOIN ORDENPAGODETALLE OD ON O.NROORDEN = OD.NROORDEN AND OD.CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = O.CODEMPRESA) " & vbCrLf _
        & "LEFT OUTER JOIN COMPRAS C1 ON OD.CODCOMPRA = C1.CODCOMPRA " & vbCrLf _
        & "LEFT OUTER JOIN COMPRAS C ON O.CODCOMPRA = C.CODCOMPRA " & vbCrLf _
        & "LEFT OUTER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf _
        & "LEFT OUTER JOIN PROVEEDOR P1 ON C1.CODPROVEEDOR = P1.CODPROVEEDOR " & vbCrLf _
        & "INNER JOIN MONEDA M ON O.CODMONEDA = M.CODMONEDA " & vbCrLf _
        & "INNER JOIN SUCURSAL S ON O.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
        & "LEFT OUTER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf _
        & "LEFT OUTER JOIN TIPOCOMPROBANTE TC1 ON C1.CODCOMPROBANTE = TC1.CODCOMPROBANTE " & vbCrLf _
        & "LEFT OUTER JOIN FACTURAPAGAR FP ON C1.CODCOMPRA = FP.CODCOMPRA " & vbCrLf _
        & "WHERE O.CODEMPRESA = " & Codigo_Empresa & " AND O.NROORDEN = " & NROORDEN & " "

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
    ''' Alternative detail lookup that also returns the installment number as CUOTA. Here C is the
    ''' detail's purchase and C1 the header's, the reverse of BUSCARDETALLEORDENPAGO, and each
    ''' ISNULL takes the detail value first.
    ''' </summary>
    Public Function BUSCARDETALLEORDENPAGOTAKA(ByVal Codigo_Empresa As Long, ByVal NROORDEN As Long) As DataTable

        dtDetalle.Rows.Clear()

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        ' FACTURAPAGAR is matched on both the purchase and OD.NROCUOTA, rather than on every
        ' installment of the purchase; CUOTA is 0 when nothing matches. The provider name comes
        ' only from the header's provider, and the INNER JOIN to PROVEEDOR returns no rows if that
        ' provider is missing.
        sql = " SELECT ISNULL(C.CODPROVEEDOR,C1.CODPROVEEDOR) AS CODPROVEEDOR, " & vbCrLf _
        & " P.NUMPROVEEDOR AS NUMPROVEEDOR, P.APELLIDO + ' ' + P.NOMBRE AS DESCRIPCION, " & vbCrLf _
        & " ISNULL(OD.CODCOMPRA,O.CODCOMPRA) AS CODCOMPRA, ISNULL(C.NUMCOMPRA,C1.NUMCOMPRA) AS NUMCOMPRA " & vbCrLf _
        & " ,O.CODMONEDA AS CODMONEDA, M.NUMMONEDA,ISNULL(OD.IMPORTE,O.IMPORTE) AS TOTALCOMPRA " & vbCrLf _
        & " ,ISNULL(OD.IMPORTE,O.IMPORTE) AS TOTALCOMPRAIMPORTE, " & vbCrLf _
        & " ISNULL(F.NUMEROCUOTA,0) AS CUOTA " & vbCrLf _
        & " FROM ORDENPAGO O " & vbCrLf _
        & " LEFT OUTER JOIN ORDENPAGODETALLE OD ON O.NROORDEN = OD.NROORDEN AND OD.CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = O.CODEMPRESA) " & vbCrLf _
        & " LEFT OUTER JOIN COMPRAS C ON OD.CODCOMPRA = C.CODCOMPRA " & vbCrLf _
        & " LEFT OUTER JOIN COMPRAS C1 ON O.CODCOMPRA = C1.CODCOMPRA " & vbCrLf _
        & " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf _
        & " INNER JOIN MONEDA M ON O.CODMONEDA = M.CODMONEDA " & vbCrLf _
        & " LEFT OUTER JOIN FACTURAPAGAR F ON C.CODCOMPRA = F.CODCOMPRA AND F.NUMEROCUOTA= OD.NROCUOTA" & vbCrLf _
        & "        WHERE O.CODEMPRESA = " & Codigo_Empresa & " AND O.NROORDEN = " & NROORDEN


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
    ''' Rewrites the header and replaces the whole detail set with the rows of dtDetalle, returning
    ''' True once committed. Example: an order holding purchases A and B that is edited to B and C
    ''' ends with A unlinked in COMPRAS and detail lines for B and C only. An empty table leaves the
    ''' order with no detail lines.
    ''' </summary>
    Public Function ModificarCOPIA(ByVal NroOrden As Long, ByVal Codigo_Usuario As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Empresa As Long, ByVal Codigo_Proveedor As Long, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal cotizacion2 As String, ByVal Fecha_Compra As String, ByVal Total_Compra As String, ByVal CodCompras As String, ByVal ConceptoOrden As String, ByVal dtDetalle As DataTable, ByVal FECHAORDEN As String) As Boolean
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir

        Dim cmd As SqlCommand = cnn.CreateCommand
        ' Both quotes are converted from the '1.234,5' form to '1234.5' before binding and reach
        ' the audit call converted; Total_Compra is bound exactly as received.
        Cotizacion1 = Cotizacion1.Replace(".", "")
        Cotizacion1 = Cotizacion1.Replace(",", ".")
        cotizacion2 = cotizacion2.Replace(".", "")
        cotizacion2 = cotizacion2.Replace(",", ".")
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoModificar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql = "UPDATE ORDENPAGO SET CODSUCURSAL = " & Codigo_Sucursal & ", CODPROVEEDOR = " & Codigo_Proveedor & " , CONCEPTO = @CONCEPTO" & _
            ",  FECORDEN = @FECORDEN, CODMONEDA = " & Codigo_Moneda & ", COTIZACION1 = @COTIZACION1, " & _
                        "COTIZACION2 = @COTIZACION2,  IMPORTE = @IMPORTE, FECGRA = GETDATE()  WHERE NROORDEN = " & NroOrden & " AND CODEMPRESA = " & _
                         Codigo_Empresa & ""

            cmd.CommandText = sql
            cmd.Parameters.Add(New SqlParameter("@CONCEPTO", ConceptoOrden & ""))
            ' FECORDEN comes from FECHAORDEN, while the audit call later receives Fecha_Compra.
            cmd.Parameters.Add(New SqlParameter("@FECORDEN", FECHAORDEN & ""))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION1", Cotizacion1))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION2", cotizacion2))
            cmd.Parameters.Add(New SqlParameter("@IMPORTE", Total_Compra))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            sql = ""
            ' Unlinks every company purchase that points at this order, including ones absent from
            ' dtDetalle; the loop below relinks those present.
            sql = " UPDATE COMPRAS SET NROORDEN =  NULL " & vbCrLf _
            & "WHERE NROORDEN =  " & NroOrden & " AND CODEMPRESA = @CODEMPRESA  " & vbCrLf
            cmd.CommandText = sql
            ' @CODEMPRESA stays on the command for the DELETE below and is cleared only after it.
            cmd.Parameters.Add(New SqlParameter("@CODEMPRESA", Codigo_Empresa))
            cmd.ExecuteNonQuery()
            sql = ""
            ' Restricts detail rows to this company through COMPRAS, the same way the lookups read
            ' them.
            sql = " DELETE FROM ORDENPAGODETALLE " & vbCrLf _
            & " WHERE NROORDEN =  " & NroOrden & " AND CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = @CODEMPRESA)  " & vbCrLf
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'Inserta Detalle
            For j As Integer = 0 To dtDetalle.Rows.Count - 1
                ' Same column requirements and '.'/',' conversion as InsertarCOPIA, except that
                ' CUOTA is bound straight from the row without going through an Integer.
                Dim TOTAL, DIFERENCIA As String
                TOTAL = dtDetalle.Rows(j).Item("TOTALMONEDACOMPRA")
                TOTAL = TOTAL.Replace(".", "")
                TOTAL = TOTAL.Replace(",", ".")

                DIFERENCIA = dtDetalle.Rows(j).Item("DIFERENCIA")
                DIFERENCIA = DIFERENCIA.Replace(".", "")
                DIFERENCIA = DIFERENCIA.Replace(",", ".")
                sql = ""
                sql = " INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE,SALDO,NROCUOTA)  " & vbCrLf _
                    & "VALUES ( " & NroOrden & ", @CODCOMPRA, @IMPORTE, @SALDO, @NROCUOTA) " & vbCrLf
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlParameter("@CODCOMPRA", dtDetalle.Rows(j).Item("CODCOMPRA")))
                cmd.Parameters.Add(New SqlParameter("@IMPORTE", TOTAL))
                cmd.Parameters.Add(New SqlParameter("@SALDO", DIFERENCIA))
                cmd.Parameters.Add(New SqlParameter("@NROCUOTA", dtDetalle.Rows(j).Item("CUOTA")))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                sql = ""
                sql = " UPDATE COMPRAS SET NROORDEN =  " & NroOrden & " " & vbCrLf _
                & "WHERE CODCOMPRA = @CODCOMPRA  " & vbCrLf
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlParameter("@CODCOMPRA", dtDetalle.Rows(j).Item("CODCOMPRA")))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            Next

            ' Flags 0, 1, 0, as in Modificar.
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), NroOrden, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, Fecha_Compra, Fecha_Compra, ConceptoOrden, Total_Compra, "", 0, 1, 0, Codigo_Usuario, Codigo_Empresa, cmd)
            myTrans.Commit()

            ModificarCOPIA = True

        Catch ex As Exception

            Dim e As Exception
            Try
                myTrans.Rollback("OrdenPagoModificar")
            Catch ex1 As SqlException
                If Not myTrans.Connection Is Nothing Then

                    ModificarCOPIA = False
                End If
            End Try
            ModificarCOPIA = False


        Finally

            cnn.Close()
            abd.Cerrar(cnn)

        End Try
    End Function
    ''' <summary>
    ''' Deletes an order outright, first all its detail lines for the company and then the header,
    ''' whatever the amounts, and returns True once committed. Only ORDENPAGODETALLE and ORDENPAGO
    ''' change; COMPRAS rows keep the NROORDEN they hold. A number that matches nothing deletes
    ''' nothing and still returns True.
    ''' </summary>
    Public Function EliminarCOPIA(ByVal valor_de_la_clave_primaria As Long, ByVal Codigo_Sucursal As Long, ByVal Codigo_Proveedor As Long, ByVal FechaOrden As String, ByVal Codigo_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal Total_Compra As String, ByVal Concepto As String, ByVal codigo_empresa As Long, ByVal codigo_Usuario As Long) As Boolean

        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' Detail lines are removed before the header whose NROORDEN they share.
            sql = "DELETE FROM ORDENPAGODETALLE WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = @CODEMPRESA) "
            cmd.CommandText = sql
            cmd.Parameters.Add(New SqlParameter("@CODEMPRESA", codigo_empresa))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""
            ' The parameters were cleared just above, so the company code is concatenated into
            ' this statement.
            sql = "DELETE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, codigo_empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, codigo_empresa), valor_de_la_clave_primaria, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Codigo_Moneda, codigo_empresa), Cotizacion1, Cotizacion2, FechaOrden, FechaOrden, Concepto, Total_Compra, "", 0, 0, 1, codigo_Usuario, codigo_empresa, cmd)
            myTrans.Commit()

            EliminarCOPIA = True

        Catch ex As Exception

            Dim e As Exception
            Try
                myTrans.Rollback("OrdenPagoEliminar")

            Catch ex1 As SqlException
                If Not myTrans.Connection Is Nothing Then

                    EliminarCOPIA = False
                End If
            End Try
            EliminarCOPIA = False

        Finally
            cnn.Close()
            abd.Cerrar(cnn)

        End Try
    End Function

End Class
