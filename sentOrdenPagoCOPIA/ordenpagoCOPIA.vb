' Keeps payment orders (ORDENPAGO), their purchase lines (ORDENPAGODETALLE) and the NROORDEN link
' on COMPRAS in step, and reads them back for display. Each write method opens its own connection
' and runs every statement on one command bound to a named ReadCommitted transaction. It then
' records one audit movement through that same command and commits, returning the order number or
' True; any exception rolls back and yields 0 or False. Read methods open a connection, fill a
' DataSet or DataTable and close it again. The connection, transaction, reader, adapter, SQL text
' and dtDetalle are instance fields reused by every call, so overlapping calls on one instance
' overwrite each other's state.
Imports System.Data.SqlClient
Imports BD
Public Class ordenpagoCOPIA

#Region "Declarar Variables Generales"
    ''' <summary>
    ''' Scratch SQL text, overwritten by every method before each statement it runs.
    ''' </summary>
    Private sql As String
    ''' <summary>
    ''' Used only through Descripcion_Tabla, to build the sucursal, proveedor and moneda text
    ''' arguments of each audit call.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Receives one InsertarMovimiento call near the end of each of the six write methods, just
    ''' before the commit.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    Private cmd As SqlCommand
    Private ds As DataSet
    ''' <summary>
    ''' Class-level handle. The write methods and the DsRecorrer methods declare a local ser that
    ''' shadows it, while DecimalPredeterminada and the two BUSCARDETALLE searches replace it.
    ''' GetComprasPorOrdenPago uses whatever instance it holds at that moment.
    ''' </summary>
    Private ser As New BD.ABD
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private cnn As SqlConnection
    ''' <summary>
    ''' Overwritten by every write method with its own transaction; the Catch blocks roll back
    ''' whichever one the field holds at that moment.
    ''' </summary>
    Private myTrans As SqlTransaction
    Private max As New Funcion.Funcion
    Dim strFecha As String


    ''' <summary>
    ''' es-PY culture, with user overrides allowed, used only to round-trip the current time into b.
    ''' </summary>
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha As Date
    Dim b As Date
    ''' <summary>
    ''' Shared result table for both BUSCARDETALLE searches: each clears its rows and refills it,
    ''' and the caller always gets this same instance back, so a reference returned earlier sees its
    ''' rows replaced by the next search. Rows.Clear keeps columns, so after both searches have run
    ''' the table holds the union of their columns. The dtDetalle parameters of the write methods
    ''' shadow this field.
    ''' </summary>
    Dim dtDetalle As New DataTable("DETALLE")
