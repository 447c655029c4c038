' Creates, edits, voids, deletes and reads retention records kept in PAGORETENCION, with one
' PAGORETENFACTURA row per linked purchase and, on edit, PAGORETENNC rows linking purchases to
' credit notes. Each write method takes a connection from ser.Abrir, begins a named ReadCommitted
' transaction, runs every statement through one command bound to it, hands that command to
' auditoria.InsertarMovimiento, then commits; on an exception it shows a message box and rolls
' back, and all of them except Eliminar also show the error first. Modificar commits its own work
' before calling VolverCargarPagoRetenNc, which runs in a second, independent transaction. The
' read methods fill DataTables held in fields, clearing them first, so every call returns the same
' table object. The fields cnn, cmd, da, sql and myTrans are overwritten by each method, so one
' instance should run one call at a time.
Imports System.Data.SqlClient
Imports System.Globalization

Public Class RetencionNuevo


    ''' <summary>
    ''' Statement text built by every method; it is always assigned to the command right after being
    ''' built, so a stale value never carries over.
    ''' </summary>
    Private sql As String
    Dim CodCompra As String
    ''' <summary>
    ''' Source of connections: each method takes the one it uses from Abrir and returns it through
    ''' Cerrar in its Finally block.
    ''' </summary>
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Lookup helper whose Descripcion_Tabla, Maximo and Validar_Tabla calls supply descriptions
    ''' for audit text, currency codes and next key values.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion

    ''' <summary>
    ''' Its InsertarMovimiento call receives the active transaction's command as its last argument
    ''' in every write method.
    ''' </summary>
    Dim auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Only the read methods use this field; the write methods declare a local cmd that hides it.
    ''' </summary>
    Dim cmd As SqlCommand
    Dim ds As DataSet
    ''' <summary>
    ''' Insertar reads the generated code and number through this reader and closes it before the
    ''' detail inserts, because a connection cannot run another command while a reader is still open
    ''' on it.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim dr1 As SqlDataReader
    Dim da As SqlDataAdapter
    ''' <summary>
    ''' Reassigned at the start of every method, so after a nested call it refers to the connection
    ''' most recently opened.
    ''' </summary>
    Dim cnn, cnn1 As SqlConnection
    ''' <summary>
    ''' Replaced by every write method; Modificar commits before calling VolverCargarPagoRetenNc,
    ''' which then overwrites this field with its own transaction.
    ''' </summary>
    Dim myTrans As SqlTransaction '##TRANSACCION

    ''' <summary>
    ''' CodAfectada is the running key for PAGORETENNC inserts: seeded from the table maximum plus
    ''' one and incremented after each row.
    ''' </summary>
    Dim CodRetencion, CodAfectada As Long
    ''' <summary>
    ''' Loop counter of Modificar's detail loop, kept as a field and running from 1 so rows are read
    ''' at J - 1.
    ''' </summary>
    Dim J As Integer

    ''' <summary>
    ''' Of these, Modificar uses IMPFACTURA for each row's retained amount after it is normalised
    ''' and MCSTR for the row's currency number.
    ''' </summary>
    Dim IMPFACTURA, IMPFACTURA1, SMONTO, SIMPORTE, SVALORIVA, SBASE, MCSTR As String
    ''' <summary>
    ''' MC holds the currency code resolved from MCSTR; C1 and C2 hold the row's two exchange rates
    ''' as integers.
    ''' </summary>
    Dim MC, C1, C2 As Integer

    ''' <summary>
    ''' Returned by DatosCompra; cleared on each call and refilled, so callers holding an earlier
    ''' result see it change.
    ''' </summary>
    Dim dtDatosCompra As New DataTable("DATOS")
    ''' <summary>
    ''' Returned by DsRecorrerCodigo; Rows.Clear keeps the columns created by the first Fill, and
    ''' later Fills match them by name.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' Returned by DsRecorrerDescripcion with the single header row of the requested retention.
    ''' </summary>
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    ''' <summary>
    ''' Returned by dsRecorrerDetalle; it shares its table name with dtDatosCompra, and Insertar's
    ''' parameter of the same name hides it.
    ''' </summary>
    Dim dtDetalle As New DataTable("DATOS")

    ''' <summary>
    ''' Saves a new retention header and its per-purchase detail rows in one transaction and returns
    ''' the generated CODRETEN, or 0 when anything fails. Header amounts and rates go through
    ''' ValorNumerico unchanged, so they must already use a dot as the decimal separator, while
    ''' detail columns arrive in comma-decimal form and are converted row by row.
    ''' </summary>
    Function Insertar(ByVal codComprobante As Long, ByVal numRetencion As String, ByVal fechaMovimiento As String, ByVal CodProveedor As Long,
    ByVal codMoneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal totalFactura As String, ByVal TotalGravada As String,
    ByVal TotalIva As String, ByVal TotalExenta As String, ByVal totalRenta As String, ByVal totalIvaRetenido As String, ByVal concepto As String,
    ByVal responsable As String, ByVal RUC As String, ByVal dtDetalle As DataTable, ByVal IpMaquina As String, ByVal SucursalTimbrado As String,
    ByVal CajaTimbrado As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codUsuario As Long, ByVal VARTOTAL As Boolean,
    ByVal nroTimbrado As String, Optional ByVal estadoReten As Integer = 0) As Long

        cnn = New SqlConnection
        cnn = ser.Abrir()
        ' Keeps only the seven characters after the first six, which become the starting sequence
        ' number: "0010020000015" gives "0000015", and Val later turns it into 15. Input shorter
        ' than 13 characters throws here, before the Try block and before the transaction begins.
        numRetencion = numRetencion.Substring(6, 7)

        Dim cmd As SqlCommand = cnn.CreateCommand()
        ' The transaction's name is passed again to Rollback in the Catch block, so the two
        ' strings must match.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Dim CodRetencion As Long
        Dim I As Integer
        Dim Numero2 As String
        Dim eliminar As Integer

        ' The flag becomes 1 or 0 and is written into the TOTALCOMPRA column of every detail row
        ' inserted below.
        If VARTOTAL = True Then
            eliminar = 1
        Else
            eliminar = 0
        End If

        Try
            sql = ""

            sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf _
                        & "@CONDICION INTEGER, " & vbCrLf _
                        & "@NUMEROCOMPROBANTE VARCHAR(25), " & vbCrLf _
                        & "@NUMEROCOMPROBANTE1 AS VARCHAR(25), " & vbCrLf _
                        & "@NUMORDEN NUMERIC(18), " & vbCrLf _
                        & "@EXISTE NUMERIC(18) " & vbCrLf _
                        & "SET @CODIGO = (SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION) " & vbCrLf _
                        & "SET @CONDICION = 10 /* SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO + 1,1) AS ULTIMO FROM DETPC D " & vbCrLf _
                        & "WHERE D.CODEMPRESA = " & codEmpresa & " " & vbCrLf _
                        & "AND D.CODSUCURSAL = " & codSucursal & " " & vbCrLf _
                        & "AND D.IP = @IP " & vbCrLf _
                        & "AND D.CODCOMPROBANTE = " & codComprobante & ") */ " & vbCrLf _
                        & "SET @NUMORDEN = " & Val(numRetencion) & " " & vbCrLf _
                        & "WHILE @CONDICION = 10 " & vbCrLf _
                        & vbTab & "BEGIN " & vbCrLf _
                        & "       SET @NUMEROCOMPROBANTE1 = @SUCURSALTIMBRADO + @CAJATIMBRADO + RTRIM(REPLICATE('0',7-LEN(@NUMORDEN))) + CAST(@NUMORDEN AS VARCHAR(7)) " & vbCrLf _
                        & vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODRETEN),0) FROM PAGORETENCION " & vbCrLf _
                        & "       WHERE NUMRETEN = @NUMEROCOMPROBANTE1 AND CODEMPRESA = " & codEmpresa & "  " & vbCrLf _
                        & "       AND CODCOMPROBANTE =  " & codComprobante & " AND FECHA = @FECHA" & vbCrLf _
                        & vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf _
                        & vbTab & vbTab & vbTab & "BEGIN " & vbCrLf _
                        & vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMEROCOMPROBANTE1 " & vbCrLf _
                        & vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & vbCrLf _
                        & vbTab & vbTab & vbTab & "END " & vbCrLf _
                        & vbTab & vbTab & "ELSE " & vbCrLf _
                        & vbTab & vbTab & vbTab & "BEGIN " & vbCrLf _
                        & vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf _
                        & vbTab & vbTab & vbTab & "END " & vbCrLf _
                        & vbTab & vbTab & "END " & vbCrLf _
                        & "INSERT INTO PAGORETENCION (CODRETEN, CODUSUARIO, CODEMPRESA, CODSUCURSAL, NUMRETEN, FECHA, " & vbCrLf _
                        & " CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA, " & vbCrLf _
                        & " CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE,NROTIMBRADO) " & vbCrLf _
                        & " VALUES (@CODIGO, " & codUsuario & ", " & codEmpresa & ", " & codSucursal & ", @NUMEROCOMPROBANTE1, @FECHA, " & vbCrLf _
                        & " @CONCEPTO, @TOTALRENTA, 0, @TOTALEXENTA, @TOTALIVA, @TOTALFACTURA, @TOTALGRAVADA, @TOTALIVARETENIDO,  @RESPONSABLE, @RUC, GETDATE(), " & CodProveedor & " ," & codMoneda & ", @COTIZACION1, @COTIZACION2, " & vbCrLf _
                        & " @FECHA,  @NUMORDEN, " & estadoReten & " , @TOTALRENTA, @TOTALIVARETENIDO, " & codComprobante & ",@NROTIMBRADO )" & vbCrLf _
                        & "UPDATE DETPC SET ULTIMO =  @NUMORDEN " & vbCrLf _
                        & "WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & "  " & vbCrLf _
                        & "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf _
                        & "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE1 AS NUMERO "

            cmd.CommandText = sql
            ' Text parameters turn Nothing into an empty string; numeric ones pass through
            ' ValorNumerico, which throws on empty or comma-formatted text and so lands in the
            ' Catch block.
            cmd.Parameters.AddWithValue("@IP", If(IpMaquina, ""))
            cmd.Parameters.AddWithValue("@SUCURSALTIMBRADO", If(SucursalTimbrado, ""))
            cmd.Parameters.AddWithValue("@CAJATIMBRADO", If(CajaTimbrado, ""))
            cmd.Parameters.AddWithValue("@FECHA", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(concepto, ""))
            cmd.Parameters.AddWithValue("@TOTALRENTA", ValorNumerico(totalRenta))
            cmd.Parameters.AddWithValue("@TOTALEXENTA", ValorNumerico(TotalExenta))
            cmd.Parameters.AddWithValue("@TOTALIVA", ValorNumerico(TotalIva))
            cmd.Parameters.AddWithValue("@TOTALFACTURA", ValorNumerico(totalFactura))
            cmd.Parameters.AddWithValue("@TOTALGRAVADA", ValorNumerico(TotalGravada))
            cmd.Parameters.AddWithValue("@TOTALIVARETENIDO", ValorNumerico(totalIvaRetenido))
            cmd.Parameters.AddWithValue("@RESPONSABLE", If(responsable, ""))
            cmd.Parameters.AddWithValue("@RUC", If(RUC, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", ValorNumerico(Cotizacion1))
            cmd.Parameters.AddWithValue("@COTIZACION2", ValorNumerico(Cotizacion2))
            cmd.Parameters.AddWithValue("@NROTIMBRADO", If(nroTimbrado, ""))

            ' The batch's only result set is the final SELECT, giving the generated CODRETEN and
            ' the full retention number; both stay at their defaults if no row comes back.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                CodRetencion = dr!CODIGO
                Numero2 = dr!NUMERO
                dr.Close()
            End If
            '------------------AQUI SE INGRESA LOS DETALLES--------------

            For i = 0 To dtDetalle.Rows.Count - 1

                sql = ""
                '----FORMATEAR LAS COTIZACIONES----------
                Dim t As String
                Dim k As String
                Dim TimpRetenido As String
                Dim g As String
                Dim TIMPRENTA As String
                Dim R As String
                Dim E As String
                Dim Ti As String

                ' Every amount in the row goes through the same two steps: drop the thousands
                ' dots, then make the comma a decimal point, so "1.234.567,50" becomes
                ' "1234567.50". A value already written with a dot decimal, such as "12.5", would
                ' turn into "125".
                Ti = dtDetalle.Rows(i)("TOTALCOMPRA")
                Ti = Ti.Replace(".", "") 'eliminar los puntos
                Ti = Ti.Replace(",", ".")

                t = dtDetalle.Rows(i)("COT1COMPRA")
                t = t.Replace(".", "") 'eliminar los puntos
                t = t.Replace(",", ".")
                k = dtDetalle.Rows(i)("COT2COMPRA")
                k = k.Replace(".", "") 'eliminar los puntos
                k = k.Replace(",", ".")
                Dim PORCENTAJE As String
                PORCENTAJE = dtDetalle.Rows(i)("PORCENTAJE")
                PORCENTAJE = PORCENTAJE.Replace(".", "") 'eliminar los puntos
                PORCENTAJE = PORCENTAJE.Replace(",", ".")
                TimpRetenido = dtDetalle.Rows(i)("IMPORTERETENIDO")
                TimpRetenido = TimpRetenido.Replace(".", "") 'eliminar los puntos
                TimpRetenido = TimpRetenido.Replace(",", ".")
                g = dtDetalle.Rows(i)("PORCENTAJERENTA")
                g = g.Replace(".", "") 'eliminar los puntos
                g = g.Replace(",", ".")
                TIMPRENTA = dtDetalle.Rows(i)("IMPORTERENTA")
                TIMPRENTA = TIMPRENTA.Replace(".", "") 'eliminar los puntos
                TIMPRENTA = TIMPRENTA.Replace(",", ".")


                R = dtDetalle.Rows(i)("IMPORTEGRAVADA")
                R = R.Replace(".", "") 'eliminar los puntos
                R = R.Replace(",", ".")

                E = dtDetalle.Rows(i)("IMPORTEEXENTA")
                E = E.Replace(".", "") 'eliminar los puntos
                E = E.Replace(",", ".")

                Dim TOTALIVADET As String
                TOTALIVADET = dtDetalle.Rows(i)("TOTALIVA")
                TOTALIVADET = TOTALIVADET.Replace(".", "") 'eliminar los puntos
                TOTALIVADET = TOTALIVADET.Replace(",", ".")

                ' Purchase total in the purchase's own currency, stored as IMPMONEDACOMPRA;
                ' DatosCompra subtracts the sum of this column to work out the outstanding
                ' balance.
                Dim recuputot As String 'RECUPERA TOTAL MONEDA EN GUARANI O DOLAR
                recuputot = dtDetalle.Rows(i)("TOTALMONEDACOMPRA")
                recuputot = recuputot.Replace(".", "") 'eliminar los puntos
                recuputot = recuputot.Replace(",", ".")
                ' Column mapping to keep in mind when editing: CODTIPORETEN is NULL, IMPORTEIVA
                ' takes the row's IMPORTERETENIDO, TOTALMR takes the row's TOTALCOMPRA, and the
                ' TOTALCOMPRA column takes the 1/0 flag derived from VARTOTAL.
                sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf _
                    & " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf _
                    & " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA,TOTALCOMPRA)  " & vbCrLf _
                    & " VALUES(" & CodRetencion & ", NULL, @CODCOMPRA, @TOTALMONEDACOMPRA, " & vbCrLf _
                    & " @CODMONEDACOMPRA, @COT1, @COT2, " & vbCrLf _
                    & " @PORCENTAJE, @IMPORTERETENIDO, @PORCENTAJERENTA, @IMPORTERENTA, " & vbCrLf _
                    & " @IMPORTEGRAVADA,@TOTALIVADET, @IMPORTEEXENTA, @TOTALCOMPRA, @CUOTA , " & eliminar & " ) "

                cmd.CommandText = sql
                ' Clearing removes the header parameters and the previous row's values; without
                ' it, a second row would add @CODCOMPRA again and the command would fail on the
                ' duplicate name.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(i)("CODCOMPRA"))
                cmd.Parameters.AddWithValue("@TOTALMONEDACOMPRA", ValorNumerico(recuputot))
                cmd.Parameters.AddWithValue("@CODMONEDACOMPRA", dtDetalle.Rows(i)("CODMONEDACOMPRA"))
                cmd.Parameters.AddWithValue("@COT1", ValorNumerico(t))
                cmd.Parameters.AddWithValue("@COT2", ValorNumerico(k))
                cmd.Parameters.AddWithValue("@PORCENTAJE", ValorNumerico(PORCENTAJE))
                cmd.Parameters.AddWithValue("@IMPORTERETENIDO", ValorNumerico(TimpRetenido))
                cmd.Parameters.AddWithValue("@PORCENTAJERENTA", ValorNumerico(g))
                cmd.Parameters.AddWithValue("@IMPORTERENTA", ValorNumerico(TIMPRENTA))
                cmd.Parameters.AddWithValue("@IMPORTEGRAVADA", ValorNumerico(R))
                cmd.Parameters.AddWithValue("@TOTALIVADET", ValorNumerico(TOTALIVADET))
                cmd.Parameters.AddWithValue("@IMPORTEEXENTA", ValorNumerico(E))
                cmd.Parameters.AddWithValue("@TOTALCOMPRA", ValorNumerico(Ti))
                ' CUOTA is sent as stored in the row; DatosCompra matches it against
                ' FACTURAPAGAR.NUMEROCUOTA when computing an instalment's remaining balance.
                cmd.Parameters.AddWithValue("@CUOTA", dtDetalle.Rows(i)("CUOTA"))

                cmd.ExecuteNonQuery()

            Next i
            ' The command is emptied before it is handed to the audit call, so no detail parameter
            ' from the last row goes along with it.
            cmd.Parameters.Clear()
            ' The audit entry uses the generated retention number from the batch, looks up branch,
            ' supplier and currency names, and passes the detail row count; the three numeric
            ' flags after it are 1, 0, 0 here, 0, 1, 0 in Modificar and 0, 0, 1 in Eliminar.
            auditoria.InsertarMovimiento("Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa),
            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa),
            Numero2, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa),
            Cotizacion1, Cotizacion2, fechaMovimiento, Today.ToShortDateString, "",
            "Importe IVA Retenido: " & totalIvaRetenido & " Importe Renta: " & totalRenta, CStr(dtDetalle.Rows.Count), 1, 0, 0, codUsuario, codEmpresa, cmd)


            ' The commit happens only after the header, every detail row and the audit call have
            ' succeeded, so a failing row undoes the header too.
            myTrans.Commit()
            Return CodRetencion

        Catch ex As Exception
            ' Whether or not the rollback below succeeds, the caller receives 0.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarRetencion")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return 0
                End If
            End Try
            Return 0
        Finally
            ' Runs on every path, including the early returns inside Catch.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the printed number of one retention and returns 1 when a row was updated and 0 when
    ''' none matched or an error occurred; the commit runs even when zero rows changed.
    ''' </summary>
    Function ModificarNro(ByVal codRetencion As Long, ByVal numRetencion As String) As Long

        cnn = New SqlConnection
        cnn = ser.Abrir()

        Dim existe As Integer = 0
        Dim cmd As SqlCommand
        cmd = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarNro")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = " UPDATE PAGORETENCION SET NUMRETEN = @NUMRETEN WHERE CODRETEN = " & codRetencion
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@NUMRETEN", If(numRetencion, ""))
            ' ExecuteNonQuery returns the affected row count, so an unknown codRetencion gives 0
            ' without an exception.
            existe = cmd.ExecuteNonQuery

            myTrans.Commit()

            If existe > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarNro")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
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
    ''' Physically deletes a retention and its dependent rows, then writes an audit entry, all in
    ''' one transaction. Most parameters only feed the audit text; dtDetalle contributes only its
    ''' row count. Errors are not shown to the user: the method just returns False.
    ''' </summary>
    Function Eliminar(ByVal CodRetencion As Long, ByVal codComprobante As Long, ByVal numRetencion As String, ByVal fechaMovimiento As String, ByVal CodProveedor As Long, ByVal codMoneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal totalFactura As String, ByVal TotalGravada As String, ByVal totalRenta As String, ByVal totalIvaRetenido As String, ByVal concepto As String, ByVal responsable As String, ByVal RUC As String, ByVal dtDetalle As DataTable, ByVal IpMaquina As String, ByVal IpMaquina2 As String, ByVal numSucursal As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codUsuario As Long) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir()

        Dim cmd As SqlCommand
        cmd = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipoReten")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Dependent rows in PAGORETENFACTURA and PAGOTIPORETEN are removed before the
            ' PAGORETENCION header they point to.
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

            ' The audit call carries the caller's numRetencion because the header row is already
            ' gone at this point.
            auditoria.InsertarMovimiento("Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa),
                " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa),
                numRetencion, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa),
                Cotizacion1, Cotizacion2, fechaMovimiento, Today.ToShortDateString, "",
                "Importe IVA Retenido: " & totalIvaRetenido & " Importe Renta: " & totalRenta, CStr(dtDetalle.Rows.Count), 0, 0, 1, codUsuario, codEmpresa, cmd)


            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarTipoReten")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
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
    ''' Rewrites an existing retention's header, its PAGOTIPORETEN row and its PAGORETENFACTURA
    ''' rows, clears its PAGORETENNC links, commits, and then reloads the credit-note links in a
    ''' separate transaction. The exchange rates arrive as integers, so any fraction is already lost
    ''' before the update.
    ''' </summary>
    Public Function Modificar(ByVal Codretencion As Long, ByVal NumReten As String, ByVal FECHA As Date, ByVal CONCEPTO As String, ByVal VALORIVA As String, ByVal MONTO As String, ByVal BASE As String, ByVal PROVEEDOR As Long, ByVal IMPORTE As String, ByVal PORCENTAJE As Integer, ByVal TIPORETEN As Long, ByVal DTCOMPRAS As DataTable, ByVal dtPagoRetenNc As DataTable, ByVal COHEFICIENTE As String, ByVal Responsable As String, ByVal RUCCI As String, _
     ByVal ValorRenta As String, _
     ByVal ValorRenta2 As String, ByVal Moneda As Long, ByVal Cotizacion1 As Integer, ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, ByVal SucCodigo As Long) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarRetencion")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        '========SEGUNDA PARTE========INGRESA A LA TABLA PAGORETENCION===============

        ValorRenta2 = ValorRenta2.Replace(".", "") 'eliminar los puntos
        ' The amount strings are normalised from "1.234,50" style to "1234.50" before the Try
        ' block, so a Nothing argument throws here without being caught.
        ValorRenta2 = ValorRenta2.Replace(",", ".")
        ValorRenta = ValorRenta.Replace(".", "") 'eliminar los puntos
        ValorRenta = ValorRenta.Replace(",", ".")
        MONTO = MONTO.Replace(".", "") 'eliminar los puntos
        MONTO = MONTO.Replace(",", ".")
        IMPORTE = IMPORTE.Replace(".", "") 'eliminar los puntos
        IMPORTE = IMPORTE.Replace(",", ".")
        VALORIVA = VALORIVA.Replace(".", "") 'eliminar los puntos
        VALORIVA = VALORIVA.Replace(",", ".")
        BASE = BASE.Replace(".", "") 'eliminar los puntos
        BASE = BASE.Replace(",", ".")


        Try
            sql = ""
            ' FECHA is joined into the SQL text through VB's Date-to-String conversion, so the
            ' literal's format follows the current culture and the server must be able to read it.
            sql = "UPDATE PAGORETENCION SET NUMRETEN = @NUMRETEN, FECHA = '" & FECHA & "', CONCEPTO = @CONCEPTO"
            sql = sql & ",VALORIVA = @VALORIVA, IMPORTE = @IMPORTE,  RESPONSABLE = @RESPONSABLE"
            sql = sql & ",RUCCI = @RUCCI, MONTO = @MONTO, BASE = @BASE, FECGRA = GETDATE (), "
            sql = sql & " CODPROVEEDOR = " & PROVEEDOR _
                & ",VALORRENTA = @VALORRENTA" _
                & ",VALORRENTA2 = @VALORRENTA2" _
                & ", COTIZACION1 = " & Cotizacion1 & "" _
                & ",COTIZACION2= " & Cotizacion2 & ""
            sql = sql & "   WHERE CODRETEN  = " & Codretencion & " and CodEmpresa = " & CodEmpresa & " "
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@NUMRETEN", If(NumReten, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(CONCEPTO, ""))
            cmd.Parameters.AddWithValue("@VALORIVA", ValorNumerico(VALORIVA))
            cmd.Parameters.AddWithValue("@IMPORTE", ValorNumerico(IMPORTE))
            cmd.Parameters.AddWithValue("@RESPONSABLE", If(Responsable, ""))
            cmd.Parameters.AddWithValue("@RUCCI", If(RUCCI, ""))
            cmd.Parameters.AddWithValue("@MONTO", ValorNumerico(MONTO))
            cmd.Parameters.AddWithValue("@BASE", ValorNumerico(BASE))
            ' Unlike the other amounts, the two rent values go through as strings, and the server
            ' converts them to the column type.
            cmd.Parameters.AddWithValue("@VALORRENTA", ValorRenta)
            cmd.Parameters.AddWithValue("@VALORRENTA2", ValorRenta2)
            cmd.ExecuteNonQuery()

            sql = ""
            ' @IMPORTE is not added again: the parameter collection was not cleared after the
            ' header update, so the header's IMPORTE value is reused for PAGOTIPORETEN.
            sql = "UPDATE PAGOTIPORETEN SET IMPORTE = @IMPORTE, PORCENTAJE = " & PORCENTAJE
            sql = sql & "  WHERE CodReten = " & Codretencion & " and CodEmpresa = " & CodEmpresa & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' All current detail rows are deleted and rebuilt from DTCOMPRAS, so a purchase
            ' missing from the grid loses its link to this retention.
            sql = "DELETE FROM PAGORETENFACTURA WHERE codReten = " & Codretencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '-----------FIN DE LA SEGUNDA PARTE-----------------------------------

            '============COMIENZO DE LA TERCERA PARTE DE CODIGO, ESTE CODIGO ES PARA GRABAR EN LA TABLA PAGORETENFACTURA, ESTA TABLA ES PARA GUARDAR LOS NUMEROS DE FACTURA POR CADA RETENCION ============

            Dim lon As Integer
            ' With zero rows the loop below does not run and the retention is left with no detail
            ' rows.
            lon = DTCOMPRAS.Rows.Count 'RECUPERA EL TOTAL DE REGISTROS EN LA GRILLA

            '--------------------INICIA LA CARGA DEL RESTO DE LOS DATOS----------------------------

            For J = 1 To lon
                CodCompra = DTCOMPRAS.Rows(J - 1).Item("CODCOMPRA")

                IMPFACTURA = DTCOMPRAS.Rows(J - 1).Item("RetenCompra")
                IMPFACTURA = IMPFACTURA.Replace(".", "") 'eliminar los puntos
                IMPFACTURA = IMPFACTURA.Replace(",", ".")

                MCSTR = DTCOMPRAS.Rows(J - 1).Item("MonedaCompra")
                ' The row holds a currency number, not a code; the lookup turns it into CODMONEDA,
                ' and the result is implicitly converted to Integer.
                MC = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MCSTR, CodEmpresa)
                C1 = DTCOMPRAS.Rows(J - 1).Item("Cot1Compra")
                C2 = DTCOMPRAS.Rows(J - 1).Item("Cot2Compra")

                sql = ""
                ' Only seven columns are written, fewer than Insertar fills; the others get
                ' whatever the table defines for omitted columns.
                sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2) VALUES ( " & Codretencion & ", " & TIPORETEN & ",  @CODCOMPRA, @IMPFACTURA," & MC & "," & C1 & "," & C2 & " )"
                cmd.CommandText = sql
                ' Cleared on each pass so @CODCOMPRA and @IMPFACTURA are not added twice.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODCOMPRA", If(CodCompra, ""))
                cmd.Parameters.AddWithValue("@IMPFACTURA", ValorNumerico(IMPFACTURA))
                cmd.ExecuteNonQuery()

            Next

            sql = ""
            ' The old credit-note links are removed inside this transaction, but the new ones are
            ' written only after the commit below, by VolverCargarPagoRetenNc.
            sql = "DELETE FROM PAGORETENNC WHERE codReten = " & Codretencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '--------------------FIN DEL GRABADO DEL RESTO DE LOS DATOS---------------------------
            cmd.Parameters.Clear()
            ' Here the audit entry gets the normalised IMPORTE and the grid row count, and it
            ' passes FECHA for both date arguments.
            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa),
            " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", PROVEEDOR, CodEmpresa),
            NumReten, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa),
            Cotizacion1, Cotizacion2, FECHA, FECHA, "", IMPORTE, DTCOMPRAS.Rows.Count, 0, 1, 0, CodUSU, CodEmpresa, cmd)

            ' Everything above is committed before the credit notes are reloaded, so a failure in
            ' that later step cannot undo this edit.
            myTrans.Commit()

            ' Opens its own connection and transaction and replaces the cnn and myTrans fields;
            ' its Boolean result is not checked, so this method returns True even when the reload
            ' fails.
            VolverCargarPagoRetenNc(dtPagoRetenNc, Codretencion)

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarTipoReten")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()

        End Try
    End Function

    ''' <summary>
    ''' Inserts one PAGORETENNC row per purchase/credit-note pair for a retention in its own
    ''' transaction, returning False if any insert fails. It expects the columns "Codcompra" and
    ''' "CodNota"; an empty table commits without inserting anything.
    ''' </summary>
    Function VolverCargarPagoRetenNc(ByVal dtPagoRetenNc As DataTable, ByVal Codretencion As Long) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir()
        '========COMIENZO DE LA CUARTA PARTE DE CODIGO, ESTE CODIGO ES PARA GRABAR EN LA TABLA PAGORETENNC, ESTA TABLA ES PARA GUARDAR LOS NUMEROS DE FACTURA POR CADA RETENCION ============
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VolverCargarPagoRetenNc")
        cmd.Connection = cnn
        cmd.Transaction = myTrans


        ' The first key is computed once, before the loop: with a current maximum of 40, two rows
        ' receive 41 and 42.
        CodAfectada = sentFuncion.Maximo("CODAFECTADA", "PAGORETENNC") + 1

        Try
            Dim i As Integer
            For i = 0 To dtPagoRetenNc.Rows.Count - 1
                sql = ""
                sql = "INSERT INTO PAGORETENNC (CODAFECTADA,CODCOMPRA,CODNCREDITO,CODRETEN) VALUES ( " & CodAfectada & ", @CODCOMPRA, @CODNOTA, " & Codretencion & " )"
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODCOMPRA", dtPagoRetenNc.Rows(i).Item("Codcompra"))
                cmd.Parameters.AddWithValue("@CODNOTA", dtPagoRetenNc.Rows(i).Item("CodNota"))
                cmd.ExecuteNonQuery()
                ' The increment runs after each insert, so keys stay consecutive inside one call.
                CodAfectada = CodAfectada + 1
            Next

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("VolverCargarPagoRetenNc")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        '========FIN DE LA CUARTA PARTE DE CODIGO, ESTE CODIGO ES PARA GRABAR EN LA TABLA PAGORETENNC, ESTA TABLA ES PARA GUARDAR LOS NUMEROS DE FACTURA POR CADA RETENCION ============
    End Function

    ''' <summary>
    ''' Moves DETPC.ULTIMO forward for one machine IP, company, branch and voucher type, and never
    ''' backward: ultimo 120 with ultingresado 118 stores 120, while 118 with 120 changes nothing.
    ''' Both cases still commit and return True.
    ''' </summary>
    Function Modificar_detpc(ByVal ipMaquina As String, ByVal ultimo As Long, ByVal ultingresado As Long, ByVal CodEmpresa As Long, ByVal codsucursal As Long, ByVal codcomprobante As Long) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            If ultimo > ultingresado Then 'solo modificar el ultimo valor de factura
                sql = ""
                sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE CODCOMPROBANTE = " & codcomprobante & " and CodEmpresa = " & CodEmpresa & " AND CODSUCURSAL =" & codsucursal & " AND IP =@IP "
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@IP", If(ipMaquina, ""))
                cmd.ExecuteNonQuery()
            End If

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarPc")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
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
    ''' Returns the CODRETEN values of one company in ascending order. Errors are swallowed, so a
    ''' failure returns the table left empty by Rows.Clear.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataTable

        cnn = New SqlConnection
        cmd = New SqlCommand
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        dtCodigo.Rows.Clear()
        sql = ""

        ' The ascending order means a caller can step through records by their position in the
        ' table.
        sql = "SELECT CODRETEN FROM PAGORETENCION WHERE CODEMPRESA = " & codigo_empresa & " ORDER BY CODRETEN "

        Try

            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)

            da.Fill(dtCodigo)

        Catch ex As Exception
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Loads the header of one retention with supplier, currency, voucher type and branch details,
    ''' and dates formatted as dd/mm/yyyy (style 103).
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        cnn = New SqlConnection
        cmd = New SqlCommand
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        dtDescripcion.Rows.Clear()

        sql = ""

        ' Every join is INNER, so a retention whose supplier, currency, voucher type or branch has
        ' no matching row comes back as an empty table; ISNULL turns missing amounts into 0 and
        ' missing text into an empty string.
        sql = " SELECT PR.CODRETEN AS CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN, CONVERT(VARCHAR(10), PR.FECHA ,103) AS FECHA, " _
            & " PR.CODPROVEEDOR AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.RUC) AS RUC, RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR, " _
            & " RTRIM(P.DIRECCION) AS DIRECCION, PR.CODMONEDA AS CODMONEDA,RTRIM(M.NUMMONEDA) AS NUMMONEDA, PR.COTIZACION1 AS COTIZACION1, PR.COTIZACION2 AS COTIZACION2, RTRIM(PR.CONCEPTO) AS CONCEPTO, PR.VALORRENTA AS VALORRENTA," _
            & " PR.VALORRENTA2 AS VALORRENTA2, ISNULL(PR.MONTO,0) AS TOTALFACTURA, ISNULL(PR.BASE,0) AS TOTALGRAVADA, " _
            & " ISNULL(PR.VALORIVA,0) AS TOTALIVA, " _
            & " ISNULL(PR.IMPORTE,0) AS RETENCION, RTRIM(PR.RESPONSABLE) AS RESPONSABLE, RTRIM(PR.RUCCI) AS RUCRESPONSABLE, " _
            & " ISNULL(PR.MONTORENTA,0) AS MONTORENTA, ISNULL(PR.MONTOIVA,0) AS MONTOIVA, ISNULL(PR.EXENTA,0) AS TOTALEXENTA," _
            & " ISNULL(PR.CODCOMPROBANTE,0) AS CODCOMPROBANTE, " _
            & " ISNULL(RTRIM(TC.NUMTIPOCOMPRO),'') AS NUMCOMPROBANTE, ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS DESCOMPROBANTE, " _
            & "  PR.CODSUCURSAL AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " _
            & "  ISNULL(PR.ESTADO,0) AS ESTADO, ISNULL(PR.NROTIMBRADO,'') AS NROTIMBRADO " _
            & " FROM PAGORETENCION PR  INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = PR.CODPROVEEDOR" _
            & " INNER JOIN MONEDA M ON M.CODMONEDA = PR.CODMONEDA " _
            & " INNER JOIN TIPOCOMPROBANTE TC ON PR.CODCOMPROBANTE = TC.CODCOMPROBANTE " _
            & " INNER JOIN SUCURSAL S ON S.CODSUCURSAL = PR.CODSUCURSAL " _
            & " WHERE PR.CODRETEN = " & codigo & " "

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
    ''' Loads one retention's detail rows together with the purchase figures they refer to; this is
    ''' the read-side counterpart of the rows written by Insertar and Modificar.
    ''' </summary>
    Public Function dsRecorrerDetalle(ByVal codigo_de_busqueda As Long) As DataTable
        dtDetalle.Rows.Clear()

        cnn = New SqlConnection
        cmd = New SqlCommand
        ' A local object hides the field of the same name, and this method releases the connection
        ' only through its Cerrar.
        Dim ser As New BD.ABD
        cnn = ser.Abrir

        sql = ""
        ' The percentages and amounts of a detail row default to 0 through ISNULL;
        ' TOTALMONEDACOMPRA has no default and may be NULL.
        sql = " SELECT C.CODCOMPRA, C.CODMONEDA, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " _
            & " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, " _
            & " C.COTIZACION1, C.COTIZACION2, C.NUMCOMPRA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " _
            & " RF.IMPMONEDACOMPRA AS TOTALMONEDACOMPRA, isnull(RF.PORCENTAJEIVA,0) AS PORCENTAJEIVA, isnull(RF.PORCENTAJERENTA,0) AS PORCENTAJERENTA, " _
            & " isnull(RF.IMPORTEIVA,0) AS IMPORTEIVA, isnull(RF.IMPORTERENTA,0) AS IMPORTERENTA, " _
            & "  isnull(RF.GRAVADAMR,0) AS GRAVADAMR, isnull(RF.EXENTAMR,0) AS EXENTAMR, isnull(RF.IVAMR,0) AS IVAMR, ISNULL(RF.TOTALMR,0) AS TOTALMR, " _
            & " ISNULL(RF.CUOTA,0) AS CUOTA, C.MODALIDADPAGO AS MODALIDADPAGO " _
            & " FROM PAGORETENFACTURA RF " _
            & " INNER JOIN COMPRAS C ON C.CODCOMPRA = RF.CODCOMPRA " _
            & " INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " _
            & " WHERE RF.CODRETEN =  " & codigo_de_busqueda & " "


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

        Return dtDetalle
    End Function

    ''' <summary>
    ''' Voids a retention. With tipo 0 it flags the existing row with ESTADO = 1; with any other
    ''' value it inserts a new, already-voided PAGORETENCION row with zero amounts for the number
    ''' given in nroCheque. Both paths write an audit entry and commit together.
    ''' </summary>
    Function Anular(ByVal codigo As Long, ByVal nroCheque As String, ByVal cuenta As String, ByVal beneficiario As String, ByVal importe As String, ByVal vencimiento As String, ByVal moneda As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codUsuario As Long, ByVal succodigo As Long, ByVal codEmpresa As Long, ByVal tipo As Integer, ByVal IPMAQUINA As String) As Boolean
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AnularRetencion")
        Dim cmd As SqlCommand = cnn.CreateCommand()
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            If tipo = 0 Then
                sql = ""
                sql = "UPDATE PAGORETENCION SET ESTADO = 1 " _
                    & " WHERE CODRETEN = " & codigo & " AND CODEMPRESA = " & codEmpresa & " "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                auditoria.InsertarMovimiento("Anular Retencion", "", "", nroCheque, moneda, cotizacion1, cotizacion2, "Fecha = " & vencimiento, Today.ToShortDateString, "", importe, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)
            Else
                Dim codigouni, nroUni As Long
                Dim codSucursal1, GUARDARULTIMO As String
                ' The new key is one above the current maximum CODRETEN, read through the helper
                ' rather than inside this transaction's batch.
                nroUni = sentFuncion.Maximo("CODRETEN", "PAGORETENCION") + 1
                ' The voucher type is looked up by its "RET" number and stored as CODCOMPROBANTE
                ' of the voided row.
                codigouni = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)
                sql = ""
                ' The placeholder row stores currency 1, no supplier and no concept, empty
                ' responsible and RUC fields, and ESTADO 1, so it is already voided as soon as it
                ' exists.
                sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE,RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2, CODCOMPROBANTE,ESTADO) " _
                    & " VALUES ( " & nroUni & ", " & codUsuario & ", " & codEmpresa & ", " & succodigo & ",@NUMRETEN , @FECHA, NULL,0,0,0,0,0,0,'','', GETDATE(),1,NULL,@COTIZACION1 ,@COTIZACION2, " & codigouni & ",1)"

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@NUMRETEN", If(nroCheque, ""))
                cmd.Parameters.AddWithValue("@FECHA", If(vencimiento, ""))
                cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
                cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2 & " ")
                cmd.ExecuteNonQuery()

                codSucursal1 = sentFuncion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)
                GUARDARULTIMO = ""
                If GUARDARULTIMO = nroCheque Then
                    sql = ""
                    sql = "UPDATE DETPC SET ULTIMO = " & GUARDARULTIMO & " WHERE CODCOMPROBANTE = " & codSucursal1 & " and CodEmpresa = " & codEmpresa & " AND CODSUCURSAL =" & succodigo & " AND IP =@IP "
                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@IP", If(IPMAQUINA, ""))
                    cmd.ExecuteNonQuery()
                End If

                ' Cleared before the audit call so that none of this branch's parameters go along
                ' with the command.
                cmd.Parameters.Clear()
                auditoria.InsertarMovimiento("Anular Retencion No Ingresadas", succodigo, codigouni, nroCheque, moneda, cotizacion1, cotizacion2, "Fecha = " & vencimiento, Today.ToShortDateString, "", importe, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)
            End If

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("AnularRetencion")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new DataSet with amount, rates, currency, date (dd/mm/yyyy or empty), void flag
    ''' and supplier of one retention in one company. With no Try block, a query error reaches the
    ''' caller and the connection is not released.
    ''' </summary>
    Public Function DsRecorrerAnular(ByVal codigo_de_busqueda As String, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        ' The comma-separated FROM list, filtered in WHERE, works like inner joins, so a retention
        ' without a matching supplier or currency returns no row.
        sql = "SELECT  (P.IMPORTE) AS IMPORTE, (P.COTIZACION1) AS COTIZACION1, (P.COTIZACION2) AS COTIZACION2, " _
            & " RTRIM(M.CODMONEDA) AS CODMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " _
            & " ISNULL(CONVERT(VARCHAR(10),P.FECHA,103),'') AS FECHA, " _
            & " ISNULL(P.ESTADO,0) AS ANULADO, " _
            & " P.CODPROVEEDOR, RTRIM(PR.NUMPROVEEDOR) AS NUMPROVEEDOR,  " _
            & " ISNULL(RTRIM(PR.APELLIDO),'') + ' ' + ISNULL(RTRIM(PR.NOMBRE),'') AS PROVEEDOR " _
            & " FROM PAGORETENCION P, PROVEEDOR PR, MONEDA M " _
            & " WHERE P.CODRETEN = @CODRETEN And P.CODEMPRESA = " & codigo_empresa _
            & "  AND P.CODPROVEEDOR = PR.CODPROVEEDOR AND P.CODMONEDA = M.CODMONEDA "
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@CODRETEN", If(codigo_de_busqueda, ""))
        ds = New DataSet

        da.Fill(ds)
        ser.Cerrar(cnn)
        Return ds
    End Function

    ''' <summary>
    ''' Returns the data of one purchase together with the amount still open for retention, in a
    ''' single row when a branch matches. The first SELECT covers purchases with MODALIDADPAGO 0 and
    ''' ignores codCuota; the second covers MODALIDADPAGO 1 and matches instalment codCuota in
    ''' FACURAPAGAR only when it still has a positive balance.
    ''' </summary>
    Public Function DatosCompra(ByVal codCompra As Long, ByVal codCuota As Long) As DataTable

        dtDatosCompra.Rows.Clear()

        cnn = New SqlConnection
        cmd = New SqlCommand
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        sql = ""

        ' In UNION ALL the column names come from the first SELECT, so the second branch's
        ' SALCUOTA value appears under the name SALDOCUOTA. The first branch always returns 0 for
        ' both balance columns.
        sql = " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & vbCrLf _
            & " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, C.COTIZACION1, C.BASEIMPONIBLE, " & vbCrLf _
            & " C.COTIZACION2, C.NUMCOMPRA, C.FECGRA,C.CODCENTRO ,C.CODTIPOGASTODET,RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & vbCrLf _
            & " RTRIM(CC.DESCENTRO) AS DESCENTRO, ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS TIPOGASTODET, ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS DESTIPOGASTO, " & vbCrLf _
            & " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & vbCrLf _
            & " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & vbCrLf _
            & " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & vbCrLf _
            & " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf _
            & " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(C.MODALIDADPAGO, 0) AS MODALIDADPAGO, " & vbCrLf _
            & " OP.NROORDEN, 0 AS SALDOCUOTA, 0 AS SALDOCUOTARETENCION " & vbCrLf _
            & " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf _
            & " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf _
            & " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
            & " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf _
            & " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & vbCrLf _
            & " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & vbCrLf _
            & " LEFT OUTER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & vbCrLf _
            & " LEFT OUTER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.NROORDEN " & vbCrLf _
            & " WHERE C.MODALIDADPAGO = 0 AND C.CODCOMPRA = " & codCompra & " " & vbCrLf _
            & " UNION ALL " & vbCrLf _
            & " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & vbCrLf _
            & " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, C.COTIZACION1, C.BASEIMPONIBLE, " & vbCrLf _
            & " C.COTIZACION2, C.NUMCOMPRA, C.FECGRA,C.CODCENTRO ,C.CODTIPOGASTODET,RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & vbCrLf _
            & " RTRIM(CC.DESCENTRO) AS DESCENTRO, ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS TIPOGASTODET, ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS DESTIPOGASTO, " & vbCrLf _
            & " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & vbCrLf _
            & " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & vbCrLf _
            & " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & vbCrLf _
            & " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf _
            & " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(C.MODALIDADPAGO, 0) AS MODALIDADPAGO, " & vbCrLf _
            & " OP.NROORDEN, FP.SALDOCUOTA AS SALCUOTA, " & vbCrLf _
            & " CASE WHEN  FP.NUMEROCUOTA > 0  THEN " & vbCrLf _
            & " FP.SALDOCUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA AND R.CUOTA = FP.NUMEROCUOTA ),0) " & vbCrLf _
            & " ELSE " & vbCrLf _
            & " C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0) " & vbCrLf _
            & " END AS SALDOCUOTARETENCION " & vbCrLf _
            & " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf _
            & " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf _
            & " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
            & " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf _
            & " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & vbCrLf _
            & " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & vbCrLf _
            & " LEFT OUTER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & vbCrLf _
            & " LEFT OUTER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.NROORDEN " & vbCrLf _
            & " INNER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & vbCrLf _
            & " WHERE C.MODALIDADPAGO = 1 AND FP.SALDOCUOTA > 0  AND FP.NUMEROCUOTA = " & codCuota & " " & vbCrLf _
            & " AND (C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0)) > 0 " & vbCrLf _
            & " AND C.CODCOMPRA = " & codCompra & " " _
            & " " & vbCrLf & ""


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
        Return dtDatosCompra
    End Function

    ''' <summary>
    ''' Voids a retention and undoes the payment records of every purchase linked to it through
    ''' COMPRASRETENCION: issued cheques with their debits and payment orders, credit notes, cards,
    ''' retention links, payment forms with their cash outflows. It then zeroes the header amounts,
    ''' sets ESTADO to 1 and deletes its detail rows, all in one transaction.
    ''' </summary>
    Function AnularRetencion(ByVal codRetencion As Long, ByVal codSucursal As Long, ByVal codComprobante As Long, ByVal codProveedor As String, ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal importe As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim dtCompra As New DataTable
        Dim dtDebito1 As DataTable
        Dim dtCheque As New DataTable
        Dim dtCheque1 As New DataTable
        dtDebito1 = New DataTable
        Dim ser As New BD.ABD
        cnn = ser.Abrir()

        ser.Abrir(cnn)

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AnularRetencion")
        Dim cmd As SqlCommand = cnn.CreateCommand()
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            Dim i, j, inc3 As Integer

            sql = ""
            ' The list of purchases is read once, before any deletion, so the loop works on a
            ' fixed set even though it removes the COMPRASRETENCION rows it read from.
            sql = "SELECT CODCOMPRA FROM COMPRASRETENCION WHERE CODRETEN = " & codRetencion & " "

            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCompra)

            For i = 0 To dtCompra.Rows.Count - 1
                'RECUPERA DATOS DEL DEBITO
                sql = ""
                ' Debit codes are collected before their COMPRASCHEQUESEMITIDOS rows are deleted,
                ' because afterwards there is nothing left to find them by; the DEBITOS and
                ' ORDENPAGOCHEQUE deletes at the end of the iteration depend on this.
                sql = "SELECT CODDEBITO AS CODDEBITO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & dtCompra.Rows(i)("CODCOMPRA") & ""

                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDebito1)

                'ANULA ORDEN DE PAGO DE CHEQUE
                sql = ""
                sql = "DELETE FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & dtCompra.Rows(i)("CODCOMPRA") & " "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'ANULA NOTAS DE CREDito SI TIENE----------------------
                sql = ""
                sql = "DELETE FROM COMPRASNOTACREDITO WHERE CODCOMPRA = " & dtCompra.Rows(i)("CODCOMPRA") & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'ANULAR TARJETAS SI TIENEN-------------------------
                sql = ""
                sql = "DELETE FROM COMPRASTARJETAS WHERE CODCOMPRA = " & dtCompra.Rows(i)("CODCOMPRA") & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                dtCheque1.Rows.Clear()
                sql = ""
                sql = "SELECT CODRETEN FROM COMPRASRETENCION WHERE CODCOMPRA = " & dtCompra.Rows(i)("CODCOMPRA") & " "
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtCheque1)

                'ELiminar las RETENCIONES
                sql = ""
                ' The delete filters only by purchase, so it removes every retention link of that
                ' purchase, not only the one for codRetencion.
                sql = "DELETE FROM COMPRASRETENCION WHERE CODCOMPRA = " & dtCompra.Rows(i)("CODCOMPRA") & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                ' Outflow codes are collected the same way, before COMPRASFORMAPAGO is deleted, so
                ' the matching CAJAEGRESOS rows can be removed afterwards.
                sql = "SELECT CODEGRESO FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & dtCompra.Rows(i)("CODCOMPRA") & " AND CODEGRESO IS NOT NULL "

                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtCheque)

                sql = ""
                sql = "DELETE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & dtCompra.Rows(i)("CODCOMPRA") & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                ' dtCheque and dtDebito1 are never cleared, so rows accumulate across purchases;
                ' later passes repeat deletes for earlier codes, which then affect no rows.
                For inc3 = 0 To dtCheque.Rows.Count - 1
                    sql = ""
                    sql = "DELETE FROM CAJAEGRESOS WHERE CODEGRESO = " & dtCheque.Rows(inc3)("CODEGRESO") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next

                For j = 0 To dtDebito1.Rows.Count - 1
                    sql = ""
                    ' Payment-order rows are deleted before the debit in the same batch, so the
                    ' ORDENPAGOCHEQUE rows that refer to a debit are gone before the debit itself.
                    sql = "DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & dtDebito1.Rows(j)("CODDEBITO") & " " & vbCrLf _
                    & " DELETE FROM DEBITOS WHERE CODDEBITO = " & dtDebito1.Rows(j)("CODDEBITO") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next

            Next

            sql = ""
            ' The header is kept but marked with ESTADO = 1 and all amounts set to 0, while its
            ' detail rows are deleted in the same batch, so the number stays taken but no longer
            ' counts toward purchase balances.
            sql = "UPDATE PAGORETENCION SET ESTADO = 1, " _
                    & "   VALORRENTA = 0, VALORRENTA2 = 0, VALORIVA = 0, " _
                    & " MONTO = 0, BASE = 0, IMPORTE = 0, MONTORENTA = 0, MONTOIVA = 0, EXENTA = 0, FECGRA = GETDATE() " _
                    & " WHERE CODRETEN = " & codRetencion & " " & vbCrLf _
                    & " DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & codRetencion & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()


            ' The audit text joins the retention number with the supplier's surname and name, and
            ' also adds the voucher type description.
            auditoria.InsertarMovimiento("Anular Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa),
            sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa),
            numero & " Proveedor  = " & sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", codProveedor, codEmpresa),
            sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa),
            cotizacion1, cotizacion2, fechaMovimiento, Now.ToShortDateString, "", "Importe = " & importe, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception

            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("AnularRetencion")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Clearing parameters here is harmless because this method adds none; the command
            ' object is discarded afterwards.
            cmd.Parameters.Clear()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Parses with the invariant culture and NumberStyles.Float: surrounding spaces, a leading
    ''' sign, a dot decimal and an exponent are accepted, but thousands separators are not.
    ''' "1234567.50" gives 1234567.50, while "1.234,50", "1,234" or an empty string throw
    ''' FormatException and Nothing throws ArgumentNullException, so callers normalise comma-decimal
    ''' text first.
    ''' </summary>
    Private Function ValorNumerico(ByVal valor As String) As Decimal
        Return Decimal.Parse(valor, NumberStyles.Float, CultureInfo.InvariantCulture)
    End Function


End Class
