' Records withholding vouchers for purchases and reads them back for display. Insertar and
' GenerarRetencion pick the next CODRETEN and a free voucher number inside one SQL batch. They
' then add PAGORETENFACTURA detail rows, from a table or from scalar totals, and write an audit
' entry through the same command before committing. Modificar rewrites the header and detail and
' deletes the PAGORETENNC links, which VolverCargarPagoRetenNc can insert again. Eliminar removes
' a voucher with its dependent rows, while Anular and AnularRetencion leave a PAGORETENCION row at
' ESTADO 1. DsRecorrerCodigo, DsRecorrerDescripcion, dsRecorrerDetalle and DatosCompra refill
' class-level tables, and DsRecorrerAnular builds a new DataSet.
Imports System.Data.SqlClient
Imports BD
Imports SentAuditoria

''' <summary>
''' Data access for withholding vouchers (PAGORETENCION), their purchase detail rows
''' (PAGORETENFACTURA) and their credit-note links (PAGORETENNC). Each write method opens its own
''' connection and works under a named ReadCommitted transaction. Inside its Try it shows any error
''' in a message box and returns 0 or False. The connection, transaction and lookup tables are held
''' in fields, so one instance serves one call at a time. A caller keeping a returned table sees it
''' refilled by the next call of the same method.
''' </summary>
Public Class RentencionNuevo

