Imports System.Data.SqlClient
Imports BD.ABD
Imports Funcion.Funcion
Imports SentAuditoria.Auditoria

''' <summary>
''' Data access for withholding vouchers (PAGORETENCION), their purchase detail rows
''' (PAGORETENFACTURA) and their credit-note links (PAGORETENNC). Each write method opens its own
''' connection and works under a named ReadCommitted transaction. Inside its Try it shows any error
''' in a message box and returns 0 or False. The connection, transaction and lookup tables are held
''' in fields, so one instance serves one call at a time. A caller keeping a returned table sees it
''' refilled by the next call of the same method.
''' </summary>
Public Class RentencionNuevo
    Private sql As String
    Private CodCompraActual As String

    Dim ser As New BD.ABD
    Dim sentFuncion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Private cmd As SqlCommand
    Dim ds As DataSet
    Private dr As SqlDataReader
    Private dr1 As SqlDataReader
    Private da As SqlDataAdapter
    Private cnn As SqlConnection
    Private cnn1 As SqlConnection
    Private myTrans As SqlTransaction
    Private CodRetencionActual As Long
    Private CodAfectada As Long
    Private J As Integer
    Private IMPFACTURA As String
    Private IMPFACTURA1 As String
    Private SMONTO As String
    Private SIMPORTE As String
    Private SVALORIVA As String
    Private SBASE As String
    Private MCSTR As String
    Private MC As Integer
    Private C1 As Integer
    Private C2 As Integer

    Dim dtDatosCompra As DataTable
    Dim dtCodigo, dtDescripcion As DataTable
    Dim dtDetalle As DataTable

    Sub New()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDatosCompra = New DataTable("DATOS")
        dtDetalle = New DataTable("DATOS")
    End Sub

    ''' <summary>
    ''' Creates a voucher, its detail rows and an audit entry in one transaction. Returns the new
    ''' CODRETEN, or 0 on failure. The printed number stored can be higher than the one requested.
    ''' </summary>
    Public Function Insertar(ByVal codComprobante As Long, ByVal numRetencion As String, ByVal fechaMovimiento As String, ByVal CodProveedor As Long, ByVal codMoneda As Long, ByVal Cotizacion1 As String, _
   ByVal Cotizacion2 As String, ByVal totalFactura As String, ByVal TotalGravada As String, ByVal TotalIva As String, ByVal TotalExenta As String, _
    ByVal totalRenta As String, ByVal totalIvaRetenido As String, ByVal concepto As String, ByVal responsable As String, ByVal RUC As String, ByVal dtDetalle As DataTable, _
    ByVal IpMaquina As String, ByVal SucursalTimbrado As String, ByVal CajaTimbrado As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, _
                     ByVal codUsuario As Long, ByVal nroTimbrado As String, Optional ByVal estadoReten As Integer = 0) As Long

        cnn = New SqlConnection
        cnn = ser.Abrir()
        ' Keeps the seven characters after the first six, and the batch rebuilds the prefix from
        ' SucursalTimbrado and CajaTimbrado. Example: "0010020000123" becomes "0000123", and Val
        ' turns it into 123. A string shorter than 13 characters throws here, before the Try, so
        ' the caller gets the exception and not a 0 return.
        numRetencion = numRetencion.Substring(6, 7)
        Dim CodRetencion As Long
        Dim NUmComp As String
        Dim iRecord As Integer
        Dim cotCot1Compra As String
        Dim cotCot2Compra As String
        Dim totalCompra As String
        Dim porcentajeRetenido As String
        Dim totalImporteRetenido As String
        Dim porcentajeRentaGanada As String
        Dim ImporteRenta As String
        Dim ImporteGravada As String
        Dim ImporteExenta As String
        Dim TotalIva2, TotalMonedaCompra As String

        Dim cmd As SqlCommand = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "declare @CODIGO as numeric(25), " & vbCrLf & _
                   "@CONDICION as integer, " & vbCrLf & _
                   "@NUMEROCOMPROBANTE as varchar(25), " & vbCrLf & _
                   "@NUMEROCOMPROBANTE1 as varchar(25), " & vbCrLf & _
                   "@NUMORDEN as numeric(18), " & vbCrLf & _
                   "@EXISTE as numeric(18) " & vbCrLf & _
                   "set @CODIGO = (select isnull(max(CODRETEN), 0) + 1 from PAGORETENCION) " & vbCrLf & _
                   "set @CONDICION = 10 /* SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO + 1,1) AS ULTIMO FROM DETPC D " & vbCrLf & _
                   "WHERE D.CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                   "AND D.CODSUCURSAL = " & codSucursal & " " & vbCrLf & _
                   "AND D.IP = @IP " & vbCrLf & _
                   "AND D.CODCOMPROBANTE = " & codComprobante & ") */ " & vbCrLf & _
                   "set @NUMORDEN = " & Val(numRetencion) & " " & vbCrLf & _
                   "while @CONDICION = 10 " & vbCrLf & _
                   "	begin" & vbCrLf & _
                   "       set @NUMEROCOMPROBANTE1 = @SUCURSALTIMBRADO + @CAJATIMBRADO + rtrim(replicate('0',7-len(@NUMORDEN))) + cast(@NUMORDEN as varchar(7)) " & vbCrLf & _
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
                   "values (@CODIGO, " & codUsuario & ", " & codEmpresa & ", " & codSucursal & ", @NUMEROCOMPROBANTE1, @FECHAMOVIMIENTO, " & vbCrLf & _
                   "@CONCEPTO, @TOTALRENTA, 0, @TOTALEXENTA, @TOTALIVA, @TOTALFACTURA, @TOTALGRAVADA, @TOTALIVARETENIDO, @RESPONSABLE, @RUC, GETDATE(), " & _
                   CodProveedor & " ," & codMoneda & ", @COTIZACION1, @COTIZACION2, " & vbCrLf & _
                   "@FECHAMOVIMIENTO,  @NUMORDEN, " & estadoReten & " , @TOTALRENTA, @TOTALIVARETENIDO, " & codComprobante & ", @NROTIMBRADO )" & vbCrLf & _
                   "update DETPC set ULTIMO =  @NUMORDEN " & vbCrLf & _
                   "where IP = @IP and CODEMPRESA = " & codEmpresa & "  " & vbCrLf & _
                   "and CODSUCURSAL = " & codSucursal & " and CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                   "select @CODIGO as CODIGO, @NUMEROCOMPROBANTE1 as NUMERO "
            ' Every value is bound as a string through AddWithValue, and SQL Server converts it to
            ' the column type, so amounts must already be in a form the server parses. A Nothing
            ' argument is sent as an empty string, never as NULL.
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@IP", If(IpMaquina, ""))
            cmd.Parameters.AddWithValue("@SUCURSALTIMBRADO", If(SucursalTimbrado, ""))
            cmd.Parameters.AddWithValue("@CAJATIMBRADO", If(CajaTimbrado, ""))
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(concepto, ""))
            cmd.Parameters.AddWithValue("@RESPONSABLE", If(responsable, ""))
            cmd.Parameters.AddWithValue("@RUC", If(RUC, ""))
            cmd.Parameters.AddWithValue("@NROTIMBRADO", If(nroTimbrado, ""))
            cmd.Parameters.AddWithValue("@TOTALRENTA", If(totalRenta, ""))
            cmd.Parameters.AddWithValue("@TOTALEXENTA", If(TotalExenta, ""))
            cmd.Parameters.AddWithValue("@TOTALIVA", If(TotalIva, ""))
            cmd.Parameters.AddWithValue("@TOTALFACTURA", If(totalFactura, ""))
            cmd.Parameters.AddWithValue("@TOTALGRAVADA", If(TotalGravada, ""))
            cmd.Parameters.AddWithValue("@TOTALIVARETENIDO", If(totalIvaRetenido, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(Cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(Cotizacion2, ""))
            ' The reader has to be closed before the detail inserts run on the same connection.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                CodRetencion = dr.Item("CODIGO")
                NUmComp = dr.Item("NUMERO")
                dr.Close()

            End If
            ' The same command is reused for every detail insert, so its parameters are cleared to
            ' avoid declaring a name twice.
            cmd.Parameters.Clear()

            ' Each row of dtDetalle becomes one PAGORETENFACTURA row. Amounts arrive as display
            ' strings, with '.' for thousands and ',' for decimals, and are rewritten to SQL form:
            ' "1.234.567,50" becomes "1234567.50". A value that already uses '.' as its decimal
            ' point loses it: "12.5" becomes "125". A DBNull cell cannot be assigned to a String,
            ' so it throws and the whole voucher rolls back.
            For iRecord = 0 To dtDetalle.Rows.Count - 1
                sql = ""
                cotCot1Compra = dtDetalle.Rows(iRecord).Item("COT1COMPRA")
                cotCot1Compra = cotCot1Compra.Replace(".", "")
                cotCot1Compra = cotCot1Compra.Replace(",", ".")

                cotCot2Compra = dtDetalle.Rows(iRecord).Item("COT2COMPRA")
                cotCot2Compra = cotCot2Compra.Replace(".", "")
                cotCot2Compra = cotCot2Compra.Replace(",", ".")

                totalCompra = dtDetalle.Rows(iRecord).Item("TOTALCOMPRA")
                totalCompra = totalCompra.Replace(".", "")
                totalCompra = totalCompra.Replace(",", ".")

                porcentajeRetenido = dtDetalle.Rows(iRecord).Item("PORCENTAJE")
                porcentajeRetenido = porcentajeRetenido.Replace(".", "")
                porcentajeRetenido = porcentajeRetenido.Replace(",", ".")

                totalImporteRetenido = dtDetalle.Rows(iRecord).Item("IMPORTERETENIDO")
                totalImporteRetenido = totalImporteRetenido.Replace(".", "")
                totalImporteRetenido = totalImporteRetenido.Replace(",", ".")

                porcentajeRentaGanada = dtDetalle.Rows(iRecord).Item("PORCENTAJERENTA")
                porcentajeRentaGanada = porcentajeRentaGanada.Replace(".", "")
                porcentajeRentaGanada = porcentajeRentaGanada.Replace(",", ".")

                ImporteRenta = dtDetalle.Rows(iRecord).Item("IMPORTERENTA")
                ImporteRenta = ImporteRenta.Replace(".", "")
                ImporteRenta = ImporteRenta.Replace(",", ".")

                ImporteGravada = dtDetalle.Rows(iRecord).Item("IMPORTEGRAVADA")
                ImporteGravada = ImporteGravada.Replace(".", "")
                ImporteGravada = ImporteGravada.Replace(",", ".")

                ImporteExenta = dtDetalle.Rows(iRecord).Item("IMPORTEEXENTA")
                ImporteExenta = ImporteExenta.Replace(".", "")
                ImporteExenta = ImporteExenta.Replace(",", ".")

                TotalIva2 = dtDetalle.Rows(iRecord).Item("TOTALIVA")
                TotalIva2 = TotalIva2.Replace(".", "")
                TotalIva2 = TotalIva2.Replace(",", ".")

                TotalMonedaCompra = dtDetalle.Rows(iRecord).Item("TOTALMONEDACOMPRA")
                TotalMonedaCompra = TotalMonedaCompra.Replace(".", "")
                TotalMonedaCompra = TotalMonedaCompra.Replace(",", ".")

                ' CODTIPORETEN is always NULL in the rows this method writes.
                sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
                      " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
                      " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
                      " VALUES(@CODRETEN, NULL, @CODCOMPRA, @IMPMONEDACOMPRA, " & vbCrLf & _
                      " @CODMONEDA, @COTIZACION1, @COTIZACION2, " & vbCrLf & _
                      " @PORCENTAJEIVA, @IMPORTEIVA, @PORCENTAJERENTA, @IMPORTERENTA, " & vbCrLf & _
                      " @GRAVADAMR, @IVAMR, @EXENTAMR, @TOTALMR, @CUOTA"

                sql = sql & " ) "
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODRETEN", CodRetencion)
                cmd.Parameters.AddWithValue("@CODCOMPRA", dtDetalle.Rows(iRecord).Item("CODCOMPRA"))
                cmd.Parameters.AddWithValue("@IMPMONEDACOMPRA", TotalMonedaCompra)
                cmd.Parameters.AddWithValue("@CODMONEDA", dtDetalle.Rows(iRecord).Item("CODMONEDACOMPRA"))
                cmd.Parameters.AddWithValue("@COTIZACION1", cotCot1Compra)
                cmd.Parameters.AddWithValue("@COTIZACION2", cotCot2Compra)
                cmd.Parameters.AddWithValue("@PORCENTAJEIVA", porcentajeRetenido)
                cmd.Parameters.AddWithValue("@IMPORTEIVA", totalImporteRetenido)
                cmd.Parameters.AddWithValue("@PORCENTAJERENTA", porcentajeRentaGanada)
                cmd.Parameters.AddWithValue("@IMPORTERENTA", ImporteRenta)
                cmd.Parameters.AddWithValue("@GRAVADAMR", ImporteGravada)
                cmd.Parameters.AddWithValue("@IVAMR", TotalIva2)
                cmd.Parameters.AddWithValue("@EXENTAMR", ImporteExenta)
                cmd.Parameters.AddWithValue("@TOTALMR", totalCompra)
                cmd.Parameters.AddWithValue("@CUOTA", dtDetalle.Rows(iRecord).Item("CUOTA"))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            Next
            ' The audit entry is written before Commit and receives the transactional command. An
            ' exception from it, or from the description lookups, rolls the voucher back.
            auditoria.InsertarMovimiento("Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
              " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa), NUmComp, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), Cotizacion1, Cotizacion2, _
              fechaMovimiento, Today.ToShortDateString, "", "Importe IVA Retenido: " & totalIvaRetenido & " Importe Renta: " & totalRenta & "", dtDetalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return CodRetencion
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Whether or not Rollback succeeds, the caller gets 0.
            Try
                myTrans.Rollback("InsertarRetencion")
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
    ''' Replaces only the printed number. Unlike Insertar, there is no search for a free number, and
    ''' NUMEROEMISION and DETPC are left unchanged. Returns 1 when a row matched, and 0 when none
    ''' matched or on error. The transaction is committed even when nothing matched.
    ''' </summary>
    Public Function ModificarNro(ByVal codRetencion As Long, ByVal numRetencion As String) As Long
        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim rowCount As Integer = 0
        Dim CmdTrans As SqlCommand
        CmdTrans = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarNro")
        CmdTrans.Connection = cnn
        CmdTrans.Transaction = myTrans

        Try
            sql = ""
            sql = " UPDATE PAGORETENCION SET NUMRETEN = @NUMRETEN WHERE CODRETEN = " & codRetencion
            CmdTrans.CommandText = sql
            CmdTrans.Parameters.AddWithValue("@NUMRETEN", If(numRetencion, ""))
            rowCount = CmdTrans.ExecuteNonQuery()
            myTrans.Commit()
            If rowCount > 0 Then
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
    ''' Hard delete with an audit entry. Unlike the other write methods, it returns False on any
    ''' error without showing a message.
    ''' </summary>
    Public Function Eliminar(ByVal CodRetencion As Long, ByVal codComprobante As Long, ByVal numRetencion As String, ByVal fechaMovimiento As String, ByVal CodProveedor As Long, ByVal codMoneda As Long, ByVal Cotizacion1 As String, _
     ByVal Cotizacion2 As String, ByVal totalFactura As String, TotalGravada As String, ByVal totalRenta As String, _
    ByVal totalIvaRetenido As String, ByVal concepto As String, ByVal responsable As String, ByVal RUC As String, ByVal dtDetalle As DataTable, _
    ByVal IpMaquina As String, ByVal IpMaquina2 As String, ByVal numSucursal As String, ByVal codSucursal As Long, ByVal codEmpresa As Long, ByVal codUsuario As Long) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir()

        Dim cmd As SqlCommand = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipoReten")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Child rows in COMPRASRETENCION, PAGORETENFACTURA and PAGOTIPORETEN go first and the
            ' PAGORETENCION row goes last, so no row is left referring to a removed voucher. Keep
            ' that order.
            sql = "DELETE FROM COMPRASRETENCION " & _
                "WHERE CODRETEN = " & CodRetencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = ""
            sql = "DELETE FROM PAGORETENFACTURA " & _
                "WHERE CODRETEN = " & CodRetencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGOTIPORETEN " & _
                "WHERE CODRETEN = " & CodRetencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGORETENCION" & _
                " WHERE CODRETEN = " & CodRetencion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarMovimiento("Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
              " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa), numRetencion, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), Cotizacion1, Cotizacion2, _
              fechaMovimiento, Today.ToShortDateString, "", "Importe IVA Retenido: " & totalIvaRetenido & " Importe Renta: " & totalRenta & "", dtDetalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)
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
    ''' Updates the header amounts and PAGOTIPORETEN, replaces the detail rows and drops the
    ''' credit-note links, all in one transaction.
    ''' </summary>
    Public Function Modificar(ByVal Codretencion As Long, ByVal NumReten As String, ByVal Fecha As Date, ByVal ValorIva As String, ByVal Monto As String, ByVal Base As String, _
    ByVal Proveedor As Long, ByVal Importe As String, ByVal Porcentaje As Integer, ByVal TipoReten As Long, ByVal dtDetalleCompras As DataTable, ByVal ValorRenta As String, _
    ByVal ValorRenta2 As String, ByVal Moneda As Long, ByVal Cotizacion1 As Integer, ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, _
    ByVal SucCodigo As Long) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmdTrans As SqlCommand = cnn.CreateCommand
        Dim numeroCompra As String
        Dim codCompra As Long
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarRetencion")
        cmdTrans.Connection = cnn
        cmdTrans.Transaction = myTrans

        Dim totalCompra As String
        Dim cotCot1Compra As String
        Dim cotCot2Compra As String
        Dim porcentajeRetenido As String
        Dim totalImporteRetenido As String
        Dim porcentajeRentaGanada As String
        Dim ImporteRenta As String
        Dim ImporteGravada As String
        Dim ImporteExenta As String
        Dim TotalIva, TotalMonedaCompra As String

        ' The amounts are converted from display format before the Try. A Nothing in any of these
        ' six strings throws NullReferenceException here, and the caller gets the exception
        ' instead of False.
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
            ' The UPDATE and the SELECT run as one batch, and the SELECT returns the voucher's
            ' CODRETEN and NUMRETEN. So codCompra holds the voucher code, not a purchase code, and
            ' the reinserted detail rows use it as CODRETEN. If CODRETEN does not exist, no row
            ' comes back and codCompra stays 0.
            sql = "UPDATE PAGORETENCION SET VALORIVA = @VALORIVA " & vbCrLf & _
                      ", MONTO = @MONTO " & vbCrLf & _
                      ", FECGRA = GETDATE()" & vbCrLf & _
                      ", BASE = @BASE " & vbCrLf & _
                      ", IMPORTE = @IMPORTE " & vbCrLf & _
                      ", VALORRENTA = @VALORRENTA,VALORRENTA2 = @VALORRENTA2 " & vbCrLf & _
                  " WHERE CODRETEN = " & Codretencion & vbCrLf & _
                  "SELECT CODRETEN AS CODIGO, NUMRETEN AS NUMERO FROM PAGORETENCION WHERE CODRETEN = " & Codretencion & ""
            cmdTrans.CommandText = sql
            cmdTrans.Parameters.AddWithValue("@VALORRENTA", ValorRenta)
            cmdTrans.Parameters.AddWithValue("@VALORRENTA2", ValorRenta2)
            cmdTrans.Parameters.AddWithValue("@VALORIVA", ValorIva)
            cmdTrans.Parameters.AddWithValue("@MONTO", Monto)
            cmdTrans.Parameters.AddWithValue("@BASE", Base)
            cmdTrans.Parameters.AddWithValue("@IMPORTE", Importe)
            dr = cmdTrans.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codCompra = dr.Item("CODIGO")
                numeroCompra = dr.Item("NUMERO")
                dr.Close()
            End If
            cmdTrans.Parameters.Clear()

            sql = ""
            ' Porcentaje is an Integer, so this method cannot store a fractional percentage. The
            ' company filter applies only to this table.
            sql = "UPDATE PAGOTIPORETEN " & _
                "SET IMPORTE = @IMPORTE, PORCENTAJE = " & Porcentaje & " " & _
                " WHERE CodReten = " & Codretencion & " and CodEmpresa = " & CodEmpresa & " "
            cmdTrans.CommandText = sql
            cmdTrans.Parameters.AddWithValue("@IMPORTE", Importe)
            cmdTrans.ExecuteNonQuery()
            cmdTrans.Parameters.Clear()

            'ELIMINA DETALLES
            sql = ""
            ' Detail rows are replaced wholesale: every PAGORETENFACTURA row of the voucher is
            ' deleted and dtDetalleCompras is inserted again. A purchase left out of the table is
            ' therefore unlinked. DataRow column lookups ignore case, so the mixed-case names read
            ' the same table shape Insertar uses.
            sql = "DELETE FROM PAGORETENFACTURA" & _
            " WHERE codReten = " & Codretencion & ""
            cmdTrans.CommandText = sql
            cmdTrans.ExecuteNonQuery()

            'inserta compras
            For iRecord = 0 To dtDetalleCompras.Rows.Count - 1
                sql = ""
                cotCot1Compra = dtDetalleCompras.Rows(iRecord).Item("Cot1Compra")
                cotCot1Compra = cotCot1Compra.Replace(".", "")
                cotCot1Compra = cotCot1Compra.Replace(",", ".")

                cotCot2Compra = dtDetalleCompras.Rows(iRecord).Item("Cot2Compra")
                cotCot2Compra = cotCot2Compra.Replace(".", "")
                cotCot2Compra = cotCot2Compra.Replace(",", ".")

                totalCompra = dtDetalleCompras.Rows(iRecord).Item("TotalCompra")
                totalCompra = totalCompra.Replace(".", "")
                totalCompra = totalCompra.Replace(",", ".")

                porcentajeRetenido = dtDetalleCompras.Rows(iRecord).Item("Porcentaje")
                porcentajeRetenido = porcentajeRetenido.Replace(".", "")
                porcentajeRetenido = porcentajeRetenido.Replace(",", ".")

                totalImporteRetenido = dtDetalleCompras.Rows(iRecord).Item("ImporteRetenido")
                totalImporteRetenido = totalImporteRetenido.Replace(".", "")
                totalImporteRetenido = totalImporteRetenido.Replace(",", ".")

                porcentajeRentaGanada = dtDetalleCompras.Rows(iRecord).Item("PorcentajeRenta")
                porcentajeRentaGanada = porcentajeRentaGanada.Replace(".", "")
                porcentajeRentaGanada = porcentajeRentaGanada.Replace(",", ".")

                ImporteRenta = dtDetalleCompras.Rows(iRecord).Item("ImporteRenta")
                ImporteRenta = ImporteRenta.Replace(".", "")
                ImporteRenta = ImporteRenta.Replace(",", ".")

                ImporteGravada = dtDetalleCompras.Rows(iRecord).Item("ImporteGravada")
                ImporteGravada = ImporteGravada.Replace(".", "")
                ImporteGravada = ImporteGravada.Replace(",", ".")

                ImporteExenta = dtDetalleCompras.Rows(iRecord).Item("ImporteExenta")
                ImporteExenta = ImporteExenta.Replace(".", "")
                ImporteExenta = ImporteExenta.Replace(",", ".")

                TotalIva = dtDetalleCompras.Rows(iRecord).Item("TotalIva")
                TotalIva = TotalIva.Replace(".", "")
                TotalIva = TotalIva.Replace(",", ".")

                TotalMonedaCompra = dtDetalleCompras.Rows(iRecord).Item("TotalMonedaCompra")
                TotalMonedaCompra = TotalMonedaCompra.Replace(".", "")
                TotalMonedaCompra = TotalMonedaCompra.Replace(",", ".")

                sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
                      " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
                      " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
                      " VALUES(@CODRETEN, NULL, @CODCOMPRA, @IMPMONEDACOMPRA, " & vbCrLf & _
                      " @CODMONEDA, @COTIZACION1, @COTIZACION2, " & vbCrLf & _
                      " @PORCENTAJEIVA, @IMPORTEIVA, @PORCENTAJERENTA, @IMPORTERENTA, " & vbCrLf & _
                      " @GRAVADAMR, @IVAMR, @EXENTAMR, @TOTALMR, @CUOTA"

                sql = sql & " ) "
                cmdTrans.CommandText = sql
                cmdTrans.Parameters.Clear()
                cmdTrans.Parameters.AddWithValue("@CODRETEN", codCompra)
                cmdTrans.Parameters.AddWithValue("@CODCOMPRA", dtDetalleCompras.Rows(iRecord).Item("CODCOMPRA"))
                cmdTrans.Parameters.AddWithValue("@IMPMONEDACOMPRA", TotalMonedaCompra)
                cmdTrans.Parameters.AddWithValue("@CODMONEDA", dtDetalleCompras.Rows(iRecord).Item("CODMONEDACOMPRA"))
                cmdTrans.Parameters.AddWithValue("@COTIZACION1", cotCot1Compra)
                cmdTrans.Parameters.AddWithValue("@COTIZACION2", cotCot2Compra)
                cmdTrans.Parameters.AddWithValue("@PORCENTAJEIVA", porcentajeRetenido)
                cmdTrans.Parameters.AddWithValue("@IMPORTEIVA", totalImporteRetenido)
                cmdTrans.Parameters.AddWithValue("@PORCENTAJERENTA", porcentajeRentaGanada)
                cmdTrans.Parameters.AddWithValue("@IMPORTERENTA", ImporteRenta)
                cmdTrans.Parameters.AddWithValue("@GRAVADAMR", ImporteGravada)
                cmdTrans.Parameters.AddWithValue("@IVAMR", TotalIva)
                cmdTrans.Parameters.AddWithValue("@EXENTAMR", ImporteExenta)
                cmdTrans.Parameters.AddWithValue("@TOTALMR", totalCompra)
                cmdTrans.Parameters.AddWithValue("@CUOTA", dtDetalleCompras.Rows(iRecord).Item("CUOTA"))
                cmdTrans.ExecuteNonQuery()
                cmdTrans.Parameters.Clear()
            Next

            sql = ""
            ' Credit-note links for the voucher are removed and not recreated here.
            ' VolverCargarPagoRetenNc inserts them, so it has to run after this returns True or
            ' the links stay gone.
            sql = "DELETE FROM PAGORETENNC" & _
           " WHERE codReten = " & Codretencion & ""
            cmdTrans.CommandText = sql
            cmdTrans.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa), _
       " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Proveedor, CodEmpresa), NumReten, _
       sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa), Cotizacion1, Cotizacion2, Fecha, Fecha, "", Importe, dtDetalleCompras.Rows.Count, 0, 1, 0, _
       CodUSU, CodEmpresa, cmdTrans)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarRetencion")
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
    ''' Inserts one PAGORETENNC row per entry in dtPagoRetenNc, linking its Codcompra purchase and
    ''' CodNota credit note to the voucher.
    ''' </summary>
    Public Function VolverCargarPagoRetenNc(ByVal dtPagoRetenNc As DataTable, ByVal Codretencion As Long) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VolverCargarPagoRetenNc")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        ' CODAFECTADA is read once as the current maximum plus one, then incremented per row, so
        ' the codes are consecutive: with a maximum of 40 and three rows, 41, 42 and 43. It is
        ' read before the Try, so a failure there reaches the caller. An empty table commits
        ' nothing and returns True.
        CodAfectada = sentFuncion.Maximo("CODAFECTADA", "PAGORETENNC") + 1

        Try

            For i = 0 To dtPagoRetenNc.Rows.Count - 1
                sql = ""
                sql = "INSERT INTO PAGORETENNC (CODAFECTADA,CODCOMPRA,CODNCREDITO,CODRETEN) VALUES ( " & _
                       CodAfectada & ", " & dtPagoRetenNc.Rows(i).Item("Codcompra") & ", " & dtPagoRetenNc.Rows(i).Item("CodNota") & ", " & _
                       Codretencion & " )"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                CodAfectada += 1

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

    End Function

    Public Function Modificar_detpc(ByVal ipMaquina As String, ByVal ultimo As Long, ByVal ultingresado As Long, ByVal CodEmpresa As Long, ByVal codsucursal As Long, ByVal codcomprobante As Long) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir()

        Dim cmd As SqlCommand = cnn.CreateCommand
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            ' ULTIMO only moves forward. With ultingresado 120, an ultimo of 125 sets it to 125,
            ' while 118 or 120 leaves DETPC untouched and still returns True. The row is matched
            ' by machine IP, company, branch and voucher type.
            If ultimo > ultingresado Then
                sql = ""
                sql = "UPDATE DETPC " & _
                    "SET ULTIMO = " & ultimo & " " & _
                    "WHERE CODCOMPROBANTE = " & codcomprobante & " and CodEmpresa = " & CodEmpresa & " AND CODSUCURSAL =" & codsucursal & " AND IP = @IP "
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
    ''' Returns every voucher code of the company in ascending order. Errors are swallowed without a
    ''' message, leaving the table empty or partly filled.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataTable
        cnn = New SqlConnection
        cmd = New SqlCommand

        cnn = ser.Abrir()
        da = New SqlDataAdapter
        dtCodigo.Rows.Clear()
        sql = ""
        sql = "SELECT CODRETEN FROM PAGORETENCION " & _
            "WHERE CODEMPRESA = " & codigo_empresa & " " & _
            "ORDER BY CODRETEN "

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

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        cnn = New SqlConnection
        cmd = New SqlCommand
        cnn = ser.Abrir()
        da = New SqlDataAdapter

        dtDescripcion.Rows.Clear()
        sql = ""
        ' All joins are inner joins, so a voucher whose provider, currency, voucher type or branch
        ' row is missing returns an empty table. Vouchers that Anular creates with a tipo other
        ' than 0 have a NULL CODPROVEEDOR and never appear here. FECHA comes back as dd/mm/yyyy
        ' text.
        sql = " SELECT PR.CODRETEN AS CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN, CONVERT(VARCHAR(10), PR.FECHA ,103) AS FECHA, " & _
              " PR.CODPROVEEDOR AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.RUC) AS RUC, RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR, " & _
              " RTRIM(P.DIRECCION) AS DIRECCION, PR.CODMONEDA AS CODMONEDA,RTRIM(M.NUMMONEDA) AS NUMMONEDA, PR.COTIZACION1 AS COTIZACION1, PR.COTIZACION2 AS COTIZACION2," & _
              " RTRIM(PR.CONCEPTO) AS CONCEPTO, PR.VALORRENTA AS VALORRENTA, PR.VALORRENTA2 AS VALORRENTA2, ISNULL(PR.MONTO,0) AS TOTALFACTURA, ISNULL(PR.BASE,0) AS TOTALGRAVADA, " & _
              " ISNULL(PR.VALORIVA,0) AS TOTALIVA,  ISNULL(PR.IMPORTE,0) AS RETENCION, RTRIM(PR.RESPONSABLE) AS RESPONSABLE, RTRIM(PR.RUCCI) AS RUCRESPONSABLE, " & _
              " ISNULL(PR.MONTORENTA,0) AS MONTORENTA, ISNULL(PR.MONTOIVA,0) AS MONTOIVA, ISNULL(PR.EXENTA,0) AS TOTALEXENTA, ISNULL(PR.CODCOMPROBANTE,0) AS CODCOMPROBANTE, " & _
              " ISNULL(RTRIM(TC.NUMTIPOCOMPRO),'') AS NUMCOMPROBANTE, ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS DESCOMPROBANTE,  " & _
              " PR.CODSUCURSAL AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL,  " & _
              " ISNULL(PR.ESTADO,0) AS ESTADO " & _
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
    ''' TOTALMONEDACOMPRA has no ISNULL and can come back as DBNull, while the other withheld
    ''' amounts default to 0. Detail rows whose purchase or currency row is missing are dropped by
    ''' the inner joins.
    ''' </summary>
    Public Function dsRecorrerDetalle(ByVal codigo_de_busqueda As Long) As DataTable
        dtDetalle.Rows.Clear()
        cnn = New SqlConnection
        cmd = New SqlCommand
        Dim ser As New BD.ABD
        cnn = ser.Abrir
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
              " WHERE RF.CODRETEN = " & _
              " " & codigo_de_busqueda & " "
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
    ''' There are two ways to void. With tipo 0, only ESTADO 1 is set on an existing voucher of the
    ''' company, and its amounts and detail rows stay as they are; AnularRetencion is the method
    ''' that zeroes them. Any other tipo records a number that was never issued as an already voided
    ''' voucher. That row gets a new CODRETEN, nroCheque as NUMRETEN, vencimiento as its date, zero
    ''' amounts, CODMONEDA 1 and no provider.
    ''' </summary>
    Public Function Anular(ByVal codigo As Long, ByVal nroCheque As String, ByVal cuenta As String, ByVal beneficiario As String, ByVal importe As String, _
   ByVal vencimiento As String, ByVal moneda As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codUsuario As Long, ByVal succodigo As Long, _
   ByVal codEmpresa As Long, ByVal tipo As Integer, ByVal IPMAQUINA As String) As Boolean

        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        'con transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AnularRetencion")
        Dim cmd As SqlCommand = cnn.CreateCommand

        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            If tipo = 0 Then
                sql = ""
                sql = "UPDATE PAGORETENCION SET ESTADO = 1 " & _
                    " WHERE CODRETEN = " & codigo & " AND CODEMPRESA = " & codEmpresa & " "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                auditoria.InsertarMovimiento("Anular Retencion", "", "", nroCheque, moneda, cotizacion1, cotizacion2, _
                     "Fecha = " & vencimiento, Today.ToShortDateString, "", importe, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)
            Else
                Dim codComprobante As Long
                Dim numComprobante As String
                Dim codCodReten As Long
                ' The new CODRETEN is the table maximum plus one, read through sentFuncion, as in
                ' Insertar's batch.
                codCodReten = sentFuncion.Maximo("CODRETEN", "PAGORETENCION") + 1
                ' The voucher type is looked up by its code 'RET' for the company.
                codComprobante = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)

                sql = ""
                sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE," & _
                      "IMPORTE,RESPONSABLE,RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2, CODCOMPROBANTE,ESTADO) " & _
                      " VALUES ( " & codCodReten & ", " & codUsuario & ", " & codEmpresa & ", " & succodigo & ",@NUMRETEN , @FECHA, NULL,0,0,0,0,0,0,'','', GETDATE(),1,NULL,@COTIZACION1 ,@COTIZACION2, " & codComprobante & ",1)"

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@NUMRETEN", If(nroCheque, ""))
                cmd.Parameters.AddWithValue("@FECHA", If(vencimiento, ""))
                cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
                cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2 & " ")
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                numComprobante = sentFuncion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)
                Dim ultimo As String = ""

                If ultimo = nroCheque Then
                    'actualizar nro comprobante en pc

                    sql = ""
                    sql = "UPDATE DETPC " & _
                         "SET ULTIMO = " & ultimo & " " & _
                         "WHERE CODCOMPROBANTE = " & numComprobante & " and CodEmpresa = " & codEmpresa & " AND CODSUCURSAL =" & succodigo & " AND IP = @IP "
                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@IP", If(IPMAQUINA, ""))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                End If

                auditoria.InsertarMovimiento("Anular Retencion No Ingresadas", succodigo, codComprobante, nroCheque, moneda, cotizacion1, cotizacion2, _
                               "Fecha = " & vencimiento, Today.ToShortDateString, "", importe, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)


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
    ''' There is no Try block, so any error reaches the caller. Unlike the other lookups, a new
    ''' DataSet is returned on every call.
    ''' </summary>
    Public Function DsRecorrerAnular(ByVal codigo_de_busqueda As String, ByVal codigo_empresa As Long) As DataSet

        cnn = New SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        ' The comma joins act as inner joins, so vouchers with a NULL CODPROVEEDOR are not
        ' returned. ANULADO carries ESTADO, with a missing value read as 0. @CODRETEN is bound as
        ' a string and converted by SQL Server against the numeric column.
        sql = "SELECT  (P.IMPORTE) AS IMPORTE, (P.COTIZACION1) AS COTIZACION1, (P.COTIZACION2) AS COTIZACION2, " & _
            " RTRIM(M.CODMONEDA) AS CODMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
            " ISNULL(CONVERT(VARCHAR(10),P.FECHA,103),'') AS FECHA, " & _
            " ISNULL(P.ESTADO,0) AS ANULADO, " & _
            " P.CODPROVEEDOR, RTRIM(PR.NUMPROVEEDOR) AS NUMPROVEEDOR,  " & _
            " ISNULL(RTRIM(PR.APELLIDO),'') + ' ' + ISNULL(RTRIM(PR.NOMBRE),'') AS PROVEEDOR " & _
            " FROM PAGORETENCION P, PROVEEDOR PR, MONEDA M " & _
            " WHERE P.CODRETEN = @CODRETEN And P.CODEMPRESA = " & codigo_empresa & " " & _
            " AND P.CODPROVEEDOR = PR.CODPROVEEDOR AND P.CODMONEDA = M.CODMONEDA "
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@CODRETEN", If(codigo_de_busqueda, ""))
        ds = New DataSet
        da.Fill(ds)
        ser.Cerrar(cnn)
        Return ds
    End Function

    ''' <summary>
    ''' Loads one purchase as a withholding candidate. SALDOCUOTARETENCION is the amount that can
    ''' still be withheld. For an installment number above 0 it is the installment balance less the
    ''' IMPMONEDACOMPRA already recorded for that installment: a balance of 500000 with 200000
    ''' already withheld gives 300000. For installment 0 it is TOTALCOMPRA less everything withheld
    ''' on the purchase. The same table instance is cleared and refilled on each call.
    ''' </summary>
    Public Function DatosCompra(ByVal codCompra As Long, ByVal codCuota As Long) As DataTable
        dtDatosCompra.Rows.Clear()
        cnn = New SqlConnection
        cmd = New SqlCommand
        Dim ser As New BD.ABD
        cnn = ser.Abrir
        sql = ""
        ' Two branches are joined by UNION ALL. Cash purchases (MODALIDADPAGO 0) come back with
        ' both balances 0, and codCuota is ignored for them. Credit purchases (MODALIDADPAGO 1)
        ' come back only for installment codCuota, only with a positive balance, and only while
        ' TOTALCOMPRA still exceeds everything withheld on the purchase. Result column names come
        ' from the first SELECT, so the second branch's SALCUOTA is read as SALDOCUOTA.
        sql = " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & _
              " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL," & _
              " C.COTIZACION1, C.BASEIMPONIBLE, " & _
              " C.COTIZACION2, C.NUMCOMPRA, C.FECGRA," & _
              "C.CODCENTRO ,C.CODTIPOGASTODET," & _
              "RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & _
              " RTRIM(CC.DESCENTRO) AS DESCENTRO," & _
              " ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS TIPOGASTODET," & _
              " ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS DESTIPOGASTO, " & _
              " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
              " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
              " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(C.MODALIDADPAGO, 0) AS MODALIDADPAGO, " & _
              " OP.NROORDEN, 0 AS SALDOCUOTA, 0 AS SALDOCUOTARETENCION " & _
              " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
              " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & _
              " LEFT OUTER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & _
              " LEFT OUTER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.NROORDEN " & _
              " WHERE C.MODALIDADPAGO = 0 AND C.CODCOMPRA = " & codCompra & " " & _
              " UNION ALL " & _
              " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & _
              " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL," & _
              " C.COTIZACION1, C.BASEIMPONIBLE, " & _
              " C.COTIZACION2, C.NUMCOMPRA, C.FECGRA," & _
              "C.CODCENTRO ,C.CODTIPOGASTODET," & _
              "RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & _
              " RTRIM(CC.DESCENTRO) AS DESCENTRO," & _
              " ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS TIPOGASTODET," & _
              " ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS DESTIPOGASTO, " & _
              " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
              " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
              " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(C.MODALIDADPAGO, 0) AS MODALIDADPAGO, " & _
              " OP.NROORDEN, FP.SALDOCUOTA AS SALCUOTA, " & _
              " CASE WHEN  FP.NUMEROCUOTA > 0 " & _
              " THEN " & _
              " FP.SALDOCUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA AND R.CUOTA = FP.NUMEROCUOTA ),0) " & _
              " ELSE " & _
              " C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0) " & _
              " END" & _
              " AS SALDOCUOTARETENCION " & _
              " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
              " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & _
              " LEFT OUTER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & _
              " LEFT OUTER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.NROORDEN " & _
              " INNER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & _
              " WHERE C.MODALIDADPAGO = 1 AND FP.SALDOCUOTA > 0 " & _
              " AND FP.NUMEROCUOTA = " & codCuota & " " & _
              " AND (C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0)) > 0 " & _
              " AND C.CODCOMPRA = " & codCompra & " " & _
                " "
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
    ''' Full void. For every purchase linked to the voucher through COMPRASRETENCION, it removes
    ''' that purchase's payment records: issued cheques, credit-note and card links, withholding
    ''' links, payment forms and cash outflows. It also removes the cheque orders and debits behind
    ''' the issued cheques. All of it runs in one transaction, so a failure anywhere leaves every
    ''' table as it was.
    ''' </summary>
    Public Function AnularRetencion(ByVal codRetencion As Long, ByVal codSucursal As Long, ByVal codComprobante As Long, ByVal codProveedor As String, ByVal numero As String, _
      ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, _
    ByVal cotizacion2 As String, ByVal importe As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim dtRetenciones As New DataTable
        Dim dtRetencionAfec As New DataTable
        Dim dtFormaPago As New DataTable
        Dim dtRecorrerEgreso As New DataTable

        Dim ser As New BD.ABD
        cnn = ser.Abrir
        ser.Abrir(cnn)
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AnularRetencion")
        Dim cmd As SqlCommand = cnn.CreateCommand
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = ""
            sql = "SELECT CODCOMPRA FROM COMPRASRETENCION WHERE CODRETEN = " & codRetencion & " "
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtRetenciones)
            For iCol As Integer = 0 To dtRetenciones.Rows.Count - 1

                'recorrer codcomprobante para eliminarlos 
                sql = ""
                ' CODDEBITO values must be read before the COMPRASCHEQUESEMITIDOS rows are deleted
                ' just below. After that delete they can no longer be found, so keep this SELECT
                ' ahead of its DELETE.
                sql = "SELECT CODDEBITO AS CODDEBITO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & dtRetenciones.Rows(iCol).Item("CODCOMPRA") & ""
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                ' dtRecorrerEgreso is not cleared between purchases, so it collects the debits of
                ' every purchase seen so far. Each pass therefore deletes earlier purchases'
                ' debits again, and those deletes match no rows.
                da.Fill(dtRecorrerEgreso)

                'elim cheq
                sql = ""
                sql = "DELETE FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & dtRetenciones.Rows(iCol).Item("CODCOMPRA") & " "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'elim nota
                sql = ""
                sql = "DELETE FROM COMPRASNOTACREDITO WHERE CODCOMPRA = " & dtRetenciones.Rows(iCol).Item("CODCOMPRA") & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'elim tarj
                sql = ""
                sql = "DELETE FROM COMPRASTARJETAS WHERE CODCOMPRA = " & dtRetenciones.Rows(iCol).Item("CODCOMPRA") & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'recorrer codretenciones para eliminarlas 
                dtRetencionAfec.Rows.Clear()
                sql = ""
                sql = "SELECT CODRETEN FROM COMPRASRETENCION WHERE CODCOMPRA = " & dtRetenciones.Rows(iCol).Item("CODCOMPRA") & " "
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtRetencionAfec)

                'elim retenciones
                sql = ""
                sql = "DELETE FROM COMPRASRETENCION WHERE CODCOMPRA = " & dtRetenciones.Rows(iCol).Item("CODCOMPRA") & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'recorrer egresos para eliminarlos 
                dtFormaPago.Rows.Clear()
                sql = ""
                ' Same ordering rule: CODEGRESO values are collected before COMPRASFORMAPAGO is
                ' cleared, then used to remove CAJAEGRESOS rows. Null CODEGRESO rows are left out,
                ' so every delete below has a value to match.
                sql = "SELECT CODEGRESO FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & dtRetenciones.Rows(iCol).Item("CODCOMPRA") & " AND CODEGRESO IS NOT NULL "
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtFormaPago)

                'elim forma pago
                sql = ""
                sql = "DELETE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & dtRetenciones.Rows(iCol).Item("CODCOMPRA") & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'eliminar egresos recorridos 
                For iRecord As Integer = 0 To dtFormaPago.Rows.Count - 1
                    sql = ""
                    sql = "DELETE FROM CAJAEGRESOS WHERE CODEGRESO = " & dtFormaPago.Rows(iRecord).Item("CODEGRESO") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next

                'borrar cheques emitidos y debitos
                For iRecord As Integer = 0 To dtRecorrerEgreso.Rows.Count - 1
                    sql = ""
                    sql = "DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & dtRecorrerEgreso.Rows(iRecord).Item("CODDEBITO") & " " & vbCrLf & _
                     " DELETE FROM DEBITOS WHERE CODDEBITO = " & dtRecorrerEgreso.Rows(iRecord).Item("CODDEBITO") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next
            Next

            ' The voucher row is kept with ESTADO 1 and every amount zeroed, so its number stays
            ' taken. Insertar's free-number search looks at every PAGORETENCION row, whatever its
            ' ESTADO. The detail rows are removed in the same batch.
            sql = "UPDATE PAGORETENCION SET ESTADO = 1,  " & _
                  "  VALORRENTA = 0, VALORRENTA2 = 0, VALORIVA = 0, " & _
                      " MONTO = 0, BASE = 0, IMPORTE = 0, MONTORENTA = 0, MONTOIVA = 0, EXENTA = 0, FECGRA = GETDATE() " & _
                      " WHERE CODRETEN = " & codRetencion & " " & vbCrLf & _
                      " DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & codRetencion & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Anular Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
            sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
            numero & " Proveedor  = " & sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", codProveedor, codEmpresa), _
            sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), cotizacion1, cotizacion2, _
            fechaMovimiento, Now.ToShortDateString, "", "Importe = " & importe & "", 0, 0, 1, 0, codUsuario, codEmpresa, cmd)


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
            cmd.Parameters.Clear()
            ser.Cerrar(cnn)
        End Try

    End Function
End Class
