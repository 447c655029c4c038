' Records, deletes and reads withholding payments made against purchases, using SQL Server through
' ADO.NET. Insertar writes a header row into PAGORETENCION, then credit-note links into
' PAGORETENNC, then one row per withholding type into PAGOTIPORETEN and one row per purchase and
' type into PAGORETENFACTURA, with the audit record in the same transaction. Eliminar deletes from
' the same tables, children first and header last. All methods share the fields sql, cnn, cnn1,
' cmd, dr and myTrans, so each call overwrites what the previous one left there, and one instance
' should not run two methods at the same time. Amount strings arrive with dot thousands and a
' comma decimal, and are rewritten with a dot decimal before they are sent.
Imports System.Data.SqlClient
Partial Public Class Retencion
    ''' <summary>
    ''' Text of the last statement built; every method overwrites it before use.
    ''' </summary>
    Private sql As String
    Private CodCompra As String
    ''' <summary>
    ''' Supplies open connections through Abrir and takes them back through Cerrar; MaximoMas1,
    ''' rango2 and Validar_Tabla replace this shared instance with a new one.
    ''' </summary>
    Private ser As New BD.ABD
    Dim sentFuncion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Private cmd As SqlCommand
    Private ds As DataSet
    Private dr As SqlDataReader
    Private dr1 As SqlDataReader
    Private da As SqlDataAdapter
    Dim cnn As SqlConnection
    Dim cnn1 As SqlConnection

    ''' <summary>
    ''' Transaction of the write method currently running; each method begins it under its own name
    ''' and rolls back by that same name.
    ''' </summary>
    Private myTrans As SqlTransaction
    ''' <summary>
    ''' Key of the header being inserted, set once per Insertar call, and copied into every child
    ''' row of that call.
    ''' </summary>
    Dim CodRetencion As Long
    ''' <summary>
    ''' Next PAGORETENNC key; Insertar raises it by one after each credit-note row, so the rows of
    ''' one call get consecutive keys.
    ''' </summary>
    Dim CodAfectada As Long

    ''' <summary>
    ''' One-based counter over the DTCOMPRAS rows; each row is read as Rows(J - 1).
    ''' </summary>
    Dim J As Integer

    ''' <summary>
    ''' Per-purchase withholding amount strings: IMPFACTURA for the VAT type and IMPFACTURA1 for the
    ''' income type. IMPFACTURA1 is only assigned when the income flag is 1.
    ''' </summary>
    Dim IMPFACTURA As String
    Dim IMPFACTURA1 As String

    Dim SMONTO As String
    Dim SIMPORTE As String
    Dim SVALORIVA As String
    Dim SBASE As String

    ''' <summary>
    ''' Per-purchase currency number text (MCSTR), its resolved currency code (MC) and the
    ''' purchase's two exchange rates (C1, C2), all written into PAGORETENFACTURA.
    ''' </summary>
    Dim MCSTR As String
    Dim MC As Integer
    Dim C1 As Integer
    Dim C2 As Integer

    'Inserta en la tabla PAGORETENCION
    Public Function Insertar(ByVal NumTipoReten As String, ByVal FECHA As Date, ByVal CONCEPTO As String, ByVal VALORIVA As String, ByVal MONTO As String, _
                             ByVal BASE As String, ByVal PROVEEDOR As Long, ByVal IMPORTE As String, ByVal IMPORTE1 As String, ByVal PORCENTAJE As Decimal, ByVal PORCENTAJE1 As Decimal, ByVal TIPORETEN As Long, ByVal TIPORETEN1 As Long, ByVal DTCOMPRAS As DataTable, _
                             ByVal COHEFICIENTE As String, ByVal dtPagoRetenNc As DataTable, ByVal Responsable As String, ByVal RUCCI As String, _
                             ByVal ValorRenta As String, ByVal ValorRenta2 As String, ByVal SucCodigo As Long, ByVal Moneda As Long, ByVal Cotizacion1 As Integer, _
                             ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, ByVal CONDICION_IVA As Integer, ByVal CONDICION_RENTA As Integer, ByVal CODOMPROBANTE As Long) As Boolean

        ' The command takes its connection from ser.Abrir. A named transaction then starts, and
        ' every statement below runs on this command with that transaction, so they all commit or
        ' roll back together.
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim CMd As SqlCommand = cnn.CreateCommand 'creamos un comando para ejecutar las sentencias
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        CMd.Connection = cnn
        CMd.Transaction = myTrans
        ' New keys are the current maximum plus one, as returned by sentFuncion.Maximo, for both
        ' the header table and the credit-note link table.
        CodRetencion = sentFuncion.Maximo("codReten", "PAGORETENCION") + 1
        CodAfectada = sentFuncion.Maximo("CODAFECTADA", "PAGORETENNC") + 1

        ' Turns "12.500,75" into "12500,75" by dropping the thousands dots, then into "12500.75"
        ' by making the comma the decimal point. Reversing the two steps would give "1250075". The
        ' input must use a comma as its decimal separator: "10.5" would become "105".
        MONTO = MONTO.Replace(".", "")
        MONTO = MONTO.Replace(",", ".")

        IMPORTE = IMPORTE.Replace(".", "")
        IMPORTE = IMPORTE.Replace(",", ".")

        IMPORTE1 = IMPORTE1.Replace(".", "")
        IMPORTE1 = IMPORTE1.Replace(",", ".")

        VALORIVA = VALORIVA.Replace(".", "")
        VALORIVA = VALORIVA.Replace(",", ".")

        BASE = BASE.Replace(".", "")
        BASE = BASE.Replace(",", ".")

        ValorRenta2 = ValorRenta2.Replace(".", "")
        ValorRenta2 = ValorRenta2.Replace(",", ".")

        ValorRenta = ValorRenta.Replace(".", "")
        ValorRenta = ValorRenta.Replace(",", ".")

        Dim i As Integer = 0

        Try
            sql = "" 'insertar en tabla   Retencion
            ' Keys, FECHA and exchange rates are concatenated into the text, so the date reaches
            ' the server as the current culture writes a Date. Text and amount fields go in as
            ' parameters, and FecGra is filled by the server clock.
            sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE,RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2,CODCOMPROBANTE) VALUES ( " & CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & SucCodigo & ",@NUMRETEN , '" & FECHA & "', @CONCEPTO,@VALORRENTA,@VALORRENTA2,@VALORIVA,@MONTO,@BASE,@IMPORTE,@RESPONSABLE,@RUCCI, GETDATE()," & Moneda & "," & PROVEEDOR & ",'" & Cotizacion1 & "' ,'" & Cotizacion2 & "', " & CODOMPROBANTE & ")"

            CMd.CommandText = sql
            CMd.Parameters.AddWithValue("@NUMRETEN", NumTipoReten)
            ' If(..., "") sends an empty string in place of Nothing, because a parameter whose
            ' value is Nothing counts as not supplied and the INSERT fails.
            CMd.Parameters.AddWithValue("@CONCEPTO", If(CONCEPTO, ""))
            CMd.Parameters.AddWithValue("@VALORRENTA", ValorRenta)
            CMd.Parameters.AddWithValue("@VALORRENTA2", ValorRenta2)
            CMd.Parameters.AddWithValue("@VALORIVA", VALORIVA)
            CMd.Parameters.AddWithValue("@MONTO", MONTO)
            CMd.Parameters.AddWithValue("@BASE", BASE)
            CMd.Parameters.AddWithValue("@IMPORTE", IMPORTE)
            CMd.Parameters.AddWithValue("@RESPONSABLE", If(Responsable, ""))
            CMd.Parameters.AddWithValue("@RUCCI", If(RUCCI, ""))
            CMd.ExecuteNonQuery()
            ' The command is reused for every statement, so its parameters are cleared after each
            ' one; otherwise the next statement's AddWithValue for a name such as @IMPORTE or
            ' @CODCOMPRA would add a duplicate.
            CMd.Parameters.Clear()

            ' One link row per dtPagoRetenNc row, pairing its Codcompra and CodNota with this
            ' retention. An empty table inserts none. With CodAfectada starting at 41 and two
            ' rows, the keys are 41 and 42.
            For i = 0 To dtPagoRetenNc.Rows.Count - 1

                sql = "" 'insertar en tabla   Retencion
                sql = "INSERT INTO PAGORETENNC (CODAFECTADA,CODCOMPRA,CODNCREDITO,CODRETEN) VALUES ( " & CodAfectada & ", @CODCOMPRA, @CODNCREDITO, " & CodRetencion & " )"

                CMd.CommandText = sql
                CMd.Parameters.AddWithValue("@CODCOMPRA", dtPagoRetenNc.Rows(i)("Codcompra"))
                CMd.Parameters.AddWithValue("@CODNCREDITO", dtPagoRetenNc.Rows(i)("CodNota"))
                CMd.ExecuteNonQuery()
                CMd.Parameters.Clear()
                CodAfectada += 1
            Next

            ' A flag value of 1 adds the VAT type row, using TIPORETEN, IMPORTE and PORCENTAJE.
            ' Any other value skips it.
            If CONDICION_IVA = 1 Then
                sql = ""
                sql = "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE, FECGRA) VALUES ( " & CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & TIPORETEN & " , @IMPORTE, " & PORCENTAJE & ", GETDATE())"

                CMd.CommandText = sql
                CMd.Parameters.AddWithValue("@IMPORTE", IMPORTE)
                CMd.ExecuteNonQuery()
                CMd.Parameters.Clear()

            End If

            ' A flag value of 1 adds a second type row for income, using TIPORETEN1, IMPORTE1 and
            ' PORCENTAJE1 under the same CODRETEN.
            If CONDICION_RENTA = 1 Then

                sql = ""
                sql = "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE, FecGra) VALUES ( " & CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & TIPORETEN1 & " , @IMPORTE, " & PORCENTAJE1 & ", GETDATE())"

                CMd.CommandText = sql
                CMd.Parameters.AddWithValue("@IMPORTE", IMPORTE1)
                CMd.ExecuteNonQuery()
                CMd.Parameters.Clear()
            End If

            ' Each purchase row yields up to two PAGORETENFACTURA rows, one per enabled type. With
            ' three purchases and both flags set, six rows are written. The RetenCompraRenta
            ' column is read only when the income flag is 1.
            Dim COntCOmpras As Integer
            COntCOmpras = DTCOMPRAS.Rows.Count
            For J = 1 To COntCOmpras
                CodCompra = DTCOMPRAS.Rows(J - 1)("CODCOMPRA")
                IMPFACTURA = DTCOMPRAS.Rows(J - 1)("RetenCompra")
                If CONDICION_RENTA = 1 Then
                    IMPFACTURA1 = DTCOMPRAS.Rows(J - 1)("RetenCompraRenta")
                End If
                MCSTR = DTCOMPRAS.Rows(J - 1)("MonedaCompra")
                ' The currency number from the row is passed to sentFuncion.Descripcion_Tabla
                ' against MONEDA, by NUMMONEDA within the company, to get the CODMONEDA stored on
                ' each invoice row.
                MC = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MCSTR, CodEmpresa)
                C1 = DTCOMPRAS.Rows(J - 1)("Cot1Compra")
                C2 = DTCOMPRAS.Rows(J - 1)("Cot2Compra")

                ' Same "1.234,56" to "1234.56" rewrite as the header amounts, applied to each
                ' purchase's withholding amounts.
                IMPFACTURA = IMPFACTURA.Replace(".", "")
                IMPFACTURA = IMPFACTURA.Replace(",", ".")

                If CONDICION_RENTA = 1 Then
                    IMPFACTURA1 = IMPFACTURA1.Replace(".", "")
                    IMPFACTURA1 = IMPFACTURA1.Replace(",", ".")
                End If

                ' Both invoice inserts share CODCOMPRA, MC, C1 and C2; they differ only in type
                ' code and amount, so the pair (CODRETEN, CODTIPORETEN) matches the PAGOTIPORETEN
                ' row written above.
                If CONDICION_IVA = 1 Then

                    sql = ""
                    sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2) VALUES ( " & CodRetencion & ", " & TIPORETEN & ",  @CODCOMPRA, @IMPMONEDACOMPRA," & MC & "," & C1 & "," & C2 & " )"

                    CMd.CommandText = sql
                    CMd.Parameters.AddWithValue("@CODCOMPRA", CodCompra)
                    CMd.Parameters.AddWithValue("@IMPMONEDACOMPRA", IMPFACTURA)
                    CMd.ExecuteNonQuery()
                    CMd.Parameters.Clear()
                End If
                If CONDICION_RENTA = 1 Then

                    sql = ""
                    sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2) VALUES ( " & CodRetencion & ", " & TIPORETEN1 & ",  @CODCOMPRA, @IMPMONEDACOMPRA," & MC & "," & C1 & "," & C2 & " )"

                    CMd.CommandText = sql
                    CMd.Parameters.AddWithValue("@CODCOMPRA", CodCompra)
                    CMd.Parameters.AddWithValue("@IMPMONEDACOMPRA", IMPFACTURA1)
                    CMd.ExecuteNonQuery()
                    CMd.Parameters.Clear()
                End If

            Next

            ' The audit call receives CMd, so its write joins this transaction and is undone with
            ' the rest on failure. Insertar passes 1, 0, 0 in the operation-flag positions, where
            ' Eliminar passes 0, 0, 1. IMPORTE is the already converted string.
            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", PROVEEDOR, CodEmpresa), NumTipoReten, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa), Cotizacion1, Cotizacion2, FECHA, FECHA, "", IMPORTE, DTCOMPRAS.Rows.Count, 1, 0, 0, CodUSU, CodEmpresa, CMd) 'INSERCION
            ' Commit happens only after every insert and the audit record succeed, and True is
            ' returned only on this path.
            myTrans.Commit()
            Insertar = True
        Catch ex As Exception
            ' On any failure the exception is shown in a message box and the named transaction is
            ' rolled back. A SqlException raised by the rollback itself is swallowed, and every
            ' failure path returns False.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarRetencion")
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Insertar = False
                End If
            End Try
            Insertar = False
        Finally
            ' Runs on success and on failure, so the connection is handed back in both cases.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

    End Function

    'Elimina en la tabla PAGORETENCION
    Public Function Eliminar(ByVal codigo As Long, ByVal num As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codCliente As Long, ByVal detalle As DataTable, _
    ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal Moneda As String, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal Importe As String) As Boolean

        ' Uses the same single-transaction pattern as Insertar, under the name
        ' "EliminarTipoReten".
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim cmm As SqlCommand = cnn.CreateCommand 'creamos un comando para ejecutar las sentencias
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipoReten")
        cmm.Connection = cnn
        cmm.Transaction = myTrans

        Try
            sql = ""

            ' Deletes the link rows, invoice rows and type rows of the retention first, and its
            ' header row last, in the reverse of the order Insertar writes them.
            sql = "DELETE FROM PAGORETENNC WHERE codReten = " & codigo & ""
            cmm.CommandText = sql
            cmm.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGORETENFACTURA WHERE codReten = " & codigo & ""
            cmm.CommandText = sql
            cmm.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGOTIPORETEN WHERE codReten = " & codigo & ""
            cmm.CommandText = sql
            cmm.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGORETENCION WHERE codReten = " & codigo & ""
            cmm.CommandText = sql
            cmm.ExecuteNonQuery()

            ' Currency is looked up here by NUMMONEDA, because Moneda is a currency number text,
            ' whereas Insertar looks it up by CODMONEDA. Only the row count of detalle reaches the
            ' audit.
            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codCliente, codEmpresa), num, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Moneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, fechaProceso, "", Importe, detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmm) 'ELIMINACION
            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarTipoReten")
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Eliminar = False
                End If
            End Try
            Eliminar = False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

    End Function

    'MODIFICAR EN DETPC
    Public Function Modificar_detpc(ByVal ipMaquina As String, ByVal ultimo As Long, ByVal CodEmpresa As Long, ByVal codsucursal As Long, ByVal codcomprobante As Long) As Boolean

        ' Sets the last-used number ULTIMO in DETPC for one voucher type, company, branch and
        ' machine IP. If no row matches, the update changes nothing, still commits and returns
        ' True.
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim CMd As SqlCommand = cnn.CreateCommand 'creamos un comando para ejecutar las sentencias
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        CMd.Connection = cnn
        CMd.Transaction = myTrans
        Try
            sql = ""
            sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE CODCOMPROBANTE = " & codcomprobante & " and CodEmpresa = " & CodEmpresa & " AND CODSUCURSAL =" & codsucursal & " AND IP = @IP "
            CMd.CommandText = sql
            CMd.Parameters.AddWithValue("@IP", If(ipMaquina, ""))
            CMd.ExecuteNonQuery()

            myTrans.Commit()
            Modificar_detpc = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarPc")
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Modificar_detpc = False
                End If
            End Try
            Modificar_detpc = False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

    End Function

    ''' <summary>
    ''' Returns an open reader of the type codes on a retention's invoice rows, sorted. A code
    ''' repeats once per purchase that carries it. The connection stored in cnn is not closed by
    ''' this method.
    ''' </summary>
    Public Function DrObtenerCodigosRetenciones(ByVal Codigo_Retencion As Long) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim cmm As New SqlCommand
        sql = ""
        sql = " SELECT CODTIPORETEN AS CODIGO FROM PAGORETENFACTURA WHERE CODRETEN =" & Codigo_Retencion & " ORDER BY CODTIPORETEN"
        cmm = New SqlCommand(sql, cnn)
        Dim dr As SqlDataReader
        dr = cmm.ExecuteReader
        Return dr
    End Function

    ''' <summary>
    ''' Uses cnn1 rather than cnn, so it can run while a reader from a cnn-based method is still
    ''' open. It returns the credit-note codes of one purchase within a company.
    ''' </summary>
    Public Function DsObtenerCodNotaCredito(ByVal Codcompra As Long, ByVal EmpCodigo As Long) As SqlDataReader
        cnn1 = New SqlConnection
        cnn1 = ser.Abrir
        Dim cmm1 As New SqlCommand
        sql = ""
        sql = " SELECT CODNCREDITO AS CODIGO FROM PAGONOTACREDITO WHERE CODCOMPRA =" & Codcompra & " AND CODEMPRESA =" & EmpCodigo & " ORDER BY CODNCREDITO"
        cmm1 = New SqlCommand(sql, cnn1)
        Dim dr1 As SqlDataReader
        dr1 = cmm1.ExecuteReader
        Return dr1
    End Function

    ''' <summary>
    ''' Returns the credit-note links of a retention ordered by CODAFECTADA, which is the order
    ''' Insertar wrote them in. It also runs on cnn1.
    ''' </summary>
    Public Function DsCargarPagoRetenNc(ByVal CodRetencion As Long) As SqlDataReader
        cnn1 = New SqlConnection
        cnn1 = ser.Abrir
        Dim cmm1 As New SqlCommand
        sql = ""
        sql = " SELECT CODAFECTADA AS CODAFECTADA, CODCOMPRA AS CODCOMPRA, CODNCREDITO AS CODNCREDITO, CODRETEN AS CODRETEN " & _
                " FROM PAGORETENNC WHERE CODRETEN =" & CodRetencion & " ORDER BY CODAFECTADA "
        cmm1 = New SqlCommand(sql, cnn1)
        Dim dr1 As SqlDataReader
        dr1 = cmm1.ExecuteReader
        Return dr1
    End Function

    'Recorre la tabla PAGORETENCION
    Public Function DsRecorrerDescripcion(ByVal CodReten As Long, ByVal CODEMPRESA As Long) As DataSet

        ' Loads a retention header joined with its supplier, currency, voucher type and invoice
        ' rows, in style-103 day/month/year dates. Amounts are multiplied by COTIZACION1, so a
        ' MONTO of 100 at rate 7000 comes back as 700000. Because of the join to PAGORETENFACTURA,
        ' the result has one row per invoice row. A header with no invoice rows, or with an
        ' unmatched voucher type, returns no rows. RETEN is 1 for type code 1 and 2 for any other.
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT " & _
                        "PR.CODRETEN AS CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN, CONVERT(VARCHAR(10), PR.FECHA ,103) AS FECHA, PR.CODPROVEEDOR AS CODPROVEEDOR, " & _
                        "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.RUC) AS RUC, RTRIM(P.NOMBRE) + ' ' + RTRIM(P.APELLIDO) AS PROVEEDOR, RTRIM(P.DIRECCION) AS DIRECCION, PR.CODMONEDA AS CODMONEDA," & _
                        "RTRIM(M.NUMMONEDA) AS NUMMONEDA, PR.COTIZACION1 AS COTIZACION1,PR.COTIZACION2 AS COTIZACION2,RTRIM(PR.CONCEPTO) AS CONCEPTO, ISNULL(PR.VALORRENTA*PR.COTIZACION1,0) AS VALORRENTA," & _
                        "ISNULL(PR.VALORRENTA2*PR.COTIZACION1,0) AS VALORRENTA2,ISNULL(PR.MONTO*PR.COTIZACION1,0) AS MONTO, ISNULL(PR.BASE*PR.COTIZACION1,0) AS BASE, ISNULL(PR.VALORIVA*PR.COTIZACION1,0) AS VALORIVA," & _
                        "ISNULL(PR.IMPORTE*PR.COTIZACION1,0) AS RETENCION, RTRIM(PR.RESPONSABLE) AS RESPONSABLE, RTRIM(PR.RUCCI) AS RUCRESPONSABLE, " & _
                        " PR.CODCOMPROBANTE AS CODCOMPROBANTE, " & _
                        " ISNULL(tp.NUMTIPOCOMPRO,'') as NUMCOMPROBANTE, " & _
                        " ISNULL(tp.DESCOMPROBANTE,'') as DESCOMPROBANTE, " & _
                        " CASE WHEN PF.CODTIPORETEN = 1 THEN 1 " & _
                        " ELSE 2 END AS RETEN" & _
                        " FROM PROVEEDOR P, PAGORETENCION PR, MONEDA M, TIPOCOMPROBANTE tp, PAGORETENFACTURA PF, TIPORETENCION TR" & _
                        " WHERE P.CODPROVEEDOR=PR.CODPROVEEDOR AND M.CODMONEDA=PR.CODMONEDA " & _
                        " and PR.codcomprobante = tp.CODCOMPROBANTE AND PR.CODRETEN = PF.CODRETEN " & _
                        " AND TR.CODTIPORETEN = PF.CODTIPORETEN" & _
                        " AND PR.CODRETEN =" & CodReten & " AND PR.CODEMPRESA =" & CODEMPRESA & " "
        ' Fill completes before the connection is closed, so the DataSet returned is disconnected.
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)

        Return ds
    End Function

    ''' <summary>
    ''' Returns one row per purchase and withholding type of a retention. PORCENTAJE comes from the
    ''' PAGOTIPORETEN row with the same retention and type. Credit-note totals are correlated sums
    ''' that fall back to 0 when there are none. IVATOTAL is (exempt + taxed − discount) × rate,
    ''' minus the same figure over the credit notes. For example, a purchase with 0 exempt, 1000
    ''' taxed, 100 discount and rate 1, and one note with 200 taxed, gives 900 − 200 = 700. If any
    ''' purchase term is NULL, the whole ISNULL expression becomes 0.
    ''' </summary>
    Public Function drDetCompras(ByVal CodReten As Long, ByVal CODEMPRESA As Long) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim cmm As New SqlCommand

        sql = ""
        sql = " SELECT  C.CODCOMPRA AS CODCOMPRA, C.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA,C.CODCOMPROBANTE AS CODCOMPROBANTE, " & _
        "RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
        "CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA, C.NUMCOMPRA AS NUMCOMPRA, C.COTIZACION1 AS COTIZACION1, " & _
        "C.COTIZACION2 AS COTIZACION2,  " & _
        "ISNULL (C.TOTALCOMPRA * C.COTIZACION1,0) AS TOTALCOMPRA , ISNULL (C.TOTALIVA* C.COTIZACION1,0) AS TOTALIVA, " & _
        "ISNULL(PRF.IMPMONEDACOMPRA*PRF.COTIZACION1,0) AS IMPORTE, ISNULL(C.TOTALGRAVADA*C.COTIZACION1,0) AS TOTALGRAVADA, " & _
        "ISNULL (C.TOTALDESCUENTO * C.COTIZACION1,0) AS DESCUENTO, PTR.PORCENTAJE AS PORCENTAJE,PTR.CODTIPORETEN AS CODTIPORETEN, " & _
        "ISNULL((((C.TOTALEXENTA*C.COTIZACION1)+ (C.TOTALGRAVADA*C.COTIZACION1))-(C.TOTALDESCUENTO*C.COTIZACION1)),0) AS TOTALSINIVA, " & _
        "ISNULL((SELECT SUM(PN.TOTALGRAVADA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALGRAVADA1, " & _
        "ISNULL((SELECT SUM(PN.TOTALIVA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALIVA1, " & _
        "ISNULL((SELECT SUM(PN.TOTALCOMPROBANTE*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALCOMPROBANTE,  " & _
        "ISNULL((SELECT SUM(PN.TOTALDESCUENTO*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALDESCUENTO1,  " & _
        "ISNULL((SELECT SUM(PN.TOTALEXENTA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALEXENTA1, " & _
        "ISNULL((SELECT SUM((((PN.TOTALEXENTA*PN.COTIZACION1)+ (PN.TOTALGRAVADA*PN.COTIZACION1)) - (PN.TOTALDESCUENTO*PN.COTIZACION1))) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALSINIVA1,  " & _
        "(ISNULL((((C.TOTALEXENTA*C.COTIZACION1)+ (C.TOTALGRAVADA*C.COTIZACION1))-(C.TOTALDESCUENTO*C.COTIZACION1)),0)- ISNULL((SELECT SUM((((PN.TOTALEXENTA*PN.COTIZACION1)+ (PN.TOTALGRAVADA*PN.COTIZACION1))-(PN.TOTALDESCUENTO*PN.COTIZACION1))) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0)) AS IVATOTAL " & _
        " FROM COMPRAS C, TIPOCOMPROBANTE T, PAGORETENFACTURA PRF, PAGOTIPORETEN PTR,MONEDA M" & _
        " WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE" & _
        " And C.CODEMPRESA =" & CODEMPRESA & " AND C.CODCOMPRA = PRF.CODCOMPRA" & _
        " AND PRF.CODRETEN =" & CodReten & " AND PRF.CODRETEN=PTR.CODRETEN AND PRF.CODTIPORETEN=PTR.CODTIPORETEN AND M.CODMONEDA=C.CODMONEDA "

        cmm = New SqlCommand(sql, cnn)
        Dim dr As SqlDataReader = cmm.ExecuteReader
        Return dr
    End Function

    ''' <summary>
    ''' Returns one purchase, selected by purchase code and voucher type. The purchase amounts stay
    ''' in the purchase currency, while the credit-note sums are multiplied by each note's own
    ''' COTIZACION1. COTIZACION and COTIZACION1 both carry C.COTIZACION1.
    ''' </summary>
    Public Function drCompras(ByVal Codigo_venta As Long, ByVal Tipo_Comprobante As Byte) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim cmm As New SqlCommand
        sql = ""
        sql = " SELECT RTRIM (C.CODCOMPRA) AS CODCOMPRA,RTRIM (C.CODMONEDA)AS CODMONEDA , " & _
            " ISNULL ((C.TOTALIVA),0) AS TOTALIVA, " & _
            " RTRIM (C.CODCOMPROBANTE) AS CODCOMPROBANTE, " & _
            "RTRIM (C.CODPROVEEDOR) AS CODPROVEEDOR,  RTRIM (C.NUMCOMPRA) AS NUMCOMPRA," & _
            "CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
            "ISNULL ((C.TOTALCOMPRA),0) AS TOTALCOMPRA  ,ISNULL (C.TOTALDESCUENTO,0) AS DESCUENTO, " & _
            "ISNULL((SELECT SUM(PN.TOTALGRAVADA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS BASEAFECTA1, " & _
            "ISNULL((SELECT SUM(PN.TOTALIVA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALIVA1, " & _
            "ISNULL((SELECT SUM(PN.TOTALCOMPROBANTE*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALCOMPROBANTE, " & _
            "ISNULL((SELECT SUM(PN.TOTALDESCUENTO*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALDESCUENTO1,   " & _
            "ISNULL((SELECT SUM(PN.TOTALEXENTA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALEXENTA1, " & _
            "ISNULL((SELECT SUM((((PN.TOTALEXENTA*PN.COTIZACION1)+ (PN.TOTALGRAVADA*PN.COTIZACION1))-(PN.TOTALDESCUENTO*PN.COTIZACION1))) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALSINIVA1 , " & _
            "C.COTIZACION1  AS COTIZACION ,C.COTIZACION1  AS COTIZACION1 , C.COTIZACION2  AS COTIZACION2 ,C.TOTALGRAVADA AS BASEAFECTA," & _
            "(((C.TOTALEXENTA)+ (C.TOTALGRAVADA))-(C.TOTALDESCUENTO)) AS TOTALSINIVA " & _
            " FROM COMPRAS C " & _
            " WHERE C.CODCOMPRA =" & Codigo_venta & " AND C.CODCOMPROBANTE = " & Tipo_Comprobante & " "

        cmm = New SqlCommand(sql, cnn)
        Dim dr As SqlDataReader = cmm.ExecuteReader

        Return dr
    End Function

    ''' <summary>
    ''' Field and table names are spliced into the text, so they must be valid identifiers. On an
    ''' empty table MAX yields DBNull, adding 1 to it throws, and the catch returns 0 rather than 1.
    ''' For a maximum of 57 the result is 58.
    ''' </summary>
    Function MaximoMas1(ByVal nombre_campo As String, ByVal nombre_tabla As String) As Long
        Dim Resultado As Long = 1

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT MAX(" & nombre_campo & ") AS maximo" & " FROM " & nombre_tabla & ""

        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                Resultado = dr.Item("maximo") + 1
                Return Resultado
            Catch ex As Exception
                Return 0
            Finally
                dr.Close()
            End Try
        Finally
        End Try

    End Function

    'BUSCA UN CODIGO DE EMPRESA EN UNA TABLA DE LA BS Y DEVUELVE UN CODIGO
    Function rango2(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As Long, ByVal condicion As String) As String

        ' Returns the trimmed value of nombre_campo for the first row whose campo_buscado equals
        ' the parameter within the company. When nothing matches, Read returns False, reading Item
        ' throws, and the string "0" is returned.
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT rtrim(" & nombre_campo & ") AS rango2 FROM " & nombre_tabla & " where " & campo_buscado & " = @variable_ingresada and codempresa = " & codigo_empresa & " "

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@variable_ingresada", If(variable_ingresada, ""))
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                Return dr.Item("rango2")
            Catch ex As Exception
                Return CStr(0)
            Finally
                dr.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try

    End Function

    'retorna el CODIGO de un elemento de la tabla pasada de un codigo de empresa
    Function Validar_Tabla(ByVal laike As String, ByVal codigo_empresa As String) As Long
        ' Finds a retention type whose description contains laike as a LIKE substring, so any % or
        ' _ in laike act as wildcards. An empty laike matches every row of the company and yields
        ' the first one. With no match the result is Nothing, which becomes 0 as a Long.
        Dim Resultado As Long
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT CODTIPORETEN AS codigo FROM TIPORETENCION WHERE DESTIPORETEN LIKE '%' + @laike + '%' and codempresa = @codigo_empresa "
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@laike", If(laike, ""))
            cmd.Parameters.AddWithValue("@codigo_empresa", If(codigo_empresa, ""))
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                Resultado = dr.Item("codigo")
                Return Resultado
            Catch ex As Exception
                Return Nothing
            Finally
                dr.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Sums figures over the listed purchases, each truncated to INT before summing. BASEAFECTA is
    ''' (taxed + VAT) × rate, TOTALIVA is that base × (COHEFICIENTE − 1), and MONTORETEN is TOTALIVA
    ''' × PORCENTAJE / 100. For example, 1000 taxed, 100 VAT, rate 1, coefficient 1.1 and 30 percent
    ''' give 1100, 110 and 33. IVA is limited to CODIVA 1 and the type to CodTipoReten.
    ''' </summary>
    Public Function drrRetencion(ByVal Compratext As String, ByVal CodTipoReten As Long) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim cmm As New SqlCommand

        sql = ""
        sql = " SELECT " & _
        " MAX (I.COHEFICIENTE) AS COHEFICIENTE,SUM(CAST(((C.TOTALCOMPRA))* (C.COTIZACION1) AS INT))AS TOTALVENTA, " & _
        " SUM (CAST((((C.TOTALGRAVADA) + (C.TOTALIVA))* COTIZACION1)AS INT)) AS BASEAFECTA, " & _
        " SUM (CAST((((C.TOTALGRAVADA)+(C.TOTALIVA))*(C.COTIZACION1))* ((I.COHEFICIENTE)-1)AS INT)) AS TOTALIVA, " & _
        " SUM (CAST((((((C.TOTALGRAVADA)+(C.TOTALIVA))*(C.COTIZACION1))* ((I.COHEFICIENTE)-1))* (T.PORCENTAJE / 100 ))AS INT)) AS MONTORETEN, " & _
        " MAX (CAST((T.PORCENTAJE)AS INT)) as PORCENTAJE," & _
        "SUM (cast (((C.TOTALEXENTA)* (C.COTIZACION1))+ ((C.TOTALGRAVADA)* (C.COTIZACION1)) as int) ) AS TOTALSINIVA   " & _
        "FROM COMPRAS C,IVA I, TIPORETENCION T  WHERE C.CODCOMPRA IN (" & ListaParametrosCompra(Compratext) & ") " & _
        "AND I.CODIVA = 1 AND T.CODTIPORETEN = " & CodTipoReten & " "


        cmm = New SqlCommand(sql, cnn)
        ' Splits Compratext the same way ListaParametrosCompra does, so @compraN here binds to the
        ' Nth placeholder there. For "15, 22", @compra0 is "15" and @compra1 is "22".
        Dim valoresCompra() As String = If(Compratext, "").Split(","c)
        For k As Integer = 0 To valoresCompra.Length - 1
            cmm.Parameters.AddWithValue("@compra" & k, valoresCompra(k).Trim())
        Next
        Dim dr As SqlDataReader = cmm.ExecuteReader

        Return dr
    End Function

    Private Function ListaParametrosCompra(ByVal Compratext As String) As String
        Dim valores() As String = If(Compratext, "").Split(","c)
        Dim nombres(valores.Length - 1) As String
        For k As Integer = 0 To valores.Length - 1
            nombres(k) = "@compra" & k
        Next
        Return String.Join(",", nombres)
    End Function
End Class