#Region "Variables "
    ''' <summary>
    ''' Holds the SQL text of the statement being built; every method overwrites it before each
    ''' command, so after a call it only holds the last statement that ran.
    ''' </summary>
    Private sql As String

    Private CodCompraActual As String
    ''' <summary>
    ''' Connection source for Insertar, ModificarNro, Eliminar, Modificar, VolverCargarPagoRetenNc,
    ''' Modificar_detpc, GenerarRetencion and the code and description readers; the other methods
    ''' create a local BD.ABD instead. Each call takes a connection from Abrir and, except in
    ''' Modificar, hands it back to Cerrar in Finally.
    ''' </summary>
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Helper whose Descripcion_Tabla results turn branch, provider, currency and comprobante codes
    ''' into text for the audit entries, and whose Maximo result plus one becomes a new CODAFECTADA
    ''' in VolverCargarPagoRetenNc or a new CODRETEN in Anular.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Insertar, Eliminar, Modificar, Anular, AnularRetencion and GenerarRetencion each call
    ''' InsertarMovimiento once, after their own SQL and before Commit, passing as last argument the
    ''' command that carries the open transaction.
    ''' </summary>
    Dim auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Command used by the read methods; the write methods declare a local cmd or command that
    ''' hides this field.
    ''' </summary>
    Dim cmd As SqlClient.SqlCommand
    ''' <summary>
    ''' Replaced by a new DataSet on each DsRecorrerAnular call, so a set returned earlier is not
    ''' touched by later calls.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' Reader for the code-and-number row that Insertar, Modificar and GenerarRetencion select at
    ''' the end of their first batch; it is closed before the same command runs the next statements.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim dr1 As SqlClient.SqlDataReader
    ''' <summary>
    ''' Adapter reassigned before every Fill in this class; it keeps no state that one call relies
    ''' on from another.
    ''' </summary>
    Dim da As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Connection of the call in progress; the New SqlConnection assigned at the start of most
    ''' methods is replaced at once by the open connection that Abrir returns.
    ''' </summary>
    Private cnn As SqlClient.SqlConnection
    Private cnn1 As SqlClient.SqlConnection
    ''' <summary>
    ''' Transaction of the call in progress; each write method starts it under a name and rolls back
    ''' by that same name in its Catch.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction
    Dim CodRetencionActual As Long
    Dim CodAfectada As Long
    Dim J As Integer
    Dim IMPFACTURA As String
    Dim IMPFACTURA1 As String
    Dim SMONTO As String
    Dim SIMPORTE As String
    Dim SVALORIVA As String
    Dim SBASE As String
    Dim MCSTR As String
    Dim MC As Integer
    Dim C1 As Integer
    Dim C2 As Integer
    ''' <summary>
    ''' Filled by DatosCompra; Rows.Clear keeps the columns created by the first fill, so later
    ''' fills reuse that schema.
    ''' </summary>
    Private dtDatosCompra As New DataTable("DATOS")
    ''' <summary>
    ''' Filled by DsRecorrerCodigo with the CODRETEN list of one company.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' Filled by DsRecorrerDescripcion with the header row of one voucher.
    ''' </summary>
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    'VARIABLES PARA EL DETALLE 
    Dim dtDetalle As New DataTable("DATOS")
#End Region

#Region "Acciones "
    ''' <summary>
    ''' Creates one voucher with its detail rows and returns the new CODRETEN, or 0 after a failure
    ''' and rollback. The header totals are bound as given, so they must already be in a form the
    ''' PAGORETENCION columns accept; only the detail values are converted. dtDetalle here is the
    ''' parameter, not the class field, and needs the columns COT1COMPRA, COT2COMPRA, TOTALCOMPRA,
    ''' PORCENTAJE, IMPORTERETENIDO, PORCENTAJERENTA, IMPORTERENTA, IMPORTEGRAVADA, IMPORTEEXENTA,
    ''' TOTALIVA, TOTALMONEDACOMPRA, CODCOMPRA, CODMONEDACOMPRA and CUOTA.
    ''' </summary>
    Public Function Insertar(ByVal nroTimbrado As Long, ByVal codComprobante As Long, ByVal numRetencion As String, _
    ByVal fechaMovimiento As String, ByVal CodProveedor As Long, ByVal codMoneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, _
    ByVal totalFactura As String, ByVal TotalGravada As String, ByVal TotalIva As String, ByVal TotalExenta As String, ByVal totalRenta As String, ByVal totalIvaRetenido As String, _
    ByVal concepto As String, ByVal responsable As String, ByVal RUC As String, ByVal dtDetalle As DataTable, ByVal IpMaquina As String, _
    ByVal SucursalTimbrado As String, ByVal CajaTimbrado As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codUsuario As Long, ByVal nroOrden As Integer, Optional ByVal estadoReten As Integer = 0) As Long

        cnn = New SqlClient.SqlConnection
        ' Keeps seven characters starting at index 6, so a 13-character number such as
        ' 0010020000123 gives 0000123, which Val later turns into 123. A string shorter than 13
        ' characters throws here, before any connection is opened and outside the Try, so the
        ' caller gets the exception without a message box.
        numRetencion = numRetencion.Substring(6, 6 + 1)
        cnn = ser.Abrir()

        ' The header batch always ends with a one-row SELECT of @CODIGO and the chosen number, and
        ' that row fills these two.
        Dim CodigoRet As Long
        Dim NumeroRet As String
        Dim totalMonedaCompra As String
        Dim cotizacion1Compra As String
        Dim cotizacion2Compra As String
        Dim porcentajeIva As String
        Dim importeIva As String
        Dim porcentajeRenta As String
        Dim importeRenta As String
        Dim gravadaMr As String
        Dim exentaMr As String
        Dim ivaMr As String
        Dim totalMr As String
        Dim i As Integer

        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        ' Every statement run on cmd below joins this transaction, so a failure in any detail row
        ' also undoes the header insert and the DETPC counter update.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The batch takes the table maximum of CODRETEN plus one as the new code, then
            ' searches for a free number. Starting at Val(numRetencion), it appends the order
            ' zero-padded to seven digits after the branch and box prefixes. It increments while a
            ' PAGORETENCION row of the same company and comprobante type, dated after the query's
            ' fixed cutoff, already has that number, whatever its ESTADO. Example: prefixes 001
            ' and 002 with 123 try 0010020000123, then 0010020000124 if taken. The final order
            ' goes into NUMEROEMISION and DETPC.ULTIMO.
            sql = "declare @CODIGO as numeric(25), " & vbCrLf & _
            "@CONDICION as integer, " & vbCrLf & _
            "@NUMEROCOMPROBANTE as varchar(25), " & vbCrLf & _
            "@NUMEROCOMPROBANTE1 as varchar(25), " & vbCrLf & _
            "@NUMORDEN as numeric(18), " & vbCrLf & _
            "@EXISTE as numeric(18) " & vbCrLf & _
            "set @CODIGO = (select isnull(max(CODRETEN), 0) + 1 from PAGORETENCION) " & vbCrLf & _
            "set @CONDICION = 10 " & _
            "/* SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO + 1,1) AS ULTIMO FROM DETPC D " & vbCrLf & _
            "WHERE D.CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
            "AND D.CODSUCURSAL = " & codSucursal & " " & vbCrLf & _
            "AND D.IP = @Ip " & vbCrLf & _
            "AND D.CODCOMPROBANTE = " & codComprobante & ") */ " & vbCrLf & _
            "set @NUMORDEN = " & Val(numRetencion) & " " & vbCrLf & _
            "while @CONDICION = 10 " & vbCrLf & _
            "	begin" & vbCrLf & _
            "       set @NUMEROCOMPROBANTE1 = @SucursalTimbrado + @CajaTimbrado" & " + rtrim(replicate('0',7-len(@NUMORDEN))) + cast(@NUMORDEN as varchar(7)) " & vbCrLf & _
            "		select @EXISTE=isnull(max(CODRETEN),0) from PAGORETENCION " & vbCrLf & _
            "       where NUMRETEN = @NUMEROCOMPROBANTE1 and CODEMPRESA = " & codEmpresa & "  " & vbCrLf & _
            "       and CODCOMPROBANTE =  " & codComprobante & " " & vbCrLf & _
            "       and FECHA > cast('31/03/2013 23:59:59 ' as datetime) " & vbCrLf & _
            "		if @EXISTE = 0 " & vbCrLf & _
            "			begin " & vbCrLf & _
            "				set @NUMEROCOMPROBANTE = @NUMEROCOMPROBANTE1 " & vbCrLf & _
            "				set @CONDICION=20 " & vbCrLf & _
            "			end" & vbCrLf & _
            "		else" & vbCrLf & _
            "			begin" & vbCrLf & _
            "				set @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
            "			end" & vbCrLf & _
            "	end" & vbCrLf & _
            "insert into PAGORETENCION (NROTIMBRADO,CODRETEN, CODUSUARIO, CODEMPRESA, CODSUCURSAL, NUMRETEN, FECHA, " & vbCrLf & _
            "CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA, " & vbCrLf & _
            "CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE, NROORDEN) " & vbCrLf & _
            "values ('" & nroTimbrado & "',@CODIGO, " & codUsuario & ", " & codEmpresa & ", " & codSucursal & ", @NUMEROCOMPROBANTE1, @Fecha, " & vbCrLf & _
            "@Concepto, @TotalRenta, 0, @TotalExenta, @TotalIva, @TotalFactura, @TotalGravada, @TotalIvaRetenido, @Responsable, @Ruc, GETDATE(), " & CodProveedor & " ," & codMoneda & ", @Cotizacion1, @Cotizacion2, " & vbCrLf & _
            "@Fecha,  @NUMORDEN, " & IIf(estadoReten = 0, 0, estadoReten) & " , @TotalRenta, @TotalIvaRetenido, " & codComprobante & ", " & nroOrden & " )" & vbCrLf & _
            "update DETPC set ULTIMO =  @NUMORDEN " & vbCrLf & _
            "where IP = @Ip and CODEMPRESA = " & codEmpresa & "  " & vbCrLf & _
            "and CODSUCURSAL = " & codSucursal & " and CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
            "select @CODIGO as CODIGO, @NUMEROCOMPROBANTE1 as NUMERO "

            ' TotalRenta and TotalIvaRetenido are bound once but each fills two columns
            ' (VALORRENTA and MONTORENTA, IMPORTE and MONTOIVA). ESTADO is estadoReten, 0 by
            ' default, and VALORRENTA2 is always stored as 0.
            cmd.CommandText = sql
            ' If(x, "") sends an empty string instead of Nothing, because AddWithValue with
            ' Nothing leaves the parameter without a value and the command then fails.
            cmd.Parameters.AddWithValue("@Ip", If(IpMaquina, ""))
            cmd.Parameters.AddWithValue("@SucursalTimbrado", If(SucursalTimbrado, ""))
            cmd.Parameters.AddWithValue("@CajaTimbrado", If(CajaTimbrado, ""))
            cmd.Parameters.AddWithValue("@Fecha", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@Concepto", If(concepto, ""))
            cmd.Parameters.AddWithValue("@Responsable", If(responsable, ""))
            cmd.Parameters.AddWithValue("@Ruc", If(RUC, ""))
            cmd.Parameters.AddWithValue("@TotalRenta", If(totalRenta, ""))
            cmd.Parameters.AddWithValue("@TotalExenta", If(TotalExenta, ""))
            cmd.Parameters.AddWithValue("@TotalIva", If(TotalIva, ""))
            cmd.Parameters.AddWithValue("@TotalFactura", If(totalFactura, ""))
            cmd.Parameters.AddWithValue("@TotalGravada", If(TotalGravada, ""))
            cmd.Parameters.AddWithValue("@TotalIvaRetenido", If(totalIvaRetenido, ""))
            cmd.Parameters.AddWithValue("@Cotizacion1", If(Cotizacion1, ""))
            cmd.Parameters.AddWithValue("@Cotizacion2", If(Cotizacion2, ""))
            ' ExecuteReader is needed because the batch ends in a SELECT; the INSERT and UPDATE
            ' before it produce no result set, so the first row read holds the code and number.
            dr = cmd.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                CodigoRet = dr.Item("CODIGO")
                NumeroRet = dr.Item("NUMERO")
                ' Closing here frees the connection for the detail inserts that reuse the same
                ' cmd.
                dr.Close()
            End If
            ' The same cmd is reused, so clearing leaves each detail INSERT carrying only its own
            ' parameters.
            cmd.Parameters.Clear()

            ' Writes one PAGORETENFACTURA row per detail row; an empty table leaves the voucher
            ' with no detail and still commits.
            For i = 0 To dtDetalle.Rows.Count - 1
                sql = ""
                ' Each amount arrives with dots as thousand separators and a comma as decimal
                ' mark; removing dots and then turning the comma into a dot gives 1234567.50 from
                ' 1.234.567,50. Swapping the two Replace calls would strip the new decimal point
                ' too. A DBNull cell cannot be assigned to these strings and rolls back the whole
                ' voucher.
                cotizacion1Compra = dtDetalle.Rows(i).Item("COT1COMPRA")
                cotizacion1Compra = cotizacion1Compra.Replace(".", "")
                cotizacion1Compra = cotizacion1Compra.Replace(",", ".")
                cotizacion2Compra = dtDetalle.Rows(i).Item("COT2COMPRA")
                cotizacion2Compra = cotizacion2Compra.Replace(".", "")
                cotizacion2Compra = cotizacion2Compra.Replace(",", ".")
                totalMonedaCompra = dtDetalle.Rows(i).Item("TOTALCOMPRA")
                totalMonedaCompra = totalMonedaCompra.Replace(".", "")
                totalMonedaCompra = totalMonedaCompra.Replace(",", ".")
                porcentajeIva = dtDetalle.Rows(i).Item("PORCENTAJE")
                porcentajeIva = porcentajeIva.Replace(".", "")
                porcentajeIva = porcentajeIva.Replace(",", ".")
                importeIva = dtDetalle.Rows(i).Item("IMPORTERETENIDO")
                importeIva = importeIva.Replace(".", "")
                importeIva = importeIva.Replace(",", ".")
                porcentajeRenta = dtDetalle.Rows(i).Item("PORCENTAJERENTA")
                porcentajeRenta = porcentajeRenta.Replace(".", "")
                porcentajeRenta = porcentajeRenta.Replace(",", ".")
                importeRenta = dtDetalle.Rows(i).Item("IMPORTERENTA")
                importeRenta = importeRenta.Replace(".", "")
                importeRenta = importeRenta.Replace(",", ".")
                gravadaMr = dtDetalle.Rows(i).Item("IMPORTEGRAVADA")
                gravadaMr = gravadaMr.Replace(".", "")
                gravadaMr = gravadaMr.Replace(",", ".")
                exentaMr = dtDetalle.Rows(i).Item("IMPORTEEXENTA")
                exentaMr = exentaMr.Replace(".", "")
                exentaMr = exentaMr.Replace(",", ".")
                ivaMr = dtDetalle.Rows(i).Item("TOTALIVA")
                ivaMr = ivaMr.Replace(".", "")
                ivaMr = ivaMr.Replace(",", ".")
                totalMr = dtDetalle.Rows(i).Item("TOTALMONEDACOMPRA")
                totalMr = totalMr.Replace(".", "")
                totalMr = totalMr.Replace(",", ".")

                ' CODRETEN is concatenated from the value read back from the header batch, and
                ' CODTIPORETEN is always NULL for these rows.
                sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
                " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
                " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
                " VALUES(" & CodigoRet & ", NULL, @CodCompra, @ImpMonedaCompra, " & vbCrLf & _
                " @CodMonedaCompra, @Cotizacion1Compra, @Cotizacion2Compra, " & vbCrLf & _
                " @PorcentajeIva, @ImporteIva, @PorcentajeRenta, @ImporteRenta, " & vbCrLf & _
                " @GravadaMr, @IvaMr, @ExentaMr, @TotalMr, @Cuota ) "
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@CodCompra", dtDetalle.Rows(i).Item("CODCOMPRA"))
                ' IMPMONEDACOMPRA gets the TOTALMONEDACOMPRA column while TOTALMR gets
                ' TOTALCOMPRA. DatosCompra subtracts the sum of IMPMONEDACOMPRA from a purchase's
                ' balance, so this is the value that lowers what is left to withhold.
                cmd.Parameters.AddWithValue("@ImpMonedaCompra", totalMr)
                cmd.Parameters.AddWithValue("@CodMonedaCompra", dtDetalle.Rows(i).Item("CODMONEDACOMPRA"))
                cmd.Parameters.AddWithValue("@Cotizacion1Compra", cotizacion1Compra)
                cmd.Parameters.AddWithValue("@Cotizacion2Compra", cotizacion2Compra)
                cmd.Parameters.AddWithValue("@PorcentajeIva", porcentajeIva)
                cmd.Parameters.AddWithValue("@ImporteIva", importeIva)
                cmd.Parameters.AddWithValue("@PorcentajeRenta", porcentajeRenta)
                cmd.Parameters.AddWithValue("@ImporteRenta", importeRenta)
                cmd.Parameters.AddWithValue("@GravadaMr", gravadaMr)
                cmd.Parameters.AddWithValue("@IvaMr", ivaMr)
                cmd.Parameters.AddWithValue("@ExentaMr", exentaMr)
                cmd.Parameters.AddWithValue("@TotalMr", totalMonedaCompra)
                ' CUOTA is compared with FACTURAPAGAR.NUMEROCUOTA in DatosCompra when it sums what
                ' each installment already had withheld.
                cmd.Parameters.AddWithValue("@Cuota", dtDetalle.Rows(i).Item("CUOTA"))

                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            Next

            ' The audit entry uses NumeroRet from the batch, which is higher than the requested
            ' number when that one was taken, plus the detail row count and the flags 1, 0, 0.
            auditoria.InsertarMovimiento("Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa), NumeroRet, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, Today.ToShortDateString, "", "Importe IVA Retenido: " & totalIvaRetenido & " Importe Renta: " & totalRenta, dtDetalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)  '1 = Insert ,0 = Update, 0 = Delete

            ' Commit comes only after the audit call, so every statement on cmd commits or rolls
            ' back together.
            myTrans.Commit()
            Return CodigoRet
        Catch ex As Exception
            ' The error text is shown before the rollback; both the rollback path and a
            ' SqlException raised by the rollback end with 0.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarRetencion")
            Catch sqlError As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            Return 0

        Finally
            ' Runs on success and failure alike; the connection is closed and then handed to
            ' ser.Cerrar.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Sets NUMRETEN of one voucher exactly as given, with no search for a free number. Returns 1
    ''' when a row was updated and 0 when none matched or on error; the transaction commits even
    ''' when nothing changed.
    ''' </summary>
    Public Function ModificarNro(ByVal codRetencion As Long, ByVal numRetencion As String) As Long
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        Dim retorno As Integer = 0

        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarNro")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " UPDATE PAGORETENCION SET NUMRETEN = @NumReten" & _
                        " WHERE CODRETEN = " & codRetencion
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@NumReten", If(numRetencion, ""))
            retorno = cmd.ExecuteNonQuery()

            myTrans.Commit()

            ' retorno is the affected row count, and any positive count is reported as 1.
            If retorno > 0 Then
                Return 1
            Else
                Return 0
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarNro")
            Catch sqlError As SqlException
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

    ''' <summary>
    ''' Deletes a voucher and returns True on commit. On error it rolls back and returns False
    ''' without any message box, unlike the other write methods. CodRetencion is the only argument
    ''' that selects rows, and dtDetalle contributes only its row count to the audit.
    ''' </summary>
    Public Function Eliminar(ByVal CodRetencion As Long, ByVal codComprobante As Long, ByVal numRetencion As String, _
    ByVal fechaMovimiento As String, ByVal CodProveedor As Long, ByVal codMoneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, _
    ByVal totalFactura As String, ByVal TotalGravada As String, ByVal totalRenta As String, ByVal totalIvaRetenido As String, _
    ByVal concepto As String, ByVal responsable As String, ByVal RUC As String, ByVal dtDetalle As DataTable, ByVal IpMaquina As String, _
    ByVal IpMaquina2 As String, ByVal numSucursal As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codUsuario As Long) As Boolean

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipoReten")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The rows in COMPRASRETENCION, PAGORETENFACTURA and PAGOTIPORETEN that carry this
            ' CODRETEN go first and the PAGORETENCION header goes last; each DELETE may match zero
            ' rows without error.
            sql = "DELETE FROM COMPRASRETENCION WHERE CODRETEN = " & CodRetencion & ""

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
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

            ' The audit flags here are 0, 0, 1, where Insertar passes 1, 0, 0.
            auditoria.InsertarMovimiento("Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa), numRetencion, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, Today.ToShortDateString, "", "Importe IVA Retenido: " & totalIvaRetenido & " Importe Renta: " & totalRenta, dtDetalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)  '1 = Insert ,0 = Update, 0 = Delete

            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarTipoReten")
            Catch sqlError As SqlException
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
    ''' Rewrites the amounts of a voucher, its PAGOTIPORETEN row and its detail, and deletes its
    ''' credit-note links; returns True on commit and False after a rollback. NumReten, Fecha,
    ''' Moneda, Proveedor and both rates reach only the audit entry, so the stored number, date,
    ''' currency, provider and rates stay as they were. dtDetalleCompras needs Insertar's columns,
    ''' looked up here in mixed case, which DataTable column lookup matches regardless of case.
    ''' </summary>
    Public Function Modificar(ByVal Codretencion As Long, ByVal NumReten As String, ByVal Fecha As Date, _
                             ByVal ValorIva As String, ByVal Monto As String, ByVal Base As String, ByVal Proveedor As Long, _
                             ByVal Importe As String, ByVal Porcentaje As Integer, ByVal TipoReten As Long, _
                             ByVal dtDetalleCompras As DataTable, ByVal ValorRenta As String, ByVal ValorRenta2 As String, ByVal Moneda As Long, _
                             ByVal Cotizacion1 As Integer, ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, ByVal SucCodigo As Long) As Boolean

        Dim CodigoRet As Long
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarRetencion")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        ' This conversion happens before the Try, so an exception here reaches the caller without
        ' the message box; the rule is the same dot-then-comma swap as for the detail values.
        ValorRenta2 = ValorRenta2.Replace(".", "")
        ValorRenta2 = ValorRenta2.Replace(",", ".")
        ValorRenta = ValorRenta.Replace(".", "")
        ValorRenta = ValorRenta.Replace(",", ".")
        Monto = Monto.Replace(".", "")
        Monto = Monto.Replace(",", ".")
        Importe = Importe.Replace(".", "")
        Importe = Importe.Replace(",", ".")
        ValorIva = ValorIva.Replace(".", "")
        ValorIva = ValorIva.Replace(",", ".")
        Base = Base.Replace(".", "")
        Base = Base.Replace(",", ".")
        Try

            sql = ""
            sql = ""
            ' The batch updates the header and then selects its code and number for the detail
            ' rows. Unlike Insertar, which always stores 0 in VALORRENTA2, this method writes that
            ' column from ValorRenta2.
            sql = "UPDATE PAGORETENCION SET VALORIVA =  @ValorIva " & vbCrLf & _
                        ", MONTO = @Monto " & vbCrLf & _
                        ", FECGRA = GETDATE()" & vbCrLf & _
                        ", BASE = @Base " & vbCrLf & _
                        ", IMPORTE = @Importe " & vbCrLf & _
                        ", VALORRENTA = @ValorRenta,VALORRENTA2 = @ValorRenta2 " & vbCrLf & _
                        " WHERE CODRETEN = " & Codretencion & vbCrLf & "SELECT CODRETEN AS CODIGO, NUMRETEN AS NUMERO FROM PAGORETENCION WHERE CODRETEN = " & Codretencion & ""

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@ValorRenta", ValorRenta)
            cmd.Parameters.AddWithValue("@ValorRenta2", ValorRenta2)
            cmd.Parameters.AddWithValue("@ValorIva", ValorIva)
            cmd.Parameters.AddWithValue("@Monto", Monto)
            cmd.Parameters.AddWithValue("@Base", Base)
            cmd.Parameters.AddWithValue("@Importe", Importe)

            dr = cmd.ExecuteReader
            Dim NumeroRet As String
            If dr.HasRows Then
                dr.Read()
                CodigoRet = dr.Item("CODIGO")
                NumeroRet = dr.Item("NUMERO")
                dr.Close()
            End If
            cmd.Parameters.Clear()
            'Modificar Tipo la Retencion
            sql = ""
            ' Porcentaje is concatenated as an integer, while Importe has to be bound again
            ' because Parameters was cleared after the header batch.
            sql = "UPDATE PAGOTIPORETEN SET IMPORTE = @Importe, PORCENTAJE = " & Porcentaje & " " & _
                   " WHERE CodReten = " & Codretencion & " and CodEmpresa = " & CodEmpresa & " "

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@Importe", Importe)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""
            ' Delete-then-insert replaces the whole detail, so rows missing from dtDetalleCompras
            ' disappear and an empty table leaves the voucher with no detail.
            sql = "DELETE FROM PAGORETENFACTURA WHERE codReten = " & Codretencion & ""

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            Dim i As Integer
            Dim totalMonedaCompra As String
            Dim cotizacion1Compra As String
            Dim cotizacion2Compra As String
            Dim porcentajeIva As String
            Dim importeIva As String
            Dim porcentajeRenta As String
            Dim importeRenta As String
            Dim gravadaMr As String
            Dim exentaMr As String
            Dim ivaMr As String
            Dim totalMr As String
            ' Same conversion and column mapping as in Insertar, with CodigoRet taken from the
            ' header SELECT above.
            For i = 0 To dtDetalleCompras.Rows.Count - 1
                sql = ""
                cotizacion1Compra = dtDetalleCompras.Rows(i).Item("Cot1Compra")
                cotizacion1Compra = cotizacion1Compra.Replace(".", "")
                cotizacion1Compra = cotizacion1Compra.Replace(",", ".")
                cotizacion2Compra = dtDetalleCompras.Rows(i).Item("Cot2Compra")
                cotizacion2Compra = cotizacion2Compra.Replace(".", "")
                cotizacion2Compra = cotizacion2Compra.Replace(",", ".")
                totalMonedaCompra = dtDetalleCompras.Rows(i).Item("TotalCompra")
                totalMonedaCompra = totalMonedaCompra.Replace(".", "")
                totalMonedaCompra = totalMonedaCompra.Replace(",", ".")
                porcentajeIva = dtDetalleCompras.Rows(i).Item("Porcentaje")
                porcentajeIva = porcentajeIva.Replace(".", "")
                porcentajeIva = porcentajeIva.Replace(",", ".")
                importeIva = dtDetalleCompras.Rows(i).Item("ImporteRetenido")
                importeIva = importeIva.Replace(".", "")
                importeIva = importeIva.Replace(",", ".")
                porcentajeRenta = dtDetalleCompras.Rows(i).Item("PorcentajeRenta")
                porcentajeRenta = porcentajeRenta.Replace(".", "")
                porcentajeRenta = porcentajeRenta.Replace(",", ".")
                importeRenta = dtDetalleCompras.Rows(i).Item("ImporteRenta")
                importeRenta = importeRenta.Replace(".", "")
                importeRenta = importeRenta.Replace(",", ".")
                gravadaMr = dtDetalleCompras.Rows(i).Item("ImporteGravada")
                gravadaMr = gravadaMr.Replace(".", "")
                gravadaMr = gravadaMr.Replace(",", ".")
                exentaMr = dtDetalleCompras.Rows(i).Item("ImporteExenta")
                exentaMr = exentaMr.Replace(".", "")
                exentaMr = exentaMr.Replace(",", ".")
                ivaMr = dtDetalleCompras.Rows(i).Item("TotalIva")
                ivaMr = ivaMr.Replace(".", "")
                ivaMr = ivaMr.Replace(",", ".")
                totalMr = dtDetalleCompras.Rows(i).Item("TotalMonedaCompra")
                totalMr = totalMr.Replace(".", "")
                totalMr = totalMr.Replace(",", ".")

                sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
                " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
                " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
                " VALUES(" & CodigoRet & ", NULL, @CodCompra, @ImpMonedaCompra, " & vbCrLf & _
                " @CodMonedaCompra, @Cotizacion1Compra, @Cotizacion2Compra, " & vbCrLf & _
                " @PorcentajeIva, @ImporteIva, @PorcentajeRenta, @ImporteRenta, " & vbCrLf & _
                " @GravadaMr, @IvaMr, @ExentaMr, @TotalMr, @Cuota ) "

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@CodCompra", dtDetalleCompras.Rows(i).Item("CODCOMPRA"))
                cmd.Parameters.AddWithValue("@ImpMonedaCompra", totalMr)
                cmd.Parameters.AddWithValue("@CodMonedaCompra", dtDetalleCompras.Rows(i).Item("CODMONEDACOMPRA"))
                cmd.Parameters.AddWithValue("@Cotizacion1Compra", cotizacion1Compra)
                cmd.Parameters.AddWithValue("@Cotizacion2Compra", cotizacion2Compra)
                cmd.Parameters.AddWithValue("@PorcentajeIva", porcentajeIva)
                cmd.Parameters.AddWithValue("@ImporteIva", importeIva)
                cmd.Parameters.AddWithValue("@PorcentajeRenta", porcentajeRenta)
                cmd.Parameters.AddWithValue("@ImporteRenta", importeRenta)
                cmd.Parameters.AddWithValue("@GravadaMr", gravadaMr)
                cmd.Parameters.AddWithValue("@IvaMr", ivaMr)
                cmd.Parameters.AddWithValue("@ExentaMr", exentaMr)
                cmd.Parameters.AddWithValue("@TotalMr", totalMonedaCompra)
                cmd.Parameters.AddWithValue("@Cuota", dtDetalleCompras.Rows(i).Item("CUOTA"))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            Next

            sql = ""
            ' The credit-note links are only deleted here. VolverCargarPagoRetenNc is the method
            ' in this class that inserts PAGORETENNC rows, and it opens its own transaction, so
            ' the two steps commit separately.
            sql = "DELETE FROM PAGORETENNC WHERE codReten = " & Codretencion & ""

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Fecha fills both date fields of the audit entry, the converted Importe is its amount
            ' text, and the flags are 0, 1, 0.
            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Proveedor, CodEmpresa), NumReten, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa), Cotizacion1, Cotizacion2, Fecha, Fecha, "", Importe, dtDetalleCompras.Rows.Count, 0, 1, 0, CodUSU, CodEmpresa, cmd)  '1 = Insert ,0 = Update, 0 = Delete

            myTrans.Commit()

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarRetencion")
            Catch sqlError As SqlException
                If Not myTrans.Connection Is Nothing Then

                    Return False
                End If
            End Try
            Return False

        Finally
            ' Only Close runs here; the other methods in this class also pass the connection to
            ' Cerrar.
            cnn.Close()

        End Try

    End Function

    ''' <summary>
    ''' Inserts one PAGORETENNC link per row of dtPagoRetenNc for the given voucher, reading the
    ''' Codcompra and CodNota columns, and returns True on commit. With no rows it commits an empty
    ''' transaction and still returns True.
    ''' </summary>
    Public Function VolverCargarPagoRetenNc(ByVal dtPagoRetenNc As DataTable, ByVal Codretencion As Long) As Boolean

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        Dim i As Integer

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VolverCargarPagoRetenNc")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        ' The starting key is read through sentFuncion before the Try and then raised by one per
        ' row: with a current maximum of 40 and three rows, the links get 41, 42 and 43. An
        ' exception from this lookup reaches the caller without the message box.
        CodAfectada = sentFuncion.Maximo("CODAFECTADA", "PAGORETENNC") + 1
        Try

            For i = 0 To dtPagoRetenNc.Rows.Count - 1
                sql = ""
                sql = "INSERT INTO PAGORETENNC (CODAFECTADA,CODCOMPRA,CODNCREDITO,CODRETEN) " & _
                   "VALUES ( " & CodAfectada & ", " & _
                       "@CodCompra, " & _
                       "@CodNota, " & _
                       "" & Codretencion & " )"

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@CodCompra", dtPagoRetenNc.Rows(i).Item("Codcompra"))
                cmd.Parameters.AddWithValue("@CodNota", dtPagoRetenNc.Rows(i).Item("CodNota"))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                CodAfectada += 1
            Next

            myTrans.Commit()

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("VolverCargarPagoRetenNc")
            Catch sqlError As SqlException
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
    ''' Moves the DETPC counter for one machine, company, branch and comprobante type up to ultimo,
    ''' only when ultimo exceeds ultingresado: 125 against 123 writes 125, while 123 against 123
    ''' writes nothing. It commits and returns True even when no update ran, and returns False after
    ''' a failed update.
    ''' </summary>
    Public Function Modificar_detpc(ByVal ipMaquina As String, ByVal ultimo As Long, ByVal ultingresado As Long, ByVal CodEmpresa As Long, ByVal codsucursal As Long, ByVal codcomprobante As Long) As Boolean

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            If ultimo > ultingresado Then
                sql = ""
                sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE CODCOMPROBANTE = " & codcomprobante & " and CodEmpresa = " & CodEmpresa & " AND CODSUCURSAL =" & codsucursal & " AND IP = @Ip "

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@Ip", If(ipMaquina, ""))
                cmd.ExecuteNonQuery()
            End If

            myTrans.Commit()

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarPc")
            Catch sqlError As SqlException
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
    ''' Returns the CODRETEN values of one company in ascending order. On an error the message box
    ''' shows and the rows read so far come back, which is none when the query itself fails.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataTable

        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        cnn = ser.Abrir
        da = New SqlDataAdapter
        ' Clearing the rows first keeps the returned table from accumulating codes across calls,
        ' while its columns stay.
        dtCodigo.Rows.Clear()
        sql = ""
        sql = "SELECT CODRETEN FROM PAGORETENCION WHERE CODEMPRESA = " & codigo_empresa & " ORDER BY CODRETEN "

        Try

            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Returns the header of one voucher with its provider, currency, comprobante type and branch.
    ''' The inner joins drop the voucher when any of those rows is missing, leaving the table empty.
    ''' FECHA uses style 103 (day/month/year), and ISNULL turns missing amounts into 0.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        cnn = ser.Abrir
        da = New SqlDataAdapter
        dtDescripcion.Rows.Clear()
        sql = ""
        sql = " SELECT PR.CODRETEN AS CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN, CONVERT(VARCHAR(10), PR.FECHA ,103) AS FECHA, " & _
              " PR.CODPROVEEDOR AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.RUC) AS RUC, RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR, " & _
              " RTRIM(P.DIRECCION) AS DIRECCION, PR.CODMONEDA AS CODMONEDA,RTRIM(M.NUMMONEDA) AS NUMMONEDA, PR.COTIZACION1 AS COTIZACION1, PR.COTIZACION2 AS COTIZACION2," & _
              " RTRIM(PR.CONCEPTO) AS CONCEPTO, PR.VALORRENTA AS VALORRENTA, PR.VALORRENTA2 AS VALORRENTA2, ISNULL(PR.MONTO,0) AS TOTALFACTURA, ISNULL(PR.BASE,0) AS TOTALGRAVADA, " & _
              " ISNULL(PR.VALORIVA,0) AS TOTALIVA, " & _
              " ISNULL(PR.IMPORTE,0) AS RETENCION, RTRIM(PR.RESPONSABLE) AS RESPONSABLE, RTRIM(PR.RUCCI) AS RUCRESPONSABLE, " & _
              " ISNULL(PR.MONTORENTA,0) AS MONTORENTA, ISNULL(PR.MONTOIVA,0) AS MONTOIVA, ISNULL(PR.EXENTA,0) AS TOTALEXENTA, ISNULL(PR.CODCOMPROBANTE,0) AS CODCOMPROBANTE, " & _
              " ISNULL(RTRIM(TC.NUMTIPOCOMPRO),'') AS NUMCOMPROBANTE, ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS DESCOMPROBANTE,  " & _
              " PR.CODSUCURSAL AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL,  " & _
              " ISNULL(PR.ESTADO,0) AS ESTADO, ISNULL(PR.NROORDEN, 0) AS NROORDEN" & _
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
        Return dtDescripcion
    End Function

    ''' <summary>
    ''' Returns the detail rows of one voucher joined to their purchases and currencies, refilling
    ''' the class field dtDetalle. Its aliases differ from the columns Insertar and Modificar read,
    ''' such as PORCENTAJEIVA and IMPORTEIVA here against PORCENTAJE and IMPORTERETENIDO there, so
    ''' the table needs renamed columns before it is passed to them. TOTALMONEDACOMPRA here is the
    ''' stored IMPMONEDACOMPRA.
    ''' </summary>
    Public Function dsRecorrerDetalle(ByVal codigo_de_busqueda As Long) As DataTable
        dtDetalle.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand


        ' A local BD.ABD opens and later closes this connection; the cnn field points to it for
        ' the length of the call.
        Dim serv As New BD.ABD
        cnn = serv.Abrir

        sql = ""
        sql = " SELECT C.CODCOMPRA, C.CODMONEDA, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & _
              " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, " & _
              " C.COTIZACION1, C.COTIZACION2, C.NUMCOMPRA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " RF.IMPMONEDACOMPRA AS TOTALMONEDACOMPRA, isnull(RF.PORCENTAJEIVA,0) AS PORCENTAJEIVA, isnull(RF.PORCENTAJERENTA,0) AS PORCENTAJERENTA, " & _
              " isnull(RF.IMPORTEIVA,0) AS IMPORTEIVA, isnull(RF.IMPORTERENTA,0) AS IMPORTERENTA,  " & _
              " isnull(RF.GRAVADAMR,0) AS GRAVADAMR, isnull(RF.EXENTAMR,0) AS EXENTAMR, isnull(RF.IVAMR,0) AS IVAMR, ISNULL(RF.TOTALMR,0) AS TOTALMR, " & _
              " ISNULL(RF.CUOTA,0) AS CUOTA, C.MODALIDADPAGO AS MODALIDADPAGO " & _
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
            serv.Cerrar(cnn)
        End Try
        Return dtDetalle
    End Function


    ''' <summary>
    ''' With tipo 0 it sets ESTADO to 1 on the voucher matching code and company. Any other tipo
    ''' inserts a new PAGORETENCION row numbered nroCheque and dated vencimiento, already at ESTADO
    ''' 1 with zero amounts. Returns True on commit and False after a rollback.
    ''' </summary>
    Public Function Anular(ByVal codigo As Long, ByVal nroCheque As String, ByVal cuenta As String, _
    ByVal beneficiario As String, ByVal importe As String, ByVal vencimiento As String, _
    ByVal moneda As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codUsuario As Long, ByVal succodigo As Long, ByVal codEmpresa As Long, ByVal tipo As Integer, ByVal IPMAQUINA As String) As Boolean

        Dim serv As New BD.ABD

        cnn = serv.Abrir()

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AnularRetencion")

        Dim command As SqlClient.SqlCommand = cnn.CreateCommand
        command.Connection = cnn
        command.Transaction = myTrans

        Try
            If tipo = 0 Then
                sql = ""
                sql = "UPDATE PAGORETENCION SET ESTADO = 1 " & _
                 " WHERE CODRETEN = " & codigo & " AND CODEMPRESA = " & codEmpresa & " "

                command.CommandText = sql
                command.ExecuteNonQuery()

                auditoria.InsertarMovimiento("Anular Retencion", "", "", nroCheque, moneda, cotizacion1, cotizacion2, "Fecha = " & vencimiento, Today.ToShortDateString, "", importe, 0, 0, 1, 0, codUsuario, codEmpresa, command)  '1 = Insert ,0 = Update, 0 = Delete
            Else
                Dim codReten As Long
                ' The new key is the current maximum plus one read through sentFuncion. The
                ' comprobante code comes from the TIPOCOMPROBANTE row of this company whose
                ' NUMTIPOCOMPRO is RET.
                codReten = sentFuncion.Maximo("CODRETEN", "PAGORETENCION") + 1
                Dim codcomprobante As Long

                codcomprobante = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)


                sql = ""
                ' After the number and date the values are fixed: NULL concept, zero amounts,
                ' empty responsible and RUC, currency code 1 and NULL provider.
                ' DsRecorrerDescripcion and DsRecorrerAnular both join PROVEEDOR on CODPROVEEDOR,
                ' so they return no row for such a voucher.
                sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE,RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2, CODCOMPROBANTE,ESTADO) " & _
                    " VALUES ( " & _
                    "" & codReten & ", " & _
                    "" & codUsuario & ", " & _
                    "" & codEmpresa & ", " & _
                    "" & succodigo & "," & _
                    "@NroCheque , " & _
                    "@Vencimiento, " & _
                    "NULL,0,0,0,0,0,0,'','', " & _
                    "GETDATE(),1,NULL," & _
                    "@Cotizacion1 ," & _
                    "@Cotizacion2, " & _
                    "" & codcomprobante & ",1)"

                command.CommandText = sql
                command.Parameters.AddWithValue("@NroCheque", If(nroCheque, ""))
                command.Parameters.AddWithValue("@Vencimiento", If(vencimiento, ""))
                command.Parameters.AddWithValue("@Cotizacion1", If(cotizacion1, ""))
                ' Cotizacion2 is bound with a trailing space appended rather than with the Nothing
                ' guard used for the other values.
                command.Parameters.AddWithValue("@Cotizacion2", cotizacion2 & " ")
                command.ExecuteNonQuery()
                command.Parameters.Clear()

                Dim CodigoComprobante As String
                CodigoComprobante = sentFuncion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)
                Dim UltReten As String = ""

                If UltReten = nroCheque Then
                    sql = ""
                    sql = "UPDATE DETPC SET ULTIMO = " & UltReten & " WHERE CODCOMPROBANTE = " & CodigoComprobante & " and CodEmpresa = " & codEmpresa & " AND CODSUCURSAL =" & succodigo & " AND IP = @Ip "
                    command.CommandText = sql
                    command.Parameters.AddWithValue("@Ip", If(IPMAQUINA, ""))
                    command.ExecuteNonQuery()
                    command.Parameters.Clear()
                End If

                ' This audit entry passes the branch and comprobante codes themselves, where the
                ' other audit calls pass descriptions looked up through sentFuncion.
                auditoria.InsertarMovimiento("Anular Retencion No Ingresadas", succodigo, codcomprobante, nroCheque, moneda, cotizacion1, cotizacion2, "Fecha = " & vencimiento, Today.ToShortDateString, "", importe, 0, 0, 1, 0, codUsuario, codEmpresa, command)  '1 = Insert ,0 = Update, 0 = Delete
            End If

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("AnularRetencion")
            Catch excep As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            serv.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new DataSet with the amount, rates, currency, date, ESTADO (as ANULADO) and
    ''' provider of one voucher of a company. There is no Catch, so errors reach the caller after
    ''' Finally hands the connection back. The code arrives as a string and is bound as a parameter
    ''' for the comparison with CODRETEN.
    ''' </summary>
    Public Function DsRecorrerAnular(ByVal codigo_de_busqueda As String, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        Dim serv As New BD.ABD
        cnn = serv.Abrir

        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "SELECT  (P.IMPORTE) AS IMPORTE, (P.COTIZACION1) AS COTIZACION1, (P.COTIZACION2) AS COTIZACION2, " & _
            " RTRIM(M.CODMONEDA) AS CODMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
            " ISNULL(CONVERT(VARCHAR(10),P.FECHA,103),'') AS FECHA, " & _
            " ISNULL(P.ESTADO,0) AS ANULADO, " & _
            " P.CODPROVEEDOR, RTRIM(PR.NUMPROVEEDOR) AS NUMPROVEEDOR,  " & _
            " ISNULL(RTRIM(PR.APELLIDO),'') + ' ' + ISNULL(RTRIM(PR.NOMBRE),'') AS PROVEEDOR " & _
            " FROM PAGORETENCION P, PROVEEDOR PR, MONEDA M " & _
            " WHERE P.CODRETEN = @CodReten And P.CODEMPRESA = " & codigo_empresa & " " & _
            " AND P.CODPROVEEDOR = PR.CODPROVEEDOR AND P.CODMONEDA = M.CODMONEDA "

        Try
            ' The connection is already open, so Fill uses it as is and leaves it open for Finally
            ' to close.
            da = New SqlClient.SqlDataAdapter(sql, cnn)
            da.SelectCommand.Parameters.AddWithValue("@CodReten", If(codigo_de_busqueda, ""))
            ds = New DataSet
            da.Fill(ds)
        Finally
            serv.Cerrar(cnn)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Returns one purchase with its related descriptions as a UNION ALL of two branches. Purchases
    ''' with MODALIDADPAGO 0 give one row with both balance columns at 0 and TOTALGRAVADA net of
    ''' TOTALDESCUENTO. Purchases with MODALIDADPAGO 1 give the FACTURAPAGAR installment numbered
    ''' codCuota, when its balance is positive and the purchase total still exceeds what
    ''' PAGORETENFACTURA holds. Column names come from the first branch, so the installment balance
    ''' appears as SALDOCUOTA although the second branch calls it SALCUOTA.
    ''' </summary>
    Public Function DatosCompra(ByVal codCompra As Long, ByVal codCuota As Long) As DataTable
        dtDatosCompra.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand


        Dim serv As New BD.ABD
        cnn = serv.Abrir

        sql = ""
        ' SALDOCUOTARETENCION subtracts the IMPMONEDACOMPRA already withheld: for installment
        ' numbers above 0 only rows with the same CUOTA count, otherwise every row of the
        ' purchase. Example: a balance of 1000000 with 300000 already withheld for that
        ' installment gives 700000. Inner joins on RESPONSABLE and CENTROCOSTO drop purchases
        ' lacking those rows, and the left join on ORDENPAGO leaves NROORDEN null when no order
        ' matches.
        sql = " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & vbCrLf & _
              " C.TOTALEXENTA, (C.TOTALGRAVADA - C.TOTALDESCUENTO) AS TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, C.COTIZACION1, C.BASEIMPONIBLE, " & vbCrLf & _
              " C.COTIZACION2, C.NUMCOMPRA, C.FECGRA,C.CODCENTRO ,C.CODTIPOGASTODET,RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & vbCrLf & _
              " RTRIM(CC.DESCENTRO) AS DESCENTRO, ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS TIPOGASTODET, ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS DESTIPOGASTO, " & vbCrLf & _
              " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & vbCrLf & _
              " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & vbCrLf & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & vbCrLf & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf & _
              " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(C.MODALIDADPAGO, 0) AS MODALIDADPAGO, " & vbCrLf & _
              " OP.NROORDEN, 0 AS SALDOCUOTA, 0 AS SALDOCUOTARETENCION " & vbCrLf & _
              " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & vbCrLf & _
              " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & vbCrLf & _
              " LEFT OUTER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & vbCrLf & _
              " LEFT OUTER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.NROORDEN " & vbCrLf & _
              " WHERE C.MODALIDADPAGO = 0 AND C.CODCOMPRA = " & codCompra & " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & vbCrLf & _
              " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, C.COTIZACION1, C.BASEIMPONIBLE, " & vbCrLf & _
              " C.COTIZACION2, C.NUMCOMPRA, C.FECGRA,C.CODCENTRO ,C.CODTIPOGASTODET,RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & vbCrLf & _
              " RTRIM(CC.DESCENTRO) AS DESCENTRO, ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS TIPOGASTODET, ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS DESTIPOGASTO, " & vbCrLf & _
              " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & vbCrLf & _
              " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & vbCrLf & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & vbCrLf & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf & _
              " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(C.MODALIDADPAGO, 0) AS MODALIDADPAGO, " & vbCrLf & _
              " OP.NROORDEN, FP.SALDOCUOTA AS SALCUOTA, " & vbCrLf & _
              " CASE WHEN  FP.NUMEROCUOTA > 0  THEN " & vbCrLf & _
              " FP.SALDOCUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA AND R.CUOTA = FP.NUMEROCUOTA ),0) " & vbCrLf & _
              " ELSE " & vbCrLf & _
              " FP.SALDOCUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0) " & vbCrLf & _
              " /*SE COMENTA PORQUE SI SU NUMCUOTA ES 0 Y TIENE NOTAS DE CREDITO NO TRAIA CORRECTAMENTE*/" & vbCrLf & _
              " /*C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0) */" & vbCrLf & _
              " END AS SALDOCUOTARETENCION " & vbCrLf & _
              " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & vbCrLf & _
              " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & vbCrLf & _
              " LEFT OUTER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & vbCrLf & _
              " LEFT OUTER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.NROORDEN " & vbCrLf & _
              " INNER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & vbCrLf & _
              " WHERE C.MODALIDADPAGO = 1 AND FP.SALDOCUOTA > 0  AND FP.NUMEROCUOTA = " & codCuota & " " & vbCrLf & _
              " AND (C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0)) > 0 " & vbCrLf & _
              " AND C.CODCOMPRA = " & codCompra & "  "

        Try
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            serv.Cerrar(cnn)
        End Try
        Return dtDatosCompra
    End Function

    ''' <summary>
    ''' Annuls a voucher and deletes the payment records of the purchases linked to it through
    ''' COMPRASRETENCION, all in one transaction. The voucher row stays with ESTADO 1 and zero
    ''' amounts, so its number still blocks reuse in Insertar's number search. Returns True on
    ''' commit and False after a rollback.
    ''' </summary>
    Public Function AnularRetencion(ByVal codRetencion As Long, ByVal codSucursal As Long, ByVal codComprobante As Long, _
    ByVal codProveedor As String, ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
    ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal importe As String, _
    ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim dtComprasRetencion As New DataTable
        Dim dtRetencion As New DataTable
        Dim dtCompras As New DataTable
        Dim dtCheques As New DataTable
        Dim serv As New BD.ABD

        cnn = serv.Abrir()
        serv.Abrir(cnn)

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AnularRetencion")
        Dim command As SqlClient.SqlCommand = cnn.CreateCommand
        command.Connection = cnn
        command.Transaction = myTrans


        Try
            sql = ""
            sql = ""

            ' The purchase list is read before anything is deleted, so the loop below works from a
            ' fixed set of purchases.
            sql = "SELECT CODCOMPRA FROM COMPRASRETENCION WHERE CODRETEN = " & codRetencion & " "

            command.CommandText = sql

            da = New SqlClient.SqlDataAdapter(command)
            da.Fill(dtComprasRetencion)

            Dim i As Integer
            Dim I2 As Integer
            For i = 0 To dtComprasRetencion.Rows.Count - 1
                sql = ""
                ' Debit codes here and egress codes further down are collected before their link
                ' rows are deleted, since afterwards nothing would lead back to them. dtCheques
                ' and dtCompras are not cleared between purchases, so later passes repeat deletes
                ' for codes already removed, and those deletes then match no rows.
                sql = "SELECT CODDEBITO AS CODDEBITO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & dtComprasRetencion.Rows(i).Item("CODCOMPRA") & ""

                command.CommandText = sql
                da = New SqlClient.SqlDataAdapter(command)
                da.Fill(dtCheques)

                sql = ""
                sql = "DELETE FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & dtComprasRetencion.Rows(i).Item("CODCOMPRA") & " "

                command.CommandText = sql
                command.ExecuteNonQuery()

                sql = ""
                sql = "DELETE FROM COMPRASNOTACREDITO WHERE CODCOMPRA = " & dtComprasRetencion.Rows(i).Item("CODCOMPRA") & ""

                command.CommandText = sql
                command.ExecuteNonQuery()

                sql = ""
                sql = "DELETE FROM COMPRASTARJETAS WHERE CODCOMPRA = " & dtComprasRetencion.Rows(i).Item("CODCOMPRA") & ""

                command.CommandText = sql
                command.ExecuteNonQuery()

                dtRetencion.Rows.Clear()
                sql = ""
                sql = "SELECT CODRETEN FROM COMPRASRETENCION WHERE CODCOMPRA = " & dtComprasRetencion.Rows(i).Item("CODCOMPRA") & " "

                command.CommandText = sql
                da = New SqlClient.SqlDataAdapter(command)
                da.Fill(dtRetencion)

                sql = ""
                ' Deleting by purchase removes that purchase's links to every voucher in
                ' COMPRASRETENCION, not only to codRetencion.
                sql = "DELETE FROM COMPRASRETENCION WHERE CODCOMPRA = " & dtComprasRetencion.Rows(i).Item("CODCOMPRA") & ""

                command.CommandText = sql
                command.ExecuteNonQuery()

                sql = ""
                sql = "SELECT CODEGRESO FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & dtComprasRetencion.Rows(i).Item("CODCOMPRA") & " AND CODEGRESO IS NOT NULL "

                command.CommandText = sql
                da = New SqlClient.SqlDataAdapter(command)
                da.Fill(dtCompras)

                sql = ""
                sql = "DELETE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & dtComprasRetencion.Rows(i).Item("CODCOMPRA") & ""

                command.CommandText = sql
                command.ExecuteNonQuery()

                ' Cash egress rows are deleted by the codes gathered from COMPRASFORMAPAGO before
                ' its rows were removed.
                For I2 = 0 To dtCompras.Rows.Count - 1
                    sql = ""
                    sql = "DELETE FROM CAJAEGRESOS WHERE CODEGRESO = " & dtCompras.Rows(I2).Item("CODEGRESO") & " "

                    command.CommandText = sql
                    command.ExecuteNonQuery()
                Next

                ' For each collected debit, one two-statement batch deletes its ORDENPAGOCHEQUE
                ' rows first and the DEBITOS row after.
                For I2 = 0 To dtCheques.Rows.Count - 1
                    sql = ""
                    sql = "DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & dtCheques.Rows(I2).Item("CODDEBITO") & " " & vbCrLf & _
                    " DELETE FROM DEBITOS WHERE CODDEBITO = " & dtCheques.Rows(I2).Item("CODDEBITO") & " "

                    command.CommandText = sql
                    command.ExecuteNonQuery()
                Next
            Next

            ' The header keeps its code and number but loses its amounts, and its detail rows go,
            ' so their IMPMONEDACOMPRA no longer lowers the balances DatosCompra computes.
            sql = "UPDATE PAGORETENCION SET ESTADO = 1, " & _
            "   VALORRENTA = 0, VALORRENTA2 = 0, VALORIVA = 0, " & _
            " MONTO = 0, BASE = 0, IMPORTE = 0, MONTORENTA = 0, MONTOIVA = 0, EXENTA = 0, FECGRA = GETDATE() " & _
            " WHERE CODRETEN = " & codRetencion & " " & vbCrLf & _
            " DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & codRetencion & " "

            command.CommandText = sql
            command.ExecuteNonQuery()


            ' The audit names the comprobante type and the provider, reports the importe argument
            ' as given and uses the flags 0, 1, 0.
            auditoria.InsertarMovimiento("Anular Retención", _
                   sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                   sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                   numero & " Proveedor  = " & sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", codProveedor, codEmpresa), _
                   sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), _
                   cotizacion1, cotizacion2, fechaMovimiento, Now.ToShortDateString, "", "Importe = " & importe, 0, 0, 1, 0, codUsuario, codEmpresa, command)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("AnularRetencion")
            Catch excep As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            command.Parameters.Clear()
            serv.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Creates a voucher with a single detail row for one purchase installment, taking every amount
    ''' from the arguments instead of a table, and returns the new CODRETEN or 0 after a rollback.
    ''' Unlike Insertar it converts the header totals from the dot-and-comma format, binds
    ''' nroTimbrado as a parameter and writes no NROORDEN.
    ''' </summary>
    Public Function GenerarRetencion(ByVal CODCOMPRA As String, ByVal CUOTA As String, ByVal codComprobante As Long, ByVal numRetencion As String, _
    ByVal fechaMovimiento As String, ByVal CodProveedor As Long, ByVal codMoneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, _
    ByVal totalFactura As String, ByVal TotalGravada As String, ByVal TotalIva As String, ByVal TotalExenta As String, ByVal totalRenta As String, ByVal totalIvaRetenido As String, _
    ByVal concepto As String, ByVal responsable As String, ByVal RUC As String, ByVal IpMaquina As String, _
    ByVal SucursalTimbrado As String, ByVal CajaTimbrado As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codUsuario As Long, ByVal nroTimbrado As String, Optional ByVal estadoReten As Integer = 0) As Long

        cnn = New SqlClient.SqlConnection
        ' Same slicing as in Insertar: seven characters from index 6 give the starting order
        ' number, and a shorter string throws before a connection is opened.
        numRetencion = numRetencion.Substring(6, 6 + 1)
        cnn = ser.Abrir()

        Dim CodigoRet As Long
        Dim NumeroRet As String
        Dim totalMonedaCompra As String
        Dim cotizacion1Compra As String
        Dim cotizacion2Compra As String
        Dim porcentajeIva As String
        Dim importeIva As String
        Dim porcentajeRenta As String
        Dim importeRenta As String
        Dim gravadaMr As String
        Dim exentaMr As String
        Dim ivaMr As String
        Dim totalMr As String


        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The number search and the DETPC update are the same as in Insertar's batch; only the
            ' column list differs, with NROTIMBRADO bound as @NroTimbrado and no NROORDEN column.
            sql = "declare @CODIGO as numeric(25), " & vbCrLf & _
            "@CONDICION as integer, " & vbCrLf & _
            "@NUMEROCOMPROBANTE as varchar(25), " & vbCrLf & _
            "@NUMEROCOMPROBANTE1 as varchar(25), " & vbCrLf & _
            "@NUMORDEN as numeric(18), " & vbCrLf & _
            "@EXISTE as numeric(18) " & vbCrLf & _
            "set @CODIGO = (select isnull(max(CODRETEN), 0) + 1 from PAGORETENCION) " & vbCrLf & _
            "set @CONDICION = 10 " & _
            "/* SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO + 1,1) AS ULTIMO FROM DETPC D " & vbCrLf & _
            "WHERE D.CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
            "AND D.CODSUCURSAL = " & codSucursal & " " & vbCrLf & _
            "AND D.IP = @Ip " & vbCrLf & _
            "AND D.CODCOMPROBANTE = " & codComprobante & ") */ " & vbCrLf & _
            "set @NUMORDEN = " & Val(numRetencion) & " " & vbCrLf & _
            "while @CONDICION = 10 " & vbCrLf & _
            "	begin" & vbCrLf & _
            "       set @NUMEROCOMPROBANTE1 = @SucursalTimbrado + @CajaTimbrado" & " + rtrim(replicate('0',7-len(@NUMORDEN))) + cast(@NUMORDEN as varchar(7)) " & vbCrLf & _
            "		select @EXISTE=isnull(max(CODRETEN),0) from PAGORETENCION " & vbCrLf & _
            "       where NUMRETEN = @NUMEROCOMPROBANTE1 and CODEMPRESA = " & codEmpresa & "  " & vbCrLf & _
            "       and CODCOMPROBANTE =  " & codComprobante & " " & vbCrLf & _
            "       and FECHA > cast('31/03/2013 23:59:59 ' as datetime) " & vbCrLf & _
            "		if @EXISTE = 0 " & vbCrLf & _
            "			begin " & vbCrLf & _
            "				set @NUMEROCOMPROBANTE = @NUMEROCOMPROBANTE1 " & vbCrLf & _
            "				set @CONDICION=20 " & vbCrLf & _
            "			end" & vbCrLf & _
            "		else" & vbCrLf & _
            "			begin" & vbCrLf & _
            "				set @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
            "			end" & vbCrLf & _
            "	end" & vbCrLf & _
            "insert into PAGORETENCION (CODRETEN, CODUSUARIO, CODEMPRESA, CODSUCURSAL, NUMRETEN, FECHA, " & vbCrLf & _
            "CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA, " & vbCrLf & _
            "CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE, NROTIMBRADO) " & vbCrLf & _
            "values (@CODIGO, " & codUsuario & ", " & codEmpresa & ", " & codSucursal & ", @NUMEROCOMPROBANTE1, @Fecha, " & vbCrLf & _
            "@Concepto, @TotalRenta, 0, @TotalExenta, @TotalIva, @TotalFactura, @TotalGravada, @TotalIvaRetenido, @Responsable, @Ruc, GETDATE(), " & CodProveedor & " ," & codMoneda & ", @Cotizacion1, @Cotizacion2, " & vbCrLf & _
            "@Fecha,  @NUMORDEN, " & IIf(estadoReten = 0, 0, estadoReten) & " , @TotalRenta, @TotalIvaRetenido, " & codComprobante & ", @NroTimbrado )" & vbCrLf & _
            "update DETPC set ULTIMO =  @NUMORDEN " & vbCrLf & _
            "where IP = @Ip and CODEMPRESA = " & codEmpresa & "  " & vbCrLf & _
            "and CODSUCURSAL = " & codSucursal & " and CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
            "select @CODIGO as CODIGO, @NUMEROCOMPROBANTE1 as NUMERO "

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@Ip", If(IpMaquina, ""))
            cmd.Parameters.AddWithValue("@SucursalTimbrado", If(SucursalTimbrado, ""))
            cmd.Parameters.AddWithValue("@CajaTimbrado", If(CajaTimbrado, ""))
            cmd.Parameters.AddWithValue("@Fecha", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@Concepto", If(concepto, ""))
            cmd.Parameters.AddWithValue("@Responsable", If(responsable, ""))
            cmd.Parameters.AddWithValue("@Ruc", If(RUC, ""))
            cmd.Parameters.AddWithValue("@NroTimbrado", If(nroTimbrado, ""))
            ' The header totals are converted here, so 2.500.000,75 becomes 2500000.75; a Nothing
            ' total throws inside the Try and rolls back.
            cmd.Parameters.AddWithValue("@TotalRenta", totalRenta.Replace(".", "").Replace(",", "."))
            cmd.Parameters.AddWithValue("@TotalExenta", TotalExenta.Replace(".", "").Replace(",", "."))
            cmd.Parameters.AddWithValue("@TotalIva", TotalIva.Replace(".", "").Replace(",", "."))
            cmd.Parameters.AddWithValue("@TotalFactura", totalFactura.Replace(".", "").Replace(",", "."))
            cmd.Parameters.AddWithValue("@TotalGravada", TotalGravada.Replace(".", "").Replace(",", "."))
            cmd.Parameters.AddWithValue("@TotalIvaRetenido", totalIvaRetenido.Replace(".", "").Replace(",", "."))
            cmd.Parameters.AddWithValue("@Cotizacion1", If(Cotizacion1, ""))
            cmd.Parameters.AddWithValue("@Cotizacion2", If(Cotizacion2, ""))
            dr = cmd.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                CodigoRet = dr.Item("CODIGO")
                NumeroRet = dr.Item("NUMERO")
                dr.Close()
            End If
            cmd.Parameters.Clear()

            sql = ""

            'modificacion numerica para consultar los datos (este modifica el punto por nada)
            cotizacion1Compra = Cotizacion1
            cotizacion1Compra = cotizacion1Compra.Replace(".", "")
            cotizacion1Compra = cotizacion1Compra.Replace(",", ".")
            cotizacion2Compra = Cotizacion2
            cotizacion2Compra = cotizacion2Compra.Replace(".", "")
            cotizacion2Compra = cotizacion2Compra.Replace(",", ".")
            ' The detail amounts reuse the header arguments, so the single PAGORETENFACTURA row
            ' mirrors the voucher totals, with IMPMONEDACOMPRA and TOTALMR both taken from
            ' totalFactura.
            totalMonedaCompra = totalFactura
            totalMonedaCompra = totalMonedaCompra.Replace(".", "")
            totalMonedaCompra = totalMonedaCompra.Replace(",", ".")
            ' The percentages are fixed: PORCENTAJEIVA gets 30 and PORCENTAJERENTA gets 0,
            ' assigned as numbers and turned into the strings 30 and 0, which the Replace calls
            ' leave unchanged.
            porcentajeIva = 30
            porcentajeIva = porcentajeIva.Replace(".", "")
            porcentajeIva = porcentajeIva.Replace(",", ".")
            importeIva = totalIvaRetenido
            importeIva = importeIva.Replace(".", "")
            importeIva = importeIva.Replace(",", ".")
            porcentajeRenta = 0
            porcentajeRenta = porcentajeRenta.Replace(".", "")
            porcentajeRenta = porcentajeRenta.Replace(",", ".")
            importeRenta = totalRenta
            importeRenta = importeRenta.Replace(".", "")
            importeRenta = importeRenta.Replace(",", ".")
            gravadaMr = TotalGravada
            gravadaMr = gravadaMr.Replace(".", "")
            gravadaMr = gravadaMr.Replace(",", ".")
            exentaMr = TotalExenta
            exentaMr = exentaMr.Replace(".", "")
            exentaMr = exentaMr.Replace(",", ".")
            ivaMr = TotalIva
            ivaMr = ivaMr.Replace(".", "")
            ivaMr = ivaMr.Replace(",", ".")
            totalMr = totalFactura
            totalMr = totalMr.Replace(".", "")
            totalMr = totalMr.Replace(",", ".")

            ' CODMONEDA is the voucher currency concatenated into the text, while CODCOMPRA and
            ' CUOTA are bound from the arguments; this CUOTA is what DatosCompra later matches
            ' against FACTURAPAGAR.NUMEROCUOTA.
            sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
             " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
             " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
             " VALUES(" & CodigoRet & ", NULL, @CodCompra, @ImpMonedaCompra, " & vbCrLf & _
             " " & codMoneda & ", @Cotizacion1Compra, @Cotizacion2Compra, " & vbCrLf & _
           " @PorcentajeIva, @ImporteIva, @PorcentajeRenta, @ImporteRenta, " & vbCrLf & _
             " @GravadaMr, @IvaMr, @ExentaMr, @TotalMr, @Cuota ) "
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@CodCompra", If(CODCOMPRA, ""))
            cmd.Parameters.AddWithValue("@ImpMonedaCompra", totalMr)
            cmd.Parameters.AddWithValue("@Cotizacion1Compra", cotizacion1Compra)
            cmd.Parameters.AddWithValue("@Cotizacion2Compra", cotizacion2Compra)
            cmd.Parameters.AddWithValue("@PorcentajeIva", porcentajeIva)
            cmd.Parameters.AddWithValue("@ImporteIva", importeIva)
            cmd.Parameters.AddWithValue("@PorcentajeRenta", porcentajeRenta)
            cmd.Parameters.AddWithValue("@ImporteRenta", importeRenta)
            cmd.Parameters.AddWithValue("@GravadaMr", gravadaMr)
            cmd.Parameters.AddWithValue("@IvaMr", ivaMr)
            cmd.Parameters.AddWithValue("@ExentaMr", exentaMr)
            cmd.Parameters.AddWithValue("@TotalMr", totalMonedaCompra)
            cmd.Parameters.AddWithValue("@Cuota", If(CUOTA, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit records a detail count of 1 and the flags 1, 0, 0, as Insertar does for a
            ' new voucher.
            auditoria.InsertarMovimiento("Generacion de Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa), NumeroRet, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, Today.ToShortDateString, "", "Importe IVA Retenido: " & totalIvaRetenido & " Importe Renta: " & totalRenta, 1, 1, 0, 0, codUsuario, codEmpresa, cmd)  '1 = Insert ,0 = Update, 0 = Delete

            myTrans.Commit()
            Return CodigoRet
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarRetencion")
            Catch sqlError As SqlException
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