#End Region

    ''' <summary>
    ''' Creates one order header, linked to at most one purchase, and returns its new number, or 0
    ''' on any failure. Codes are concatenated into the SQL as numbers, while the date, concept,
    ''' amount and rates are bound as string parameters. Their conversion to the column types
    ''' therefore happens on the server.
    ''' </summary>
    Public Function Insertar(ByVal Codigo_Usuario As Long, _
                                ByVal Codigo_Sucursal As Long, _
                                ByVal Codigo_Empresa As Long, _
                                ByVal Codigo_Proveedor As Long, _
                                ByVal Codigo_Moneda As Long, _
                                ByVal Cotizacion1 As String, _
                                ByVal cotizacion2 As String, _
                                ByVal Fecha_Compra As String, _
                                ByVal Total_Compra As String, _
                                ByVal CodCompras As String, _
                                ByVal ConceptoOrden As String) As Long


        Dim contador As Long
        Dim estado As Long

        cnn = New SqlClient.SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()

        ' Round-trips Now through its es-PY text and parses it back, so b keeps only what that
        ' text shows; strFecha then receives b as text through implicit conversion.
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        ' Named transaction: the Rollback in the Catch uses the same name. Because cmd carries the
        ' transaction, the MAX read, the INSERT and the audit call all share it.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoInsertar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try


            ' Val reads a leading number, so an empty code, a non-numeric code or "0" gives 0.
            ' That code is replaced by the "NULL" marker, which becomes DBNull in the @CODCOMPRA
            ' parameter.
            If Val(CodCompras) = 0 Then
                CodCompras = "NULL"
            End If


            estado = 1


            ' Next number per company is MAX+1: a company whose highest order is 41 gets 42.
            ' Numbers of other companies do not count.
            sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & Codigo_Empresa & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                ' When the company has no orders MAX is NULL. If this line throws, the empty Catch
                ' leaves contador at 0 and the Finally turns it into 1.
                contador = dr("MAXORDEN") + 1
            Catch
            Finally
                ' The reader must be closed before the INSERT runs on the same connection, which
                ' is why the close sits in Finally.
                dr.Close()
                If contador = 0 Then
                    contador = 1
                End If
            End Try


            sql = ""

            ' estado 1 is written for each new header, and FECGRA comes from the server clock
            ' rather than from the client.
            sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO, " & _
                  " IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA) " & _
                  " VALUES (" & contador & ", " & Codigo_Moneda & ", " & Codigo_Proveedor & ", " & Codigo_Sucursal & ", " & _
                   " @FECORDEN, @CONCEPTO, @IMPORTE, " & Codigo_Usuario & "," & Codigo_Empresa & ", getdate (), " & _
                   "@COTIZACION1, @COTIZACION2, " & estado & ", @CODCOMPRA)"

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECORDEN", If(Fecha_Compra, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(ConceptoOrden, ""))
            cmd.Parameters.AddWithValue("@IMPORTE", Total_Compra)
            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            ' Passes DBNull when the marker was set, otherwise the code as text, e.g. "17".
            cmd.Parameters.AddWithValue("@CODCOMPRA", If(CodCompras = "NULL", CObj(DBNull.Value), CObj(CodCompras)))
            cmd.ExecuteNonQuery()
            ' Leaves cmd without parameters before it is handed to the audit call.
            cmd.Parameters.Clear()


            ' Audit arguments are the text descriptions of sucursal, proveedor and moneda, the new
            ' number and the caller's values. Each insert passes the flags 1, 0, 0, each
            ' modification 0, 1, 0 and each deletion 0, 0, 1. cmd goes in as Object, still bound
            ' to the open transaction.
            Me.auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Codigo_Sucursal), CStr(Codigo_Empresa)), _
                                            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CStr(Codigo_Proveedor), CStr(Codigo_Empresa)), _
                                            contador, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Codigo_Moneda), CStr(Codigo_Empresa)), Cotizacion1, cotizacion2, Fecha_Compra, _
                                            Fecha_Compra, ConceptoOrden, Total_Compra, "", 1, 0, 0, Codigo_Usuario, Codigo_Empresa, CType(cmd, Object))

            ' Commit comes only after the audit call, so a failure while auditing also undoes the
            ' header.
            myTrans.Commit()
            Return contador
        Catch ex As Exception
            Try
                ' Whether or not the rollback itself throws a SqlException, the caller gets 0. No
                ' successful insert returns 0, since contador is at least 1.
                myTrans.Rollback("OrdenPagoInsertar")
            Catch excm As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            Return 0
        Finally
            ' Runs on every path, including after the returns in Try and Catch.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function
    ''' <summary>
    ''' Removes the purchases listed in dtDetalle (column CODCOMPRA) from an order one row at a
    ''' time. Each row shrinks the order's IMPORTE by that purchase's TOTALCOMPRA, and the header is
    ''' deleted once nothing positive is left. An empty table changes no rows but still writes the
    ''' audit record and returns True. Any failure rolls back every row and returns False.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As Long, _
                                ByVal Codigo_Sucursal As Long, _
                                ByVal Codigo_Proveedor As Long, _
                                ByVal FechaOrden As String, _
                                ByVal Codigo_Moneda As Long, _
                                ByVal Cotizacion1 As String, _
                                ByVal Cotizacion2 As String, _
                                ByVal Total_Compra As String, _
                                ByVal Concepto As String, _
                                ByVal codigo_empresa As Long, _
                                ByVal codigo_Usuario As Long, dtDetalle As DataTable) As Boolean


        cnn = New SqlClient.SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try

            For i As Integer = 0 To dtDetalle.Rows.Count - 1
                sql = ""

                ' CODCOMPRA values are concatenated into the text as they come from the row, so
                ' the column must hold plain numbers.
                sql = "DELETE FROM ORDENPAGODETALLE WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND " & _
                        " CODCOMPRA = " & dtDetalle.Rows(i).Item("CODCOMPRA")
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""

                ' Unlinks the purchase only while it still points at this order, so a purchase
                ' already moved to another order is left alone.
                sql = " UPDATE COMPRAS SET NROORDEN = NULL " & vbCrLf & "WHERE CODCOMPRA = " & dtDetalle.Rows(i).Item("CODCOMPRA") & _
                       " AND NROORDEN =   " & _
                      valor_de_la_clave_primaria & vbCrLf

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = " "

                ' Compares the order's IMPORTE with the purchase's TOTALCOMPRA, both for this
                ' company. For example, 1000 - 400 = 600 > 0 sets IMPORTE to 600, while 1000 -
                ' 1000 = 0 falls to ELSE and deletes the header. Once the header is gone, later
                ' rows make the subtraction NULL, the test is not true, and the ELSE deletes
                ' nothing more.
                sql = " DECLARE @DIFERENCIA NUMERIC(18,5) " & vbCrLf & _
                     " IF ((SELECT IMPORTE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & ") - " & _
                      "(SELECT TOTALCOMPRA FROM COMPRAS WHERE CODCOMPRA = " & dtDetalle.Rows(i).Item("CODCOMPRA") & " AND CODEMPRESA = " & codigo_empresa & " )) > 0 " & vbCrLf & _
                      " BEGIN " & vbCrLf & _
                      " SET @DIFERENCIA = (SELECT IMPORTE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & ") - " & _
                      "(SELECT TOTALCOMPRA FROM COMPRAS WHERE CODCOMPRA = " & dtDetalle.Rows(i).Item("CODCOMPRA") & " AND CODEMPRESA = " & codigo_empresa & " )" & vbCrLf & _
                      "     UPDATE ORDENPAGO SET IMPORTE = @DIFERENCIA WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & "" & vbCrLf & _
                      " End " & vbCrLf & _
                      " ELSE " & vbCrLf & _
                      " BEGIN " & vbCrLf & _
                      " DELETE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & " " & vbCrLf & _
                      " End " & vbCrLf & _
                      "" & vbCrLf

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
            ' Logged with the caller's values, not with what the loop left in ORDENPAGO.
            Me.auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Codigo_Sucursal), CStr(codigo_empresa)), _
                                            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CStr(Codigo_Proveedor), CStr(codigo_empresa)), _
                                             valor_de_la_clave_primaria, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Codigo_Moneda), CStr(codigo_empresa)), Cotizacion1, Cotizacion2, FechaOrden, FechaOrden, Concepto, Total_Compra, "", 0, 0, 1, codigo_Usuario, codigo_empresa, CType(cmd, Object))

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Any failure in any row undoes the deletions, unlinks and IMPORTE changes of all
                ' rows together.
                myTrans.Rollback("OrdenPagoEliminar")
            Catch excm As SqlException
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
    ''' Rewrites the header fields of one order: sucursal, proveedor, date, moneda, rates and
    ''' amount. It touches neither the order's lines nor CONCEPTO; ConceptoOrden reaches only the
    ''' audit record. A number or company matching no row updates nothing and still returns True.
    ''' </summary>
    Public Function Modificar(ByVal NroOrden As Long, _
                 ByVal Codigo_Usuario As Long, _
                                ByVal Codigo_Sucursal As Long, _
                                ByVal Codigo_Empresa As Long, _
                                ByVal Codigo_Proveedor As Long, _
                                ByVal Codigo_Moneda As Long, _
                                ByVal Cotizacion1 As String, _
                                ByVal cotizacion2 As String, _
                                ByVal Fecha_Compra As String, _
                                ByVal Total_Compra As String, _
                                ByVal CodCompras As String, ByVal ConceptoOrden As String) As Boolean


        cnn = New SqlClient.SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoModificar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try


            sql = ""

            ' The WHERE uses both number and company, because Insertar numbers orders per company
            ' and the same NROORDEN can exist for several companies.
            sql = "UPDATE ORDENPAGO SET CODSUCURSAL = " & Codigo_Sucursal & ", CODPROVEEDOR = " & Codigo_Proveedor & ", " & _
                       " FECORDEN = @FECORDEN, CODMONEDA = " & Codigo_Moneda & ", COTIZACION1 = @COTIZACION1" & _
                       ", COTIZACION2 = @COTIZACION2, " & _
                        " IMPORTE = @IMPORTE, FECGRA = GETDATE() " & _
                        " WHERE NROORDEN = " & NroOrden & " AND CODEMPRESA = " & Codigo_Empresa & ""
            cmd.CommandText = sql
            ' Same string binding as Insertar. A missing date is sent as an empty string rather
            ' than as DBNull.
            cmd.Parameters.AddWithValue("@FECORDEN", If(Fecha_Compra, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@IMPORTE", Total_Compra)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            Me.auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Codigo_Sucursal), CStr(Codigo_Empresa)), _
                                            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CStr(Codigo_Proveedor), CStr(Codigo_Empresa)), _
                                            NroOrden, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Codigo_Moneda), CStr(Codigo_Empresa)), Cotizacion1, cotizacion2, Fecha_Compra, _
                                            Fecha_Compra, ConceptoOrden, Total_Compra, "", 0, 1, 0, Codigo_Usuario, Codigo_Empresa, CType(cmd, Object))

            ' Commits the update and the audit call together; False on any failure, with the
            ' update rolled back.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("OrdenPagoModificar")
            Catch excm As SqlException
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
    ''' Every order number of one company, in a DataSet whose single table has the NROORDEN column.
    ''' There is no ORDER BY, so row order is whatever the server returns. The result also stays in
    ''' the ds field.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal cod_empresa As Long) As DataSet
        cnn = New SqlConnection()
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        da = New SqlDataAdapter

        da = New SqlDataAdapter("SELECT NROORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & cod_empresa & "", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)

        Return ds
    End Function

    ''' <summary>
    ''' One order's header with moneda, proveedor and sucursal text joined in. The joins are inner,
    ''' so an unknown number or company gives an empty table. So does an order whose moneda,
    ''' proveedor or sucursal row is missing.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection()
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        da = New SqlDataAdapter

        sql = ""

        ' FECORDEN and FECHACOMPRA come back as dd/mm/yyyy text (style 103). When the order has no
        ' linked purchase, CODCOMPRA and CODCOMPROBANTE fall back to 0 and the other purchase
        ' fields to an empty string.
        sql = "SELECT O.NROORDEN, RTRIM(M.CODMONEDA) AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, ISNULL(CODCOMPRA,0) AS CODCOMPRA, " & vbCrLf & _
              " RTRIM(P.CODPROVEEDOR) AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.APELLIDO)+' '+RTRIM(P.NOMBRE) AS PROVEEDOR,  ISNULL(O.ESTADO,0) AS ESTADO, " & vbCrLf & _
              "RTRIM(S.CODSUCURSAL) AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, O.COTIZACION1, O.COTIZACION2, " & vbCrLf & _
              "CONVERT(VARCHAR(10), O.FECORDEN, 103)AS FECORDEN, RTRIM(O.CONCEPTO) AS CONCEPTO, O.IMPORTE AS IMPORTE/*, RTRIM(P.RUC) AS RUC*/," & vbCrLf & _
              "ISNULL((SELECT RTRIM(C.CODCOMPROBANTE) FROM  COMPRAS C WHERE  C.CODCOMPRA = O.CODCOMPRA),0) AS CODCOMPROBANTE, " & vbCrLf & _
              "ISNULL((SELECT RTRIM(T.NUMTIPOCOMPRO) FROM TIPOCOMPROBANTE T, COMPRAS C WHERE T.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODCOMPRA = O.CODCOMPRA),'') AS NUMCOMPROBANTE,  " & vbCrLf & _
              "ISNULL((SELECT RTRIM(T.DESCOMPROBANTE) FROM TIPOCOMPROBANTE T, COMPRAS C WHERE T.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODCOMPRA = O.CODCOMPRA),'') AS DESCOMPROBANTE, " & vbCrLf & _
              "ISNULL((SELECT RTRIM(C.NUMCOMPRA) FROM COMPRAS C WHERE C.CODCOMPRA = O.CODCOMPRA),'') AS NUMEROCOMPRA," & vbCrLf & _
              "ISNULL((SELECT CONVERT(VARCHAR(10),MAX(C.FECHACOMPRA),103) AS FECHACOMPRA FROM COMPRAS C WHERE C.CODCOMPRA = O.CODCOMPRA),'') AS FECHACOMPRA " & vbCrLf & _
              "FROM ORDENPAGO O, MONEDA M , PROVEEDOR P , SUCURSAL S " & vbCrLf & _
              "WHERE O.CODMONEDA = M.CODMONEDA  AND O.CODPROVEEDOR = P.CODPROVEEDOR  AND S.CODSUCURSAL = O.CODSUCURSAL AND O.NROORDEN = " & codigo_de_busqueda & " " & vbCrLf & _
              "AND O.CODEMPRESA = " & codigo_empresa & " " & vbCrLf

        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)

        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function
    ''' <summary>
    ''' Reports whether the company's priority-1 moneda uses decimals: DECIMALES 0 gives False, any
    ''' other value True. With no such moneda, reading DECIMALES throws; the error is shown in a
    ''' message box and the function ends without a Return, so the caller gets False.
    ''' </summary>
    Public Function DecimalPredeterminada(ByVal Codigo_Empresa As Long) As Boolean

        ser = New BD.ABD
        cnn = ser.Abrir()

        sql = ""

        sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = " & Codigo_Empresa & ""

        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            dr.Read()
            If dr("DECIMALES") = 0 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Closes the reader before the connection on every path, including after the Returns
            ' in Try.
            dr.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    'PARA PRODUCCION
    Public Function BUSCARDETALLEORDENPAGO(ByVal Codigo_Empresa As Long, ByVal NROORDEN As Long) As DataTable
        ' Builds one row per line of the given order for the given company; earlier rows are
        ' dropped, and earlier columns are kept.
        dtDetalle.Rows.Clear()
        ser = New BD.ABD
        cnn = ser.Abrir()


        sql = ""

        ' Each CASE prefers the purchase behind the detail line (C1, P1) and falls back to the
        ' order's own purchase and proveedor (C, P). A line for purchase 17 of proveedor 5
        ' therefore shows 17 and 5 even if the header names another proveedor. TOTALCOMPRA and
        ' TOTALCOMPRAIMPORTE both take the installment amount, else the line's IMPORTE, else the
        ' header's IMPORTE. For example, no installment and a line of 500 gives 500; with all
        ' three zero or NULL the value is NULL. An order without lines yields one row built from
        ' its header.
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


        Try

            cmd = New SqlCommand(sql, cnn)
            da = New SqlDataAdapter(cmd)
            ' Fill adds rows and any missing columns. Each line appears once per FACTURAPAGAR row
            ' of its purchase, because that join matches on CODCOMPRA alone.
            da.Fill(dtDetalle)

        Catch ex As Exception
            ' The table is still returned after an error, so a failed query and an order with no
            ' rows can both reach the caller as an empty table.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(cnn)
        End Try

        Return dtDetalle
    End Function

    Public Function BUSCARDETALLEORDENPAGOTAKA(ByVal Codigo_Empresa As Long, ByVal NROORDEN As Long) As DataTable
        ' Same role and shared table as BUSCARDETALLEORDENPAGO, with ISNULL fallbacks and an extra
        ' CUOTA column. Here the aliases are swapped: C is the line's purchase and C1 the order's
        ' own.
        dtDetalle.Rows.Clear()
        ser = New BD.ABD
        cnn = ser.Abrir()


        sql = ""


        ' CODPROVEEDOR prefers the line's purchase, but NUMPROVEEDOR and DESCRIPCION come from the
        ' order's proveedor through an inner join; an order whose proveedor row is missing yields
        ' no rows. FACTURAPAGAR must match both purchase and installment, so a line only picks up
        ' the installment whose NUMEROCUOTA equals its NROCUOTA, and CUOTA is 0 when none does.
        ' TOTALCOMPRA is the line's IMPORTE, else the header's.
        sql = " SELECT ISNULL(C.CODPROVEEDOR,C1.CODPROVEEDOR) AS CODPROVEEDOR, " & vbCrLf & _
              " P.NUMPROVEEDOR AS NUMPROVEEDOR, P.APELLIDO + ' ' + P.NOMBRE AS DESCRIPCION, " & vbCrLf & _
              " ISNULL(OD.CODCOMPRA,O.CODCOMPRA) AS CODCOMPRA, ISNULL(C.NUMCOMPRA,C1.NUMCOMPRA) AS NUMCOMPRA " & vbCrLf & _
              " ,O.CODMONEDA AS CODMONEDA, M.NUMMONEDA,ISNULL(OD.IMPORTE,O.IMPORTE) AS TOTALCOMPRA " & vbCrLf & _
              " ,ISNULL(OD.IMPORTE,O.IMPORTE) AS TOTALCOMPRAIMPORTE, " & vbCrLf & _
              " ISNULL(F.NUMEROCUOTA,0) AS CUOTA " & vbCrLf & _
              " FROM ORDENPAGO O " & vbCrLf & _
              " LEFT OUTER JOIN ORDENPAGODETALLE OD ON O.NROORDEN = OD.NROORDEN AND OD.CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = O.CODEMPRESA) " & vbCrLf & _
              " LEFT OUTER JOIN COMPRAS C ON OD.CODCOMPRA = C.CODCOMPRA " & vbCrLf & _
              " LEFT OUTER JOIN COMPRAS C1 ON O.CODCOMPRA = C1.CODCOMPRA " & vbCrLf & _
              " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
              " INNER JOIN MONEDA M ON O.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " LEFT OUTER JOIN FACTURAPAGAR F ON C.CODCOMPRA = F.CODCOMPRA AND F.NUMEROCUOTA= OD.NROCUOTA" & vbCrLf & _
              "        WHERE O.CODEMPRESA = " & Codigo_Empresa & " AND O.NROORDEN = " & NROORDEN

        Try

            cmd = New SqlCommand(sql, cnn)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)

        Catch ex As Exception
            ' As in the other search, the shared table is returned after the message box, possibly
            ' empty.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(cnn)
        End Try

        Return dtDetalle
    End Function

    ''' <summary>
    ''' The purchases of an order (its ORDENPAGODETALLE lines) for frmCargarOrdenPago to choose
    ''' from: CodCompra, Numero, FechaCompra, Total (the line's amount), NroCuota and Seleccionar
    ''' (0, the unmarked checkbox). Nothing when the query fails.
    ''' </summary>
    Public Function GetComprasPorOrdenPago(ByVal NROORDEN As Long) As DataTable
        Dim dt As New DataTable("COMPRAS")
        ' Opens the connection through the class-level ser, whichever BD.ABD instance it holds at
        ' the time.
        cnn = ser.Abrir()
        ' Filtered by order number alone, with no company condition. The ORDER BY keeps the
        ' installments of one purchase next to each other, ascending by NROCUOTA.
        sql = "SELECT OD.CODCOMPRA AS CodCompra, RTRIM(C.NUMCOMPRA) AS Numero, C.FECHACOMPRA AS FechaCompra, " & vbCrLf & _
              "ISNULL(OD.IMPORTE, 0) AS Total, OD.NROCUOTA AS NroCuota, 0 AS Seleccionar " & vbCrLf & _
              "FROM ORDENPAGODETALLE OD INNER JOIN COMPRAS C ON C.CODCOMPRA = OD.CODCOMPRA " & vbCrLf & _
              "WHERE OD.NROORDEN = @NROORDEN ORDER BY C.FECHACOMPRA, OD.CODCOMPRA, OD.NROCUOTA"
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@NROORDEN", NROORDEN)
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            Return Nothing
        Finally
            ' Runs after either return, so the connection is handed back whether dt or Nothing
            ' goes out.
            ser.Cerrar(cnn)
        End Try
    End Function



#Region "FUNCIONES PARA AUDITORIA"



    ''' <summary>
    ''' Rewrites an order's header and replaces its whole set of lines with the rows of dtDetalle
    ''' (columns CODCOMPRA, CUOTA, TOTALMONEDACOMPRA, DIFERENCIA), relinking each listed purchase to
    ''' the order. Purchases left out of the table end with NROORDEN NULL. Returns True after
    ''' commit, or False with everything rolled back.
    ''' </summary>
    Public Function ModificarCOPIA(ByVal NroOrden As Long, _
                ByVal Codigo_Usuario As Long, _
                               ByVal Codigo_Sucursal As Long, _
                               ByVal Codigo_Empresa As Long, _
                               ByVal Codigo_Proveedor As Long, _
                               ByVal Codigo_Moneda As Long, _
                               ByVal Cotizacion1 As String, _
                               ByVal cotizacion2 As String, _
                               ByVal Fecha_Compra As String, _
                               ByVal Total_Compra As String, _
                               ByVal CodCompras As String, ByVal ConceptoOrden As String, ByVal dtDetalle As DataTable, ByVal FECHAORDEN As String) As Boolean


        cnn = New SqlClient.SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        ' Rates arrive in es-PY text: "7.350,25" becomes "7350,25" and then "7350.25". Stripping
        ' the dots must come first, or the decimal comma, once turned into a dot, would be
        ' stripped as well.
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

            ' Unlike Modificar, this also writes CONCEPTO. The order date comes from FECHAORDEN,
            ' while Fecha_Compra reaches only the audit record.
            sql = "UPDATE ORDENPAGO SET CODSUCURSAL = " & Codigo_Sucursal & ", CODPROVEEDOR = " & Codigo_Proveedor & " , CONCEPTO = @CONCEPTO, " & _
                        " FECORDEN = @FECORDEN, CODMONEDA = " & Codigo_Moneda & ", COTIZACION1 = @COTIZACION1" & _
                       ", COTIZACION2 = @COTIZACION2, " & _
                        " IMPORTE = @IMPORTE, FECGRA = GETDATE() " & _
                        " WHERE NROORDEN = " & NroOrden & " AND CODEMPRESA = " & Codigo_Empresa & ""

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@CONCEPTO", If(ConceptoOrden, ""))
            cmd.Parameters.AddWithValue("@FECORDEN", If(FECHAORDEN, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@IMPORTE", Total_Compra)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""
            ' Unlinks every purchase of this company that points at the order; the loop below
            ' relinks those still listed.
            sql = " UPDATE COMPRAS SET NROORDEN =  NULL " & vbCrLf & "WHERE NROORDEN =  " & NroOrden & " AND CODEMPRESA = @CODEMPRESA  " & vbCrLf

            cmd.CommandText = sql
            ' No Parameters.Clear follows this statement, so the DELETE below reuses this
            ' @CODEMPRESA.
            cmd.Parameters.AddWithValue("@CODEMPRESA", Codigo_Empresa)
            cmd.ExecuteNonQuery()

            sql = ""
            ' Removes every line whose purchase belongs to the company, so the insert loop starts
            ' from none and a purchase listed again is not duplicated.
            sql = " DELETE FROM ORDENPAGODETALLE " & vbCrLf & " WHERE NROORDEN =  " & NroOrden & " AND CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = @CODEMPRESA)  " & vbCrLf
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            Dim TotalLocal As String
            Dim TotalLocalDiferencia As String

            ' An empty table leaves the order with no lines and no linked purchases, while the
            ' header update still stands.
            For i As Integer = 0 To dtDetalle.Rows.Count - 1

                ' Amounts get the same es-PY conversion as the rates, e.g. "1.500,00" becomes
                ' "1500.00" before binding. DIFERENCIA is stored as SALDO.
                TotalLocal = dtDetalle.Rows(i).Item("TOTALMONEDACOMPRA")
                TotalLocal = TotalLocal.Replace(".", "")
                TotalLocal = TotalLocal.Replace(",", ".")
                TotalLocalDiferencia = dtDetalle.Rows(i).Item("DIFERENCIA")
                TotalLocalDiferencia = TotalLocalDiferencia.Replace(".", "")
                TotalLocalDiferencia = TotalLocalDiferencia.Replace(",", ".")
                sql = ""
                ' CODCOMPRA and CUOTA are concatenated as they come from the row, so both must
                ' hold plain numbers.
                sql = " INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE,SALDO,NROCUOTA) " & _
                " " & vbCrLf & "VALUES ( " & NroOrden & "," & dtDetalle.Rows(i).Item("CODCOMPRA") & "," & _
                    "@IMPORTE, @SALDO," & dtDetalle.Rows(i).Item("CUOTA") & ") " & vbCrLf

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@IMPORTE", TotalLocal)
                cmd.Parameters.AddWithValue("@SALDO", TotalLocalDiferencia)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                sql = ""

                ' Links the purchase by its code alone, without a company condition.
                sql = " UPDATE COMPRAS SET NROORDEN =  " & NroOrden & " " & vbCrLf & _
                      "WHERE CODCOMPRA = " & dtDetalle.Rows(i).Item("CODCOMPRA") & "  " & vbCrLf

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next


            ' The audit receives the converted rates and Fecha_Compra, not FECHAORDEN.
            Me.auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Codigo_Sucursal), CStr(Codigo_Empresa)), _
                                            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CStr(Codigo_Proveedor), CStr(Codigo_Empresa)), _
                                            NroOrden, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Codigo_Moneda), CStr(Codigo_Empresa)), Cotizacion1, cotizacion2, Fecha_Compra, _
                                            Fecha_Compra, ConceptoOrden, Total_Compra, "", 0, 1, 0, Codigo_Usuario, Codigo_Empresa, CType(cmd, Object))

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("OrdenPagoModificar")
            Catch excm As SqlException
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
    ''' Deletes an order and its lines for one company in a single transaction. A number matching
    ''' nothing deletes no rows and returns True. Any failure returns False with nothing removed.
    ''' </summary>
    Public Function EliminarCOPIA(ByVal valor_de_la_clave_primaria As Long, _
                                ByVal Codigo_Sucursal As Long, _
                                ByVal Codigo_Proveedor As Long, _
                                ByVal FechaOrden As String, _
                                ByVal Codigo_Moneda As Long, _
                                ByVal Cotizacion1 As String, _
                                ByVal Cotizacion2 As String, _
                                ByVal Total_Compra As String, _
                                ByVal Concepto As String, _
                                ByVal codigo_empresa As Long, _
                                ByVal codigo_Usuario As Long) As Boolean


        cnn = New SqlClient.SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try

            sql = ""

            ' Lines go first, restricted to purchases of this company, and the header follows, so
            ' no line is left pointing at a removed order.
            sql = "DELETE FROM ORDENPAGODETALLE WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE CODEMPRESA = @CODEMPRESA) "

            cmd.CommandText = sql
            ' The parameter is cleared right after, so the header DELETE that follows carries no
            ' parameters.
            cmd.Parameters.AddWithValue("@CODEMPRESA", codigo_empresa)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""

            sql = "DELETE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & " "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()


            Me.auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Codigo_Sucursal), CStr(codigo_empresa)), _
                                            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CStr(Codigo_Proveedor), CStr(codigo_empresa)), _
                                             valor_de_la_clave_primaria, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Codigo_Moneda), CStr(codigo_empresa)), Cotizacion1, Cotizacion2, FechaOrden, FechaOrden, Concepto, Total_Compra, "", 0, 0, 1, codigo_Usuario, codigo_empresa, CType(cmd, Object))

            ' Commits both deletions and the audit call together.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("OrdenPagoEliminar")
            Catch excm As SqlException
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
    ''' Creates an order header and one line per row of dtDetalle, points each listed purchase at
    ''' the new number, and returns that number, or 0 on failure. Unlike Insertar, the header's
    ''' CODCOMPRA is written as NULL and the purchases are tied to the order through the lines.
    ''' </summary>
    Public Function InsertarCOPIA(ByVal Codigo_Usuario As Long, _
                    ByVal Codigo_Sucursal As Long, _
                                ByVal Codigo_Empresa As Long, _
                                ByVal Codigo_Proveedor As Long, _
                                ByVal Codigo_Moneda As Long, _
                                ByVal Cotizacion1 As String, _
                                ByVal cotizacion2 As String, _
                                ByVal Fecha_Compra As String, _
                                ByVal Total_Compra As String, _
                                ByVal CodCompras As String, ByVal ConceptoOrden As String, ByVal dtDetalle As DataTable, ByVal FECHAORDEN As String) As Long


        Dim contador As Long
        Dim estado As Long

        cnn = New SqlClient.SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenPagoInsertar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try


            If Val(CodCompras) = 0 Then
                CodCompras = "NULL"
            End If


            estado = 1


            ' Same per-company MAX+1 numbering as Insertar, with the same fallback to 1 when the
            ' read fails.
            sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & Codigo_Empresa & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                contador = dr("MAXORDEN") + 1
            Catch
            Finally
                dr.Close()
                If contador = 0 Then
                    contador = 1
                End If
            End Try
            ' Only the total is converted from es-PY text here ("12.000,50" becomes "12000.50");
            ' the rates are bound as received. The audit later sees the converted total.
            Total_Compra = Total_Compra.Replace(".", "")
            Total_Compra = Total_Compra.Replace(",", ".")
            sql = ""


            sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO, " & _
                  " IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA) " & _
                  " VALUES (" & contador & ", " & Codigo_Moneda & ", " & Codigo_Proveedor & " , " & Codigo_Sucursal & ", " & _
                   " @FECORDEN, @CONCEPTO, @IMPORTE, " & Codigo_Usuario & "," & Codigo_Empresa & ", getdate (), " & _
                   "@COTIZACION1, @COTIZACION2, " & estado & ", NULL )"


            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECORDEN", If(FECHAORDEN, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(ConceptoOrden, ""))
            cmd.Parameters.AddWithValue("@IMPORTE", Total_Compra)
            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            Dim TotalLocal As String
            Dim TotalDiferencia As String
            Dim cuota As Integer
            ' Each row needs CODCOMPRA, CUOTA, TOTALMONEDACOMPRA and DIFERENCIA. A missing column,
            ' or a CUOTA that cannot convert to Integer, throws and rolls back the whole order,
            ' header included.
            For i As Integer = 0 To dtDetalle.Rows.Count - 1

                TotalLocal = dtDetalle.Rows(i).Item("TOTALMONEDACOMPRA")
                TotalLocal = TotalLocal.Replace(".", "")
                TotalLocal = TotalLocal.Replace(",", ".")
                TotalDiferencia = dtDetalle.Rows(i).Item("DIFERENCIA")
                TotalDiferencia = TotalDiferencia.Replace(".", "")
                TotalDiferencia = TotalDiferencia.Replace(",", ".")
                cuota = dtDetalle.Rows(i).Item("CUOTA")
                sql = ""
                ' Each line records the new contador, its converted amount, DIFERENCIA as SALDO
                ' and the installment number.
                sql = " INSERT INTO ORDENPAGODETALLE (NROORDEN, CODCOMPRA, IMPORTE,SALDO,NROCUOTA) " & _
                " " & vbCrLf & "VALUES ( " & contador & "," & dtDetalle.Rows(i).Item("CODCOMPRA") & "," & _
                    "@IMPORTE, @SALDO," & cuota & ") " & vbCrLf

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@IMPORTE", TotalLocal)
                cmd.Parameters.AddWithValue("@SALDO", TotalDiferencia)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                sql = ""

                ' Points the purchase at the new order by code alone, replacing any order number
                ' it held before.
                sql = " UPDATE COMPRAS SET NROORDEN =  " & contador & " " & vbCrLf & _
                      "WHERE CODCOMPRA = " & dtDetalle.Rows(i).Item("CODCOMPRA") & "  " & vbCrLf

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()


            Next
            Dim strcompras As String = ""
            Dim strcodcompras As String = ""
            Dim facturarecep As Boolean = False


            Me.auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Codigo_Sucursal), CStr(Codigo_Empresa)), _
                                            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CStr(Codigo_Proveedor), CStr(Codigo_Empresa)), _
                                            contador, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Codigo_Moneda), CStr(Codigo_Empresa)), Cotizacion1, cotizacion2, FECHAORDEN, _
                                            FECHAORDEN, ConceptoOrden, Total_Compra, "", 1, 0, 0, Codigo_Usuario, Codigo_Empresa, CType(cmd, Object))

            ' The commit covers the header, all lines, the purchase links and the audit call
            ' together; any failure before it returns 0.
            myTrans.Commit()
            Return contador
        Catch ex As Exception
            Try
                myTrans.Rollback("OrdenPagoInsertar")
            Catch excm As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            Return 0
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

#End Region

End Class
