' Stores withholding vouchers as a PAGORETENCION header with per-purchase rows in
' PAGORETENFACTURA, plus PAGOTIPORETEN and PAGORETENNC rows, and reads them back as DataTables for
' the screens. Most write methods get a connection from ser.Abrir, run their statements through
' one SqlCommand enlisted in a named ReadCommitted transaction, and commit. On an exception they
' show a message box, try a rollback and return False or 0. Many amounts arrive as text with '.'
' for thousands and ',' for decimals and are rewritten to a '.' decimal before they reach SQL
' Server. Insertar numbers a voucher from DETPC.ULTIMO, a counter kept per company, branch,
' machine IP and voucher type, and advances it; Modificar_detpc raises the same counter on its
' own. Modificar must commit before it calls VolverCargarPagoRetenNc, which opens a fresh
' connection and transaction.
Imports System.Data.SqlClient
''' <summary>
''' Data access for withholding receipts. cnn, cmd, myTrans, sql and the DataTables are instance
''' fields that every method overwrites, so one instance serves one call at a time.
''' This piece holds the voucher logic that SentRetencionNuevo also carries (Insertar by timbrado,
''' Anular, DatosCompra, ModificarNro, ModificarTimbrado); Retencion.vb holds the withholdings by type.
''' </summary>
Partial Public Class Retencion
    ' Datagrid
    Dim dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' DsRecorrerDescripcion returns this object itself after clearing its rows, so a table handed
    ''' to an earlier caller is emptied and refilled by the next call.
    ''' </summary>
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    ''' <summary>
    ''' Filled and returned the same way by DatosCompra; it is a separate object even though it
    ''' shares the table name DATOS with dtDetalle.
    ''' </summary>
    Dim dtDatosCompra As New DataTable("DATOS")
    ''' <summary>
    ''' Filled by dsRecorrerDetalle. Insertar and Eliminar take a parameter with this same name,
    ''' which hides this field inside those two methods.
    ''' </summary>
    Dim dtDetalle As New DataTable("DATOS")

    ''' <summary>
    ''' Returns the new CODRETEN, or 0 when anything fails. The header batch, every detail row and
    ''' the audit call all run on one command inside the InsertarRetencion transaction, so a failing
    ''' detail row also removes the header and leaves DETPC.ULTIMO as it was. The header totals are
    ''' bound exactly as given, without the separator rewrite that the detail amounts go through.
    ''' </summary>
    Public Function Insertar(ByVal codComprobante As Long, ByVal numRetencion As String, ByVal fechaMovimiento As String, ByVal CodProveedor As Long, ByVal codMoneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal totalFactura As String, ByVal TotalGravada As String, ByVal TotalIva As String, ByVal TotalExenta As String, ByVal totalRenta As String, ByVal totalIvaRetenido As String, ByVal concepto As String, ByVal responsable As String, ByVal RUC As String, ByVal dtDetalle As DataTable, ByVal IpMaquina As String, ByVal SucursalTimbrado As String, ByVal CajaTimbrado As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codUsuario As Long, ByVal NroTimbrado As Long) As Long
        '***************************************
        'VARIABLES PARA EL CONTROL DEL DETALLE
        '***************************************
        Dim temporalCodigo As Long
        Dim temporalNumero As String
        cnn = New SqlConnection
        cnn = ser.Abrir()
        '********************************************
        ' INICIO DE LAS VARIABLES Y PARAMETROS QUE SE USARAN PARA EL MANEJO DE DETALLES
        '***********************************************
        Dim Importe As String
        Dim Cotizacion1Det, Cotizacion2Det As String
        Dim Porcentaje As String
        Dim Renta As String
        Dim Porcentaje_Renta As String
        Dim ImporteRenta As String
        Dim ImporteGravada As String
        Dim ImporteIva As String
        Dim ImporteExenta As String
        Dim TotalImporte As String

        Dim cont As Integer = 0
        '************************************************
        '*****************FIN********************************
        '************************************************
        '************************************************
        Dim cmd As SqlCommand = cnn.CreateCommand()
        ' The name given here is the one passed to Rollback in the Catch, so the two must stay
        ' equal.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            ' @CODIGO is MAX(CODRETEN)+1, read inside this transaction, so an empty PAGORETENCION
            ' gives 1. @NUMORDEN starts one past DETPC.ULTIMO for this company, branch, machine IP
            ' and voucher type, and ISNULL turns a null ULTIMO into 1.
            sql = ""
            ' The WHILE keeps @CONDICION at 10 until a free number is found, then sets it to 20.
            ' Example: SucursalTimbrado 001, CajaTimbrado 002 and ULTIMO 45 give the candidate
            ' 00100246. If that NUMRETEN already exists for the company, voucher type and year of
            ' fechaMovimiento, the next candidate is 00100247, and so on. The chosen @NUMORDEN is
            ' stored as NUMEROEMISION and written back to DETPC.ULTIMO. If CDate cannot read
            ' fechaMovimiento, control goes to the Catch.
            sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
                         "@CONDICION INTEGER, " & vbCrLf & _
                         "@NUMEROCOMPROBANTE VARCHAR(25), " & vbCrLf & _
                         "@NUMEROCOMPROBANTE1 AS VARCHAR(25), " & vbCrLf & _
                         "@NUMORDEN NUMERIC(18), " & vbCrLf & _
                         "@EXISTE NUMERIC(18) " & vbCrLf & _
                         "SET @CODIGO = (SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION) " & vbCrLf & _
                         "SET @CONDICION = 10 " & _
                         "SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO + 1,1) AS ULTIMO FROM DETPC D " & vbCrLf & _
                         "WHERE D.CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                         "AND D.CODSUCURSAL = " & codSucursal & " " & vbCrLf & _
                         "AND D.IP = @IP " & vbCrLf & _
                         "AND D.CODCOMPROBANTE = " & codComprobante & ") " & vbCrLf & _
                         "WHILE @CONDICION = 10 " & vbCrLf & _
                         "	BEGIN " & vbCrLf & _
                         "       SET @NUMEROCOMPROBANTE1 = @SUCURSALTIMBRADO + @CAJATIMBRADO + CAST ( @NUMORDEN AS VARCHAR (19)) " & vbCrLf & _
                         "		SELECT @EXISTE=ISNULL(MAX(CODRETEN),0) FROM PAGORETENCION " & vbCrLf & _
                         "       WHERE NUMRETEN = @NUMEROCOMPROBANTE1 AND CODEMPRESA = " & codEmpresa & "  AND YEAR(FECHAEMISION) = " & CDate(fechaMovimiento).Year & vbCrLf & _
                         "       AND CODCOMPROBANTE =  " & codComprobante & " " & vbCrLf & _
                         "		IF @EXISTE = 0 " & vbCrLf & _
                         "			BEGIN " & vbCrLf & _
                         "				SET @NUMEROCOMPROBANTE = @NUMEROCOMPROBANTE1 " & vbCrLf & _
                         "				SET @CONDICION=20 " & vbCrLf & _
                         "			END " & vbCrLf & _
                         "		ELSE " & vbCrLf & _
                         "			BEGIN " & vbCrLf & _
                         "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                         "			END " & vbCrLf & _
                         "		END " & vbCrLf & _
                         "INSERT INTO PAGORETENCION (CODRETEN, CODUSUARIO, CODEMPRESA, CODSUCURSAL, NUMRETEN, FECHA, " & vbCrLf & _
                         " CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA, " & vbCrLf & _
                         " CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE, NROTIMBRADO) " & vbCrLf & _
                         " VALUES (@CODIGO, " & codUsuario & ", " & codEmpresa & ", " & codSucursal & ", @NUMEROCOMPROBANTE1, @FECHAMOVIMIENTO, " & vbCrLf & _
                         " @CONCEPTO, @TOTALRENTA, 0, @TOTALEXENTA, @TOTALIVA, @TOTALFACTURA, @TOTALGRAVADA, @TOTALIVARETENIDO, " & _
                         " @RESPONSABLE, @RUC, GETDATE(), " & CodProveedor & " ," & codMoneda & ", @COTIZACION1, @COTIZACION2, " & vbCrLf & _
                         " @FECHAMOVIMIENTO, " & _
                         " @NUMORDEN, 0, @TOTALRENTA, @TOTALIVARETENIDO, " & codComprobante & " , " & NroTimbrado & " )" & vbCrLf & _
                         "UPDATE DETPC SET ULTIMO =  @NUMORDEN " & vbCrLf & _
                         "WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & "  " & vbCrLf & _
                         "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                         "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE1 AS NUMERO "
            cmd.CommandText = sql
            ' Text values are bound as parameters, while the numeric ids are concatenated into the
            ' SQL text. The totals go in as strings, so SQL Server converts them to the column
            ' types. A value it cannot convert fails the batch, and the whole voucher is rolled
            ' back.
            cmd.Parameters.AddWithValue("@IP", If(IpMaquina, ""))
            cmd.Parameters.AddWithValue("@SUCURSALTIMBRADO", If(SucursalTimbrado, ""))
            cmd.Parameters.AddWithValue("@CAJATIMBRADO", If(CajaTimbrado, ""))
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(concepto, ""))
            cmd.Parameters.AddWithValue("@RESPONSABLE", If(responsable, ""))
            cmd.Parameters.AddWithValue("@RUC", If(RUC, ""))
            cmd.Parameters.AddWithValue("@TOTALRENTA", If(totalRenta, ""))
            cmd.Parameters.AddWithValue("@TOTALEXENTA", If(TotalExenta, ""))
            cmd.Parameters.AddWithValue("@TOTALIVA", If(TotalIva, ""))
            cmd.Parameters.AddWithValue("@TOTALFACTURA", If(totalFactura, ""))
            cmd.Parameters.AddWithValue("@TOTALGRAVADA", If(TotalGravada, ""))
            cmd.Parameters.AddWithValue("@TOTALIVARETENIDO", If(totalIvaRetenido, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(Cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(Cotizacion2, ""))
            ' The batch ends in a SELECT, so the reader gets one row with CODIGO and NUMERO. The
            ' reader is closed before the detail inserts because, without MARS, a connection
            ' cannot run another command while a reader is open on it.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' temporalCodigo becomes the CODRETEN of every PAGORETENFACTURA row below and the
                ' method's result. temporalNumero is the voucher number handed to the audit entry.
                temporalCodigo = dr("CODIGO")
                temporalNumero = dr("NUMERO")
                dr.Close()
            End If
            ' Clearing is needed because the detail INSERT reuses the names @COTIZACION1 and
            ' @COTIZACION2 with per-row values.
            cmd.Parameters.Clear()
            '**************************************************
            '**************************************************
            '******************AHORA   INSERTAR DETALLE ********
            For cont = 0 To dtDetalle.Rows.Count - 1

                sql = ""


                ' Each amount is rewritten from '.' thousands and ',' decimals to a plain '.'
                ' decimal. For example, 1.234.567,50 loses its dots to become 1234567,50, then its
                ' comma becomes a point to give 1234567.50. A value that already used '.' as its
                ' decimal point would lose it, so the cells must hold the ','-decimal form.
                Cotizacion1Det = dtDetalle.Rows(cont).Item("COT1COMPRA")
                Cotizacion1Det = Cotizacion1Det.Replace(".", "")
                Cotizacion1Det = Cotizacion1Det.Replace(",", ".")
                Cotizacion2Det = dtDetalle.Rows(cont).Item("COT2COMPRA")
                Cotizacion2Det = Cotizacion2Det.Replace(".", "")
                Cotizacion2Det = Cotizacion2Det.Replace(",", ".")
                Importe = dtDetalle.Rows(cont).Item("TOTALCOMPRA")
                Importe = Importe.Replace(".", "")
                Importe = Importe.Replace(",", ".")
                Porcentaje = dtDetalle.Rows(cont).Item("PORCENTAJE")
                Porcentaje = Porcentaje.Replace(".", "")
                Porcentaje = Porcentaje.Replace(",", ".")
                Renta = dtDetalle.Rows(cont).Item("IMPORTERETENIDO")
                Renta = Renta.Replace(".", "")
                Renta = Renta.Replace(",", ".")
                Porcentaje_Renta = dtDetalle.Rows(cont).Item("PORCENTAJERENTA")
                Porcentaje_Renta = Porcentaje_Renta.Replace(".", "")
                Porcentaje_Renta = Porcentaje_Renta.Replace(",", ".")
                ImporteRenta = dtDetalle.Rows(cont).Item("IMPORTERENTA")
                ImporteRenta = ImporteRenta.Replace(".", "")
                ImporteRenta = ImporteRenta.Replace(",", ".")
                ImporteGravada = dtDetalle.Rows(cont).Item("IMPORTEGRAVADA")
                ImporteGravada = ImporteGravada.Replace(".", "")
                ImporteGravada = ImporteGravada.Replace(",", ".")
                ImporteExenta = dtDetalle.Rows(cont).Item("IMPORTEEXENTA")
                ImporteExenta = ImporteExenta.Replace(".", "")
                ImporteExenta = ImporteExenta.Replace(",", ".")
                ImporteIva = dtDetalle.Rows(cont).Item("TOTALIVA")
                ImporteIva = ImporteIva.Replace(".", "")
                ImporteIva = ImporteIva.Replace(",", ".")
                TotalImporte = dtDetalle.Rows(cont).Item("TOTALMONEDACOMPRA")
                TotalImporte = TotalImporte.Replace(".", "")
                TotalImporte = TotalImporte.Replace(",", ".")

                ' CODTIPORETEN is stored as NULL here, while Modificar writes its TIPORETEN
                ' argument into the same column. Only the voucher code is concatenated; every
                ' other value is a parameter.
                sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
                 " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
                 " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
                 " VALUES(" & temporalCodigo & ", NULL, @CODCOMPRA, @TOTALIMPORTE, " & vbCrLf & _
                 " @CODMONEDACOMPRA, @COTIZACION1, @COTIZACION2, " & vbCrLf & _
                 " @PORCENTAJE, @RENTA, @PORCENTAJERENTA, @IMPORTERENTA, " & vbCrLf & _
                 " @IMPORTEGRAVADA, @IMPORTEIVA, @IMPORTEEXENTA, @IMPORTE, @CUOTA ) "

                cmd.CommandText = sql
                ' CODCOMPRA, CODMONEDACOMPRA and CUOTA are passed as the raw cell objects, without
                ' the separator rewrite.
                cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(cont).Item("CODCOMPRA"))
                cmd.Parameters.AddWithValue("@TOTALIMPORTE", TotalImporte)
                cmd.Parameters.AddWithValue("@CODMONEDACOMPRA", dtDetalle.Rows(cont).Item("CODMONEDACOMPRA"))
                cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1Det)
                cmd.Parameters.AddWithValue("@COTIZACION2", Cotizacion2Det)
                cmd.Parameters.AddWithValue("@PORCENTAJE", Porcentaje)
                cmd.Parameters.AddWithValue("@RENTA", Renta)
                cmd.Parameters.AddWithValue("@PORCENTAJERENTA", Porcentaje_Renta)
                cmd.Parameters.AddWithValue("@IMPORTERENTA", ImporteRenta)
                cmd.Parameters.AddWithValue("@IMPORTEGRAVADA", ImporteGravada)
                cmd.Parameters.AddWithValue("@IMPORTEIVA", ImporteIva)
                cmd.Parameters.AddWithValue("@IMPORTEEXENTA", ImporteExenta)
                cmd.Parameters.AddWithValue("@IMPORTE", Importe)
                cmd.Parameters.AddWithValue("@CUOTA", dtDetalle.Rows(cont).Item("CUOTA"))
                cmd.ExecuteNonQuery()
                ' Cleared after each row so each INSERT carries only its own values. After the
                ' loop, the same command, still enlisted in myTrans, is passed to
                ' auditoria.InsertarMovimiento with the voucher number, the detail count and both
                ' retained amounts as text.
                cmd.Parameters.Clear()
            Next
            '************  Insercion en la tabla auditoria
            auditoria.InsertarMovimiento( _
            "Retención", _
            sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa), _
            temporalNumero, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
            Cotizacion1, Cotizacion2, fechaMovimiento, Today.ToShortDateString, "", _
            "Importe IVA Retenido: " & totalIvaRetenido & " " & "Importe Renta: " & totalRenta, _
            dtDetalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, _
            cmd)
            '*************   Fin Auditoria *******
            myTrans.Commit()
            ' Set only after Commit succeeds; any exception before this point leaves the result at
            ' 0.
            Insertar = temporalCodigo
        Catch ex As Exception
            ' The full exception text is shown. The method then returns 0 whether or not the
            ' rollback itself succeeds.
            MsgBox(ex.ToString)
            '************************************************************************************
            'se captura errores en la transaccion, si hubiera error en los datos
            'la transaccion se desahace, el rollback tambien puede fallar por esta razon
            'tambien se lo protege con un try catch
            '*************************************************************************************
            Try
                myTrans.Rollback("InsertarRetencion")
            Catch exRollback As SqlException
                If Not (myTrans.Connection Is Nothing) Then
                    Insertar = 0
                End If
            End Try
            Insertar = 0
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Deletes voucher CodRetencion and its PAGORETENFACTURA and PAGOTIPORETEN rows in one
    ''' EliminarTipoReten transaction, and returns True only after the commit. CodRetencion alone
    ''' selects the rows. Most other arguments only feed the audit entry: the branch and provider
    ''' descriptions, the currency name, the quotes, dates, amounts and detail count.
    ''' </summary>
    Public Function Eliminar(ByVal CodRetencion As Long, ByVal codComprobante As Long, ByVal numRetencion As String, ByVal fechaMovimiento As String, ByVal CodProveedor As Long, ByVal codMoneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal totalFactura As String, ByVal TotalGravada As String, ByVal totalRenta As String, ByVal totalIvaRetenido As String, ByVal concepto As String, ByVal responsable As String, ByVal RUC As String, ByVal dtDetalle As DataTable, ByVal IpMaquina As String, ByVal IpMaquina2 As String, ByVal numSucursal As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codUsuario As Long) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir()
        '************************************************
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipoReten")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The two detail tables are emptied before the header row. A voucher with no detail
            ' rows still goes through, because a DELETE that matches nothing raises no error.
            sql = "DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & CodRetencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGOTIPORETEN WHERE CODRETEN = " & CodRetencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGORETENCION WHERE CODRETEN = " & CodRetencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '************  Insercion en la tabla auditoria
            auditoria.InsertarMovimiento( _
            "Retención", _
            sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa), _
            numRetencion, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
            Cotizacion1, Cotizacion2, fechaMovimiento, Today.ToShortDateString, "", _
            "Importe IVA Retenido: " & totalIvaRetenido & " " & "Importe Renta: " & totalRenta, _
            dtDetalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, _
            cmd)
            '*************   Fin Auditoria *******

            myTrans.Commit()
            ' Reached only when all three deletes, the audit call and the commit have succeeded.
            Eliminar = True
        Catch ex As Exception
            MsgBox(ex.Message)
            '************************************************************************************
            'se captura errores en la transaccion, si hubiera error en los datos
            'la transaccion se desahace, el rollback tambien puede fallar por esta razon
            'tambien se lo protege con un try catch
            '*************************************************************************************
            Try
                ' If the rollback also fails with a SqlException, its message is shown too; the
                ' method still returns False.
                myTrans.Rollback("EliminarTipoReten")
                '**************************************************************
                'caputramos un posible error del rollback
                '*************************************************************
            Catch exRollback As SqlException
                MsgBox(exRollback.Message)
                If Not (myTrans.Connection Is Nothing) Then
                    Eliminar = False
                End If
            End Try
            MsgBox(ex.Message)
            Eliminar = False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites an existing voucher in the ModificarRetencion transaction. It updates the header
    ''' and its PAGOTIPORETEN row, replaces every PAGORETENFACTURA row with those of DTCOMPRAS,
    ''' clears PAGORETENNC, logs the change and commits. It then reloads PAGORETENNC from
    ''' dtPagoRetenNc in a second transaction. Returns False when the first transaction fails.
    ''' </summary>
    Public Function Modificar(ByVal Codretencion As Long, ByVal NumReten As String, ByVal FECHA As Date, ByVal CONCEPTO As String, ByVal VALORIVA As String, ByVal MONTO As String, ByVal BASE As String, ByVal PROVEEDOR As Long, ByVal IMPORTE As String, ByVal PORCENTAJE As Integer, ByVal TIPORETEN As Long, ByVal DTCOMPRAS As DataTable, ByVal dtPagoRetenNc As DataTable, ByVal COHEFICIENTE As String, ByVal Responsable As String, _
                                    ByVal RUCCI As String, ByVal ValorRenta As String, ByVal ValorRenta2 As String, ByVal Moneda As Long, ByVal Cotizacion1 As Integer, ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, ByVal SucCodigo As Long) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarRetencion")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        ' The six amounts are rewritten before the Try, from ',' decimals to '.' decimals, so
        ' 1.500,25 becomes 1500.25. None of them may be Nothing, because Replace on Nothing throws
        ' before this method's error handling begins.
        ValorRenta2 = ValorRenta2.Replace(".", "")
        ValorRenta2 = ValorRenta2.Replace(",", ".")

        ValorRenta = ValorRenta.Replace(".", "")
        ValorRenta = ValorRenta.Replace(",", ".")

        MONTO = MONTO.Replace(".", "")
        MONTO = MONTO.Replace(",", ".")

        IMPORTE = IMPORTE.Replace(".", "")
        IMPORTE = IMPORTE.Replace(",", ".")

        VALORIVA = VALORIVA.Replace(".", "")
        VALORIVA = VALORIVA.Replace(",", ".")

        BASE = BASE.Replace(".", "")
        BASE = BASE.Replace(",", ".")

        Try
            sql = ""
            ' FECHA, the provider and both quotes go into the SQL text. Visual Basic turns FECHA
            ' into text with the current culture's date format, which SQL Server must be able to
            ' read. Matching on both code and company means a code from another company updates
            ' nothing, and no error is raised.
            sql = "UPDATE PAGORETENCION SET NUMRETEN = @NUMRETEN, FECHA = '" & FECHA & "', CONCEPTO = @CONCEPTO,VALORIVA = @VALORIVA, IMPORTE = @IMPORTE,  RESPONSABLE = @RESPONSABLE,RUCCI = @RUCCI, MONTO = @MONTO, BASE = @BASE, FECGRA = GETDATE (),  CODPROVEEDOR = " & PROVEEDOR & ",VALORRENTA = @VALORRENTA,VALORRENTA2 = @VALORRENTA2, COTIZACION1 = " & Cotizacion1 & ",COTIZACION2= " & Cotizacion2 & "   WHERE CODRETEN  = " & Codretencion & " and CodEmpresa = " & CodEmpresa & " "
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@NUMRETEN", If(NumReten, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(CONCEPTO, ""))
            cmd.Parameters.AddWithValue("@RESPONSABLE", If(Responsable, ""))
            cmd.Parameters.AddWithValue("@RUCCI", If(RUCCI, ""))
            cmd.Parameters.AddWithValue("@VALORRENTA", ValorRenta)
            cmd.Parameters.AddWithValue("@VALORRENTA2", ValorRenta2)
            cmd.Parameters.AddWithValue("@VALORIVA", VALORIVA)
            cmd.Parameters.AddWithValue("@IMPORTE", IMPORTE)
            cmd.Parameters.AddWithValue("@MONTO", MONTO)
            cmd.Parameters.AddWithValue("@BASE", BASE)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            '*******************************************************
            'ACTUALIZAR TABLA PAGOTIPORETEN

            sql = ""
            ' IMPORTE is the same rewritten amount that the header receives. PORCENTAJE is an
            ' Integer placed in the text.
            sql = "UPDATE PAGOTIPORETEN SET IMPORTE = @IMPORTE, PORCENTAJE = " & PORCENTAJE & "  WHERE CodReten = " & Codretencion & " and CodEmpresa = " & CodEmpresa & " "
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@IMPORTE", IMPORTE)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            '******************************************************
            sql = ""
            ' Detail rows are replaced rather than updated: all rows of the voucher are deleted
            ' and DTCOMPRAS is inserted again. A purchase that is missing from DTCOMPRAS therefore
            ' drops out of the voucher.
            sql = "DELETE FROM PAGORETENFACTURA WHERE codReten = " & Codretencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' LLENANDO TABLA INTERMEDIA PAGORETENFACTURA
            For J = 1 To DTCOMPRAS.Rows.Count
                ' The loop counter starts at 1, so rows are read at one less than it. DTCOMPRAS
                ' needs the columns CODCOMPRA, RetenCompra, MonedaCompra, Cot1Compra and
                ' Cot2Compra. An empty table leaves the voucher with no purchase rows.
                CodCompra = DTCOMPRAS.Rows(J - 1).Item("CODCOMPRA")
                ' RetenCompra becomes IMPMONEDACOMPRA after the same separator rewrite; the two
                ' quote cells are not rewritten.
                IMPFACTURA = DTCOMPRAS.Rows(J - 1).Item("RetenCompra")
                IMPFACTURA = IMPFACTURA.Replace(".", "")
                IMPFACTURA = IMPFACTURA.Replace(",", ".")
                MCSTR = DTCOMPRAS.Rows(J - 1).Item("MonedaCompra")
                ' The MonedaCompra value is passed to sentFuncion.Descripcion_Tabla against MONEDA
                ' keyed by NUMMONEDA. The value it returns is concatenated into the INSERT as
                ' CODMONEDA, and the two quote cells go in as COTIZACION1 and COTIZACION2.
                MC = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MCSTR, CodEmpresa)
                C1 = DTCOMPRAS.Rows(J - 1).Item("Cot1Compra")
                C2 = DTCOMPRAS.Rows(J - 1).Item("Cot2Compra")
                sql = ""
                ' Unlike the rows from Insertar, these store only the amount, currency and quotes
                ' per purchase. The IVA, rent, taxed, exempt, total and CUOTA columns are not set
                ' by this INSERT.
                sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2) VALUES ( " & Codretencion & ", " & TIPORETEN & ",  @CODCOMPRA, @IMPFACTURA," & MC & "," & C1 & "," & C2 & " )"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@CODCOMPRA", If(CodCompra, ""))
                cmd.Parameters.AddWithValue("@IMPFACTURA", If(IMPFACTURA, ""))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            Next
            '***************************************************
            '************pagorete nc ********************
            sql = ""
            ' Only the delete of PAGORETENNC belongs to this transaction; the replacement rows are
            ' written by VolverCargarPagoRetenNc after the commit.
            sql = "DELETE FROM PAGORETENNC WHERE codReten = " & Codretencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '************  Insercion en la tabla auditoria
            auditoria.InsertarMovimiento( _
            "Retencion", _
            sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa), _
            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", PROVEEDOR, CodEmpresa), _
            NumReten, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa), _
            Cotizacion1, Cotizacion2, FECHA, FECHA, "", _
            IMPORTE, DTCOMPRAS.Rows.Count, 0, 1, 0, CodUSU, CodEmpresa, _
            cmd)
            '*************   Fin Auditoria *******

            myTrans.Commit()
            ' Called after Commit because VolverCargarPagoRetenNc assigns new values to the shared
            ' cnn and myTrans. Calling it earlier would replace the transaction that this method
            ' still has to commit.
            VolverCargarPagoRetenNc(dtPagoRetenNc, Codretencion)
            Modificar = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            '************************************************************************************
            'se captura errores en la transaccion, si hubiera error en los datos
            'la transaccion se desahace, el rollback tambien puede fallar por esta razon
            'tambien se lo protege con un try catch
            '*************************************************************************************
            Try
                myTrans.Rollback("ModificarTipoReten")
                '**************************************************************
                'caputramos un posible error del rollback
                '*************************************************************
            Catch exRollback As SqlException
                If Not (myTrans.Connection Is Nothing) Then
                    Modificar = False
                End If
            End Try
            Modificar = False
        Finally
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Inserts one PAGORETENNC row per row of dtPagoRetenNc, linking a purchase (Codcompra) and a
    ''' credit note (CodNota) to the voucher, in its own transaction on a fresh connection. Returns
    ''' True after the commit, including when the table is empty and nothing is inserted. Returns
    ''' False on any exception, with every row of this call undone.
    ''' </summary>
    Public Function VolverCargarPagoRetenNc(ByVal dtPagoRetenNc As DataTable, ByVal Codretencion As Long) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VolverCargarPagoRetenNc")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        'OBTENGO EL MAXIMO CODIGO DE LA TABLA PAGORETENNC
        CodAfectada = sentFuncion.Maximo("CODAFECTADA", "PAGORETENNC") + 1
        Try
            Dim A As Integer
            For A = 0 To dtPagoRetenNc.Rows.Count - 1
                sql = ""
                ' Codcompra, CodNota and the voucher code are concatenated into the SQL text, so
                ' the two cells must hold numeric values for the INSERT to parse.
                sql = "INSERT INTO PAGORETENNC (CODAFECTADA,CODCOMPRA,CODNCREDITO,CODRETEN) VALUES ( " & CodAfectada & ", " & dtPagoRetenNc.Rows(A).Item("Codcompra") & ", " & dtPagoRetenNc.Rows(A).Item("CodNota") & ", " & Codretencion & " )"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                CodAfectada += 1
            Next
            myTrans.Commit()
            VolverCargarPagoRetenNc = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            '************************************************************************************
            'se captura errores en la transaccion, si hubiera error en los datos
            'la transaccion se desahace, el rollback tambien puede fallar por esta razon
            'tambien se lo protege con un try catch
            '*************************************************************************************
            Try
                myTrans.Rollback("VolverCargarPagoRetenNc")
                '**************************************************************
                'caputramos un posible error del rollback
                '*************************************************************
            Catch exRollback As SqlException
                If Not (myTrans.Connection Is Nothing) Then
                    VolverCargarPagoRetenNc = False
                End If
            End Try
            VolverCargarPagoRetenNc = False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Sets DETPC.ULTIMO to ultimo for one voucher type, company, branch and machine IP, but only
    ''' when ultimo is greater than ultingresado. Example: ultimo 50 with ultingresado 48 writes 50,
    ''' while ultimo 48 with ultingresado 50 writes nothing and still returns True. Returns False
    ''' only when an exception occurs. Insertar reads this same counter when it numbers new
    ''' vouchers.
    ''' </summary>
    Public Function Modificar_detpc(ByVal ipMaquina As String, ByVal ultimo As Long, ByVal ultingresado As Long, ByVal CodEmpresa As Long, ByVal codsucursal As Long, ByVal codcomprobante As Long) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            If ultimo > ultingresado Then
                sql = ""
                sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE CODCOMPROBANTE = " & codcomprobante & " and CodEmpresa = " & CodEmpresa & " AND CODSUCURSAL =" & codsucursal & " AND IP = @IP "
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@IP", If(ipMaquina, ""))
                cmd.ExecuteNonQuery()
            End If
            myTrans.Commit()
            Modificar_detpc = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            '************************************************************************************
            'se captura errores en la transaccion, si hubiera error en los datos
            'la transaccion se desahace, el rollback tambien puede fallar por esta razon
            'tambien se lo protege con un try catch
            '*************************************************************************************
            Try
                myTrans.Rollback("ModificarPc")
                '**************************************************************
                'caputramos un posible error del rollback
                '*************************************************************
            Catch exRollback As SqlException
                If Not (myTrans.Connection Is Nothing) Then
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
    ''' Returns the CODRETEN of every voucher of the company, in whatever order SQL Server produces,
    ''' in the shared dtCodigo table, which is cleared first.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataTable
        cnn = New SqlConnection
        cmd = New SqlCommand
        cnn = ser.Abrir()
        da = New SqlDataAdapter

        dtCodigo.Rows.Clear()
        sql = ""
        sql = "SELECT CODRETEN FROM PAGORETENCION WHERE CODEMPRESA = " & codigo_empresa & ""

        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' Any exception is swallowed without a message, so a failed query returns the table
            ' empty or partly filled.
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return (dtCodigo)
    End Function

    ''' <summary>
    ''' Reads one voucher header, with its provider, currency, voucher type and branch, into the
    ''' shared dtDescripcion table for display. On an error the message is shown and the cleared
    ''' table comes back empty.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        cnn = New SqlConnection
        cmd = New SqlCommand
        cnn = ser.Abrir()
        da = New SqlDataAdapter

        dtDescripcion.Rows.Clear()
        sql = ""
        ' Every join is INNER, so a voucher whose provider, currency, voucher type or branch row
        ' is missing returns no row at all. FECHA is formatted with style 103 (dd/mm/yyyy). Null
        ' totals and TESAKA become 0, and text columns are right-trimmed.
        sql = " SELECT PR.CODRETEN AS CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN," & _
            " CONVERT(VARCHAR(10), PR.FECHA ,103) AS FECHA, " & _
            " PR.CODPROVEEDOR AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.RUC) AS RUC," & _
            " RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR, " & _
            " RTRIM(P.DIRECCION) AS DIRECCION, PR.CODMONEDA AS CODMONEDA," & _
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, PR.COTIZACION1 AS COTIZACION1, PR.COTIZACION2 AS COTIZACION2," & _
            " RTRIM(PR.CONCEPTO) AS CONCEPTO, PR.VALORRENTA AS VALORRENTA, PR.VALORRENTA2 AS VALORRENTA2," & _
            " ISNULL(PR.MONTO,0) AS TOTALFACTURA, ISNULL(PR.BASE,0) AS TOTALGRAVADA, " & _
            " ISNULL(PR.VALORIVA,0) AS TOTALIVA,  ISNULL(PR.IMPORTE,0) AS RETENCION," & _
            " RTRIM(PR.RESPONSABLE) AS RESPONSABLE, RTRIM(PR.RUCCI) AS RUCRESPONSABLE," & _
            " RTRIM(PR.NROTIMBRADO) AS NROTIMBRADO, " & _
            " ISNULL(PR.MONTORENTA,0) AS MONTORENTA, ISNULL(PR.MONTOIVA,0) AS MONTOIVA, ISNULL(PR.EXENTA,0) AS TOTALEXENTA, ISNULL(PR.CODCOMPROBANTE,0) AS CODCOMPROBANTE, " & _
            " ISNULL(RTRIM(TC.NUMTIPOCOMPRO),'') AS NUMCOMPROBANTE, ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS DESCOMPROBANTE,  " & _
            " PR.CODSUCURSAL AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, isnull(PR.TESAKA, 0) as TESAKA  " & _
            " FROM PAGORETENCION PR " & _
            " INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = PR.CODPROVEEDOR" & _
            " INNER JOIN MONEDA M ON M.CODMONEDA = PR.CODMONEDA " & _
            " INNER JOIN TIPOCOMPROBANTE TC ON PR.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
            " INNER JOIN SUCURSAL S ON S.CODSUCURSAL = PR.CODSUCURSAL " & _
            " WHERE PR.CODRETEN = " & codigo & " "
        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return (dtDescripcion)
    End Function

    ''' <summary>
    ''' Reads the purchase rows of one voucher from PAGORETENFACTURA, joined to COMPRAS and to the
    ''' purchase's currency, into the shared dtDetalle field. IMPMONEDACOMPRA comes back as
    ''' TOTALMONEDACOMPRA, and SUBTOTAL is the purchase's exempt plus taxed total. On an error the
    ''' message is shown and the table returns as filled so far.
    ''' </summary>
    Public Function dsRecorrerDetalle(ByVal codigo_de_busqueda As Long) As DataTable
        dtDetalle.Rows.Clear()
        cnn = New SqlConnection
        cmd = New SqlCommand
        ' The ser declared here is the one used below for both Abrir and Cerrar.
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT C.CODCOMPRA, C.CODMONEDA, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & _
                                     " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, " & _
                                     " C.COTIZACION1, C.COTIZACION2, C.NUMCOMPRA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                                     " RF.IMPMONEDACOMPRA AS TOTALMONEDACOMPRA, RF.PORCENTAJEIVA AS PORCENTAJEIVA, RF.PORCENTAJERENTA AS PORCENTAJERENTA, " & _
                                     " RF.IMPORTEIVA AS IMPORTEIVA, RF.IMPORTERENTA AS IMPORTERENTA,  " & _
                                     " RF.GRAVADAMR AS GRAVADAMR, RF.EXENTAMR AS EXENTAMR, RF.IVAMR AS IVAMR, RF.TOTALMR AS TOTALMR, " & _
                                     " RF.CUOTA AS CUOTA, C.MODALIDADPAGO AS MODALIDADPAGO " & _
                                     " FROM PAGORETENFACTURA RF " & _
                                     " INNER JOIN COMPRAS C ON C.CODCOMPRA = RF.CODCOMPRA " & _
                                     " INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " & _
                                     " WHERE RF.CODRETEN =  " & codigo_de_busqueda & " "
        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(cnn)
        End Try
        Return (dtDetalle)
    End Function

    ''' <summary>
    ''' Voids vouchers inside one AnularRetencion transaction and returns True after the commit, or
    ''' False on failure. With tipo 0 it sets ESTADO = 1 on the existing voucher codigo of the
    ''' company. With any other tipo it inserts a new voucher row under the number nroCheque that
    ''' already has ESTADO 1. Both branches then pass the same command to
    ''' auditoria.InsertarMovimiento.
    ''' </summary>
    Public Function Anular(ByVal codigo As Long, ByVal nroCheque As String, ByVal cuenta As String, ByVal beneficiario As String, ByVal importe As String, ByVal vencimiento As String, ByVal moneda As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codUsuario As Long, ByVal succodigo As Long, ByVal codEmpresa As Long, ByVal tipo As Integer, ByVal IPMAQUINA As String) As Boolean
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AnularRetencion")
        Dim cmd As SqlCommand = cnn.CreateCommand
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            If tipo = 0 Then
                sql = ""
                ' The company filter means a codigo belonging to another company changes nothing,
                ' yet the method still commits and returns True.
                sql = "UPDATE PAGORETENCION SET ESTADO = 1 " & _
                      " WHERE CODRETEN = " & codigo & " AND CODEMPRESA = " & codEmpresa & " "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                '************  Insercion en la tabla auditoria
                auditoria.InsertarMovimiento( _
                "Anular Retencion", "", "", nroCheque, moneda, cotizacion1, cotizacion2, _
                "Fecha = " & vencimiento, Today.ToShortDateString, "", _
                importe, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)
                '*************   Fin Auditoria *******
            Else
                ' The new code is one past the current maximum, read before the INSERT. The
                ' voucher type comes from TIPOCOMPROBANTE, looked up by NUMTIPOCOMPRO RET for the
                ' company.
                Dim temporalCodigo As Long = sentFuncion.Maximo("CODRETEN", "PAGORETENCION") + 1
                Dim temporalCodComprobante As Long = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)
                sql = ""
                ' Every amount is 0, CONCEPTO and CODPROVEEDOR are NULL, and CODMONEDA and ESTADO
                ' are 1; the number, date and quotes come from the arguments. Because CODPROVEEDOR
                ' is NULL, the provider join in DsRecorrerAnular never returns such a row.
                sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE,RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2, CODCOMPROBANTE,ESTADO) " & _
                      " VALUES ( " & temporalCodigo & ", " & codUsuario & ", " & codEmpresa & ", " & succodigo & ",@NUMRETEN , @FECHA, NULL,0,0,0,0,0,0,'','', GETDATE(),1,NULL,@COTIZACION1 ,@COTIZACION2, " & temporalCodComprobante & ",1)"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@NUMRETEN", If(nroCheque, ""))
                cmd.Parameters.AddWithValue("@FECHA", If(vencimiento, ""))
                cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
                cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                '*****************************************
                '**************
                Dim codComprobanteTemporal As String
                'capturamos el  codigo  final para la tabla detpc
                codComprobanteTemporal = sentFuncion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)
                Dim nroUltimoTemporal As String
                'capturamos el  numero final para la tabla detpc
                nroUltimoTemporal = ""
                If nroUltimoTemporal = nroCheque Then
                    sql = ""
                    sql = "UPDATE DETPC SET ULTIMO = " & nroUltimoTemporal & " WHERE CODCOMPROBANTE = " & codComprobanteTemporal & " and CodEmpresa = " & codEmpresa & " AND CODSUCURSAL =" & succodigo & " AND IP = @IP "
                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@IP", If(IPMAQUINA, ""))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                End If
                '************  Insercion en la tabla auditoria
                auditoria.InsertarMovimiento( _
                "Anular Retencion No Ingresadas", succodigo, temporalCodComprobante, _
                nroCheque, moneda, cotizacion1, cotizacion2, _
                "Fecha = " & vencimiento, Today.ToShortDateString, "", _
                importe, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)
                '*************   Fin Auditoria *******
            End If
            myTrans.Commit()
            Anular = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            '************************************************************************************
            'se captura errores en la transaccion, si hubiera error en los datos
            'la transaccion se desahace, el rollback tambien puede fallar por esta razon
            'tambien se lo protege con un try catch
            '*************************************************************************************
            Try
                myTrans.Rollback("AnularRetencion")
            Catch exRollback As Exception
                If Not (myTrans.Connection Is Nothing) Then
                    Anular = False
                End If
            End Try
            ' False is returned whether or not the rollback attempt succeeded.
            Anular = False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function
    Public Function DsRecorrerAnular(ByVal codigo_de_busqueda As String, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        ' The comma joins behave as inner joins, so a voucher without a matching provider or
        ' currency yields an empty table. ANULADO is ESTADO with null read as 0, and FECHA uses
        ' style 103.
        sql = "SELECT  (P.IMPORTE) AS IMPORTE, (P.COTIZACION1) AS COTIZACION1, (P.COTIZACION2) AS COTIZACION2, " & _
              " RTRIM(M.CODMONEDA) AS CODMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " ISNULL(CONVERT(VARCHAR(10),P.FECHA,103),'') AS FECHA, " & _
              " ISNULL(P.ESTADO,0) AS ANULADO, " & _
              " P.CODPROVEEDOR, RTRIM(PR.NUMPROVEEDOR) AS NUMPROVEEDOR,  " & _
              " ISNULL(RTRIM(PR.APELLIDO),'') + ' ' + ISNULL(RTRIM(PR.NOMBRE),'') AS PROVEEDOR " & _
              " FROM PAGORETENCION P, PROVEEDOR PR, MONEDA M  WHERE P.CODRETEN = @CODRETEN And P.CODEMPRESA = " & codigo_empresa & " " & _
              " AND P.CODPROVEEDOR = PR.CODPROVEEDOR AND P.CODMONEDA = M.CODMONEDA "
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@CODRETEN", If(codigo_de_busqueda, ""))
        ds = New DataSet()
        da.Fill(ds)
        ser.Cerrar(cnn)
        Return ds
    End Function

    ''' <summary>
    ''' Voids a voucher: ESTADO 1, its amounts zeroed, its purchase rows and the payment rows of the
    ''' purchases that generated it removed. This piece carries the voucher logic of SentRetencionNuevo,
    ''' and RentencionNuevo holds this method, so the call goes there.
    ''' </summary>
    Public Function AnularRetencion(ByVal codRetencion As Long, ByVal codSucursal As Long, ByVal codComprobante As Long, _
    ByVal codProveedor As String, ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
    ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal importe As String, _
    ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ' A new RentencionNuevo instance is created on every call, and its Boolean result is
        ' returned unchanged.
        Dim sentRetencionNuevo As New SentRetencionNuevo.RentencionNuevo
        Return sentRetencionNuevo.AnularRetencion(codRetencion, codSucursal, codComprobante, codProveedor, numero, _
            fechaMovimiento, fechaProceso, codmoneda, cotizacion1, cotizacion2, importe, codUsuario, codEmpresa)
    End Function

    ''' <summary>
    ''' Returns the figures of one purchase that a withholding can be applied to, with balances net
    ''' of returns and earlier retentions, in the shared dtDatosCompra table. The two UNION ALL
    ''' branches filter on MODALIDADPAGO 0 and 1, so at most one of them can match a given purchase.
    ''' Any other MODALIDADPAGO value gives an empty table.
    ''' </summary>
    Public Function DatosCompra(ByVal codCompra As Long, ByVal codCuota As Long) As DataTable
        ' Cleared first so the table handed to an earlier caller is refilled with this purchase
        ' only.
        dtDatosCompra.Rows.Clear()
        cnn = New SqlConnection
        cmd = New SqlCommand
        Dim ser As New BD.ABD
        ' Every join in both branches is INNER, including ORDENPAGO. A purchase without a payment
        ' order returns nothing, and one with several payment orders returns one row per order.
        cnn = ser.Abrir()
        ' The MODALIDADPAGO 0 branch ignores codCuota and reports SALDOCUOTA as 0. Its balance
        ' columns subtract the returns recorded directly on the purchase when any exist, otherwise
        ' those reached through COMPRASNOTACREDITO for the same provider, otherwise 0. Example:
        ' TOTALCOMPRA 1.100.000 with a direct return of 110.000 gives SALDOCUOTARETENCION 990.000,
        ' whether or not credit-note returns also exist.
        sql = ""
        ' The MODALIDADPAGO 1 branch keeps cuota codCuota only when its SALDOCUOTA is above 0 and
        ' the purchase total still exceeds its retained amounts. For a cuota number above 0,
        ' SALDOCUOTARETENCION is IMPORTECUOTA minus retentions already on that cuota minus TIPPAGO
        ' 0 payments on it: 500.000 - 20.000 - 100.000 = 380.000. For cuota 0 it starts from
        ' TOTALCOMPRA and subtracts every retention of the purchase.
        sql = " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & _
            " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, C.COTIZACION1, C.BASEIMPONIBLE, " & _
            " C.COTIZACION2, C.NUMCOMPRA, C.FECGRA,C.CODCENTRO ,C.CODTIPOGASTODET,RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & _
            " RTRIM(CC.DESCENTRO) AS DESCENTRO,RTRIM (TG.NUMTIPOGASTODET) AS TIPOGASTODET,RTRIM (TG.DESTIPOGASTODET) AS DESTIPOGASTO, " & _
            " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
            " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
            " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
            " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
            " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(MODALIDADPAGO, 0) AS MODALIDADPAGO, " & _
            " OP.NROORDEN, OP.IMPORTE, 0 AS SALDOCUOTA, " & _
            " C.TOTALCOMPRA - ISNULL(ISNULL((SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC  " & _
            "  WHERE DC.CODCOMPRA = C.CODCOMPRA)," & _
            "(SELECT SUM(DC.TOTALDEVOLUCION) FROM DEVOLUCIONCOMPRA DC" & _
            " INNER JOIN COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION " & _
            " /*INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE and dc.codcompra is null*/ " & _
            " WHERE CNC.CODCOMPRA = C.CODCOMPRA and c.codproveedor = dc.codproveedor)), 0) AS SALDOCUOTARETENCION, " & _
            " C.TOTALGRAVADA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC " & _
            " WHERE DC.CODCOMPRA = C.CODCOMPRA)," & _
            " (SELECT  SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC  " & _
            " INNER JOIN COMPRASNOTACREDITO CNC ON cNC.NUMNOTACREDITO = DC.NUMDEVOLUCION " & _
            " /*INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE and dc.codcompra is null*/ " & _
            " WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS GRAVADADEVOLUCION, " & _
            " C.TOTALIVA - ISNULL(ISNULL((SELECT  SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC" & _
            " WHERE DC.CODCOMPRA = C.CODCOMPRA), " & _
            " (SELECT SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC" & _
            " INNER JOIN COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION " & _
            " /*INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE and dc.codcompra is null */ " & _
            " WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) AS IVADEVOLUCION, " & _
            " C.TOTALEXENTA - ISNULL(ISNULL((SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC " & _
            " WHERE DC.CODCOMPRA = C.CODCOMPRA)," & _
            " (SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC " & _
            " INNER join COMPRASNOTACREDITO CNC ON CNC.NUMNOTACREDITO = DC.NUMDEVOLUCION " & _
            " /*INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE and dc.codcompra is null*/ " & _
            " WHERE CNC.CODCOMPRA = C.CODCOMPRA and dc.codproveedor = c.codproveedor)), 0) " & _
            " AS EXENTADEVOLUCION " & _
            "  FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
            " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
            " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
            " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & _
            " INNER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & _
            " INNER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.CODCOMPRA " & _
            " /*INNER JOIN DEVOLUCIONCOMPRA DC ON C.CODCOMPRA = " & codCompra & " */" & _
            " WHERE C.MODALIDADPAGO = 0 AND C.CODCOMPRA = " & codCompra & " " & _
            " UNION ALL " & _
              " SELECT  C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & _
            " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, C.COTIZACION1, C.BASEIMPONIBLE, " & _
             " C.COTIZACION2, C.NUMCOMPRA, C.FECGRA,C.CODCENTRO ,C.CODTIPOGASTODET,RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & _
             " RTRIM(CC.DESCENTRO) AS DESCENTRO,RTRIM (TG.NUMTIPOGASTODET) AS TIPOGASTODET,RTRIM (TG.DESTIPOGASTODET) AS DESTIPOGASTO, " & _
              " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
            " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
            " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
            " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
            " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(MODALIDADPAGO, 0) AS MODALIDADPAGO, " & _
            " OP.NROORDEN, OP.IMPORTE, FP.SALDOCUOTA AS SALCUOTA, " & _
            " CASE WHEN  FP.NUMEROCUOTA > 0 " & _
            " THEN  FP.IMPORTECUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA AND R.CUOTA = FP.NUMEROCUOTA ),0)  " & _
            " - ISNULL((SELECT SUM(FPA.IMPORTE) FROM FACTURAPAGOAFECTADA FPA INNER JOIN RALTETIX PAG ON PAG.CODRALTETIX = FPA.CODRALTETIX AND FPA.CODTIPOPAGO = PAG.CODTIPOPAGO	WHERE FPA.CODCOMPRA = C.CODCOMPRA AND FPA.NUMEROCUOTA = FP.NUMEROCUOTA AND PAG.TIPPAGO = 0 ),0) " & _
            " ELSE " & _
            " C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0)  " & _
            " - ISNULL((SELECT SUM(FPA.IMPORTE) FROM FACTURAPAGOAFECTADA FPA INNER JOIN RALTETIX PAG ON PAG.CODRALTETIX = FPA.CODRALTETIX AND FPA.CODTIPOPAGO = PAG.CODTIPOPAGO	WHERE FPA.CODCOMPRA = C.CODCOMPRA AND FPA.NUMEROCUOTA = FP.NUMEROCUOTA AND PAG.TIPPAGO = 0 ),0) " & _
            " END AS SALDOCUOTARETENCION, " & _
            " C.TOTALGRAVADA - ISNULL(ISNULL((SELECT SUM(DC.TOTALGRAVADA) FROM DEVOLUCIONCOMPRA DC " & _
            " WHERE DC.CODCOMPRA = C.CODCOMPRA)," & _
            " (SELECT CASE WHEN   MAX(DCD.IVA) = 5 THEN SUM(DISTINCT ROUND(FPA.IMPORTE / 1.05,0))	ELSE SUM(DISTINCT ROUND(FPA.IMPORTE / 1.1,0)) " & _
            " END FROM FACTURAPAGOAFECTADA FPA " & _
            " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & _
            " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE and dc.codcompra is null" & _
            " INNER JOIN DEVOLUCIONCOMPRADETALLE DCD ON DC.CODDEVOLUCION = DCD.CODDEVOLUCION " & _
            " WHERE FPA.CODCOMPRA = C.CODCOMPRA AND DC.CODPROVEEDOR = C.CODPROVEEDOR)), 0) AS GRAVADADEVOLUCION, " & _
             " C.TOTALIVA - ISNULL(ISNULL((SELECT SUM(DC.TOTALIVA) FROM DEVOLUCIONCOMPRA DC" & _
            " WHERE DC.CODCOMPRA = C.CODCOMPRA), " & _
             "  (SELECT CASE WHEN   MAX(DCD.IVA) = 5 THEN SUM(DISTINCT FPA.IMPORTE - ROUND(FPA.IMPORTE / 1.05,0))	ELSE SUM(DISTINCT FPA.IMPORTE - ROUND(FPA.IMPORTE / 1.1,0)) END" & _
            " FROM FACTURAPAGOAFECTADA FPA" & _
            " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & _
            " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND " & _
            " DC.CODCOMPRA IS NULL" & _
            " INNER JOIN DEVOLUCIONCOMPRADETALLE DCD ON DC.CODDEVOLUCION = DCD.CODDEVOLUCION" & _
            " WHERE FPA.CODCOMPRA = C.CODCOMPRA AND DC.CODPROVEEDOR = C.CODPROVEEDOR )), 0) AS IVADEVOLUCION, " & _
            " C.TOTALEXENTA - ISNULL(ISNULL((SELECT SUM(DC.TOTALEXENTA) FROM DEVOLUCIONCOMPRA DC " & _
            " WHERE DC.CODCOMPRA = C.CODCOMPRA)," & _
            " (SELECT SUM(DC.TOTALEXENTA) FROM FACTURAPAGOAFECTADA FPA " & _
            " INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX " & _
            " INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE AND " & _
            " DC.CODCOMPRA IS NULL " & _
            " WHERE FPA.CODCOMPRA = C.CODCOMPRA AND DC.CODPROVEEDOR = C.CODPROVEEDOR )), 0) AS EXENTADEVOLUCION " & _
            " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
            " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
            " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
            " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & _
            " INNER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & _
            " INNER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.CODCOMPRA " & _
            " INNER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & _
            " /*INNER JOIN DEVOLUCIONCOMPRA DC ON C.CODCOMPRA = " & codCompra & " */ " & _
            " WHERE C.MODALIDADPAGO = 1 AND FP.SALDOCUOTA > 0 " & _
            " AND FP.NUMEROCUOTA = " & codCuota & " " & _
            " AND (C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0)) > 0 " & _
            " AND C.CODCOMPRA = " & codCompra & "  "

        ' In the second branch, returns not tied to the purchase are rebuilt from its affected
        ' payments. When the highest IVA on the return detail is 5, each amount is split by 1.05,
        ' otherwise by 1.1, rounded to whole units. So 110.000 gives 100.000 taxed and 10.000 IVA,
        ' and 105.000 at 5 gives 100.000 and 5.000. SUM(DISTINCT) stops the per-detail-line join
        ' from counting one payment twice. Column names come from the first branch, so SALCUOTA
        ' arrives as SALDOCUOTA.
        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally

            ser.Cerrar(cnn)
        End Try
        Return (dtDatosCompra)
    End Function

    ''' <summary>
    ''' Replaces NUMRETEN of one voucher, matched by code alone. Returns 1 when a row changed, or 0
    ''' when none matched or an error occurred.
    ''' </summary>
    Public Function ModificarNro(ByVal codRetencion As Long, ByVal numRetencion As String) As Long
        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim dataFilas As Integer = 0
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarNro")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = " UPDATE PAGORETENCION SET NUMRETEN = @NUMRETEN WHERE CODRETEN = " & codRetencion
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@NUMRETEN", If(numRetencion, ""))
            dataFilas = cmd.ExecuteNonQuery()
            myTrans.Commit()
            ' The UPDATE is committed before the count is checked, so a 0 after a clean run means
            ' no row matched, not that anything was undone.
            If dataFilas > 0 Then
                ModificarNro = 1
            Else
                ModificarNro = 0
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            '************************************************************************************
            'se captura errores en la transaccion, si hubiera error en los datos
            'la transaccion se desahace, el rollback tambien puede fallar por esta razon
            'tambien se lo protege con un try catch
            '*************************************************************************************
            Try
                myTrans.Rollback("ModificarNro")
                '**************************************************************
                'caputramos un posible error del rollback
                '*************************************************************
            Catch exRollback As SqlException
                If Not (myTrans.Connection Is Nothing) Then
                    ModificarNro = 0
                End If
            End Try
            ModificarNro = 0
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Sets NROTIMBRADO of one voucher by code. It opens no transaction, so the single UPDATE
    ''' commits on its own. Returns 1 if a row matched, or 0 if none did or an error occurred, in
    ''' which case the error is shown in a message box.
    ''' </summary>
    Public Function ModificarTimbrado(ByVal codRetencion As Long, ByVal numTimbrado As String) As Long
        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim dataFilas As Integer = 0
        Dim cmd As SqlCommand = cnn.CreateCommand()
        cmd.Connection = cnn

        Try
            sql = ""
            sql = " UPDATE PAGORETENCION SET NROTIMBRADO = @NROTIMBRADO WHERE CODRETEN = " & codRetencion
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@NROTIMBRADO", If(numTimbrado, ""))
            ' numTimbrado is bound as text, which SQL Server converts when the column type
            ' differs. A value it cannot convert ends in the Catch with result 0.
            dataFilas = cmd.ExecuteNonQuery()
            If dataFilas > 0 Then
                ModificarTimbrado = 1
            Else
                ModificarTimbrado = 0
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            ModificarTimbrado = 0
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function
End Class
