' Records a supplier invoice to pay, and every table hung off it, as one database transaction. The
' single method opens a connection and takes the next purchase code. It then reuses one SqlCommand
' whose parameter set is declared once and only re-valued for each statement, so every statement
' runs on the same named transaction. Data flows from the caller's DataTables in a fixed order:
' installments, the payment order, expense lines, payment methods, and then cheques, cards, credit
' notes and withholdings. The last four are matched back to their payment-method row by line
' number. The IVA detail step decides between commit and rollback, and the Finally block closes
' the connection on every exit, including the early returns.
#Region "Imports"

Imports BD.Datos
Imports System.Data.SqlClient

Imports SentFuncionesComunes = BD.Funcion

#End Region

Partial Public Class FacturaAPagarProveedores
#Region "Metodos"
    ''' <summary>
    ''' Stores a supplier invoice and everything attached to it in one transaction: the purchase,
    ''' installments when ModalidadPago is 1, the payment order, expense lines, payment methods
    ''' (cash, cheques, cards, credit notes, withholdings), the IVA detail and an audit entry.
    ''' Returns the new purchase code, or 0 when the IVA detail fails or after an exception.
    ''' </summary>
    Public Function insertar(ByVal codcentrocosto As Long,
         ByVal codcompras As Long, ByVal codigo_moneda As Long, ByVal codigo_usuario As Long,
        ByVal codigo_empresa As Long, ByVal codigo_sucursal As Integer, ByVal codigo_proveedor As Long,
        ByVal codigo_comprobante As Integer, ByVal numero_compra As String, ByVal fecha_compra As String,
        ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal total_exenta As String,
        ByVal total_gravada As String, ByVal total_iva As String, ByVal total_compra As String,
        ByVal total_descuento As String, ByVal numresponsable As String, ByVal Estado As String,
        ByVal detpaganza As DataTable, ByVal tipoGasto As Long, ByVal ModalidadPago As String,
        ByVal detalle_tabla_iva As DataTable, ByVal DescripcionTipoGasto As String, ByVal debe As String,
        ByVal haber As String, ByVal ordenPago As String, ByVal observacion As String,
        ByVal dtGasto As DataTable, ByVal codResponsableGasto As String, detFormaPago As DataTable, detTarjeta As DataTable,
        detCheque As DataTable, detNotaCredito As DataTable, detRetencion As DataTable, ByVal fechaProceso As String,
        ByVal timbrado As String, ByVal desResponsable As String, ByVal desUsuario As String, ByVal porcentajeRet As String,
        ByVal importeRetencion As String, ByVal CodSucursalLogin As Long, ByVal IpMaquina As String) As Long

        ' ultimaOrden starts at 0 and holds the next free payment order number for the company. It
        ' is written into every ORDENPAGOCHEQUE row and into the audit text, not only into a newly
        ' created order.
        Dim ultimaOrden As Long
        ' codigoAux6 is spliced into the COMPRASFORMAPAGO insert as raw SQL text. So it must hold
        ' either the CAJAEGRESOS number read back from the server or the literal text NULL.
        Dim codigoAux6 As String
        Dim estadoCompra As Byte
        Dim codFormaVta22 As Long
        Dim codFormaVta23 As Long
        ' codigoDebito comes from a cheque row's CodDebito. Zero means a new DEBITOS row is
        ' created. Any other value names an existing debit whose amount is increased instead.
        Dim codigoDebito As Long
        ' The connection actually used is whatever ser.Abrir returns. BeginTransaction below needs
        ' it to be open.
        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand
        ' Whatever the caller passes in codcompras is replaced here by max.MaximoMas1 over
        ' COMPRAS.CODCOMPRA. This read runs before the transaction begins. A result of 0 is forced
        ' to 1 just below.
        codcompras = max.MaximoMas1("CODCOMPRA", "COMPRAS", cnn)
        costo_promedio = 0
        Dim trans As SqlTransaction
        If codcompras = 0 Then
            codcompras = 1
        End If
        ' A "0" in debe, haber or codResponsableGasto means no account. It is turned into the
        ' marker text NULL, which the parameter setup maps to DBNull, so the column is stored as
        ' SQL NULL rather than 0.
        If debe = "0" Then
            debe = "NULL"
        End If
        If haber = "0" Then
            haber = "NULL"
        End If
        If codResponsableGasto = "0" Then
            codResponsableGasto = "NULL"
        End If
        ' The transaction is named so both rollback paths can roll it back by that name. cmd must
        ' carry the transaction, because a command on a connection with a pending local
        ' transaction is rejected without it.
        trans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ComprobanteCompras")
        cmd.Connection = cnn
        cmd.Transaction = trans
        Try
            ' Every parameter that any later statement uses is declared here once, many as empty
            ' strings. Later steps only change .Value, so a statement may run with parameters it
            ' does not reference. Prefixing "" & turns a Nothing argument into an empty string.
            cmd.Parameters.AddWithValue("@NUMCOMPRA", "" & numero_compra)
            cmd.Parameters.AddWithValue("@FECHACOMPRA", "" & fecha_compra)
            cmd.Parameters.AddWithValue("@NUMRESPONSABLE", "" & numresponsable)
            cmd.Parameters.AddWithValue("@ESTADO", "" & Estado)
            cmd.Parameters.AddWithValue("@OBSERVACION", "" & observacion)
            cmd.Parameters.AddWithValue("@FECHAPROCESO", "" & fechaProceso)
            cmd.Parameters.AddWithValue("@TIMBRADO", "" & timbrado)
            cmd.Parameters.AddWithValue("@DESRESPONSABLE", "" & desResponsable)
            cmd.Parameters.AddWithValue("@DESUSUARIO", "" & desUsuario)
            cmd.Parameters.AddWithValue("@IPMAQUINA", "" & IpMaquina)
            cmd.Parameters.AddWithValue("@VENCIMIENTO", "")
            cmd.Parameters.AddWithValue("@CUENTA", "")
            cmd.Parameters.AddWithValue("@BENEFICIARIO", "")
            cmd.Parameters.AddWithValue("@NUMERORET", "")
            cmd.Parameters.AddWithValue("@FECHARET", "")
            cmd.Parameters.AddWithValue("@COTIZACION1", "" & cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", "" & cotizacion2)
            cmd.Parameters.AddWithValue("@TOTALEXENTA", "" & total_exenta)
            cmd.Parameters.AddWithValue("@TOTALGRAVADA", "" & total_gravada)
            cmd.Parameters.AddWithValue("@TOTALIVA", "" & total_iva)
            cmd.Parameters.AddWithValue("@TOTALCOMPRA", "" & total_compra)
            cmd.Parameters.AddWithValue("@TOTALDESCUENTO", "" & total_descuento)
            cmd.Parameters.AddWithValue("@MODALIDADPAGO", "" & ModalidadPago)
            ' Only the NULL marker set above becomes DBNull. Any other debe or haber text is sent
            ' unchanged as the account code.
            cmd.Parameters.AddWithValue("@DEBE", If(debe = "NULL", CObj(DBNull.Value), debe))
            cmd.Parameters.AddWithValue("@HABER", If(haber = "NULL", CObj(DBNull.Value), haber))
            cmd.Parameters.AddWithValue("@IMPORTERETENCION", "" & importeRetencion)
            cmd.Parameters.AddWithValue("@PORCENTAJERET", "" & porcentajeRet)
            cmd.Parameters.AddWithValue("@ORDENPAGO", "" & ordenPago)
            cmd.Parameters.AddWithValue("@IMPORTE", "")
            cmd.Parameters.AddWithValue("@IMPORTE2", "")
            cmd.Parameters.AddWithValue("@COTIZ1", "")
            cmd.Parameters.AddWithValue("@COTIZ2", "")
            cmd.Parameters.AddWithValue("@CUOTA", "")
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", "")
            cmd.Parameters.AddWithValue("@MOVIMIENTO", "")
            cmd.Parameters.AddWithValue("@TIPOGASTO", "")
            cmd.Parameters.AddWithValue("@SUCURSALGASTO", "")
            cmd.Parameters.AddWithValue("@CODCONCEPTO", "")
            cmd.Parameters.AddWithValue("@NUMCAJA", "")
            cmd.Parameters.AddWithValue("@CODMONEDAPAGO", "")
            cmd.Parameters.AddWithValue("@LINEA", "")
            cmd.Parameters.AddWithValue("@CODTIPOPAGO", "")
            cmd.Parameters.AddWithValue("@NUMDOC", "")
            cmd.Parameters.AddWithValue("@CODTIPOCHEQUE", "")
            cmd.Parameters.AddWithValue("@CODBANCO", "")
            cmd.Parameters.AddWithValue("@CODTIPODEBITO", "")
            cmd.Parameters.AddWithValue("@CODTARJETA", "")
            cmd.Parameters.AddWithValue("@CODCOMPROBANTERET", "")

            sql = ""
            ' The header insert splices the numeric codes into the text and passes strings and
            ' totals as parameters. RES_CODEMPRESA repeats the company code, FECGRA takes server
            ' time and CODTIPOGASTODET is always NULL. The total strings go as the caller
            ' formatted them, without the separator conversion applied to the detail amounts
            ' below.
            sql = "INSERT INTO COMPRAS(CODCOMPRA, CODMONEDA, CODUSUARIO, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, " &
                "CODCOMPROBANTE, NUMCOMPRA, FECHACOMPRA, NUMRESPONSABLE, RES_CODEMPRESA, COTIZACION1, COTIZACION2, TOTALEXENTA, " &
                "TOTALGRAVADA, TOTALIVA, TOTALCOMPRA,TOTALDESCUENTO, FECGRA, ESTADO, CODTIPOGASTODET, MODALIDADPAGO," &
                "CODCENTRO, CODPLANCUENTADEBE, CODPLANCUENTAHABER,  OBSERVACION, FECHAPROCESO,NROTIMBRADO, IMPORTERETENCION) " &
                " VALUES (" & codcompras & ", " & codigo_moneda & ", " & codigo_usuario & ", " & codigo_empresa & ", " &
                codigo_sucursal & ", " & codigo_proveedor & ", " & codigo_comprobante & ", @NUMCOMPRA, " &
                "@FECHACOMPRA, @NUMRESPONSABLE, " & codigo_empresa & ", @COTIZACION1, @COTIZACION2, " &
                "@TOTALEXENTA, @TOTALGRAVADA, @TOTALIVA, @TOTALCOMPRA, @TOTALDESCUENTO" &
                ", GETDATE(), @ESTADO, NULL, @MODALIDADPAGO," & codcentrocosto & ", @DEBE, @HABER" &
                ",  @OBSERVACION, @FECHAPROCESO , @TIMBRADO, @IMPORTERETENCION )"

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            Dim importeCuota As String
            ' ModalidadPago is a string compared with the integer 1, so VB converts it to a number
            ' first. A non-numeric value throws and ends in the rollback. When it equals 1, one
            ' FACTURAPAGAR row is written per detpaganza row, with SALDOCUOTA starting equal to
            ' IMPORTECUOTA.
            If ModalidadPago = 1 Then
                For i As Integer = 0 To detpaganza.Rows.Count - 1
                    importeCuota = detpaganza.Rows(i)("importe")
                    ' Amounts arrive with "." as thousands separator and "," as decimal separator.
                    ' Removing the dots and then turning the comma into a dot gives text SQL
                    ' Server can convert: "1.234,50" becomes "1234,50" and then "1234.50". The
                    ' same two steps are repeated for every imported amount and exchange rate
                    ' below.
                    importeCuota = importeCuota.Replace(".", "")
                    importeCuota = importeCuota.Replace(",", ".")
                    cmd.Parameters("@VENCIMIENTO").Value = "" & detpaganza.Rows(i)("vencimiento")
                    cmd.Parameters("@CUOTA").Value = detpaganza.Rows(i)("cuota")
                    cmd.Parameters("@IMPORTE").Value = importeCuota
                    sql = ""
                    sql = "INSERT INTO FACTURAPAGAR(CODCOMPRA, NUMEROCUOTA, CODUSUARIO, CODEMPRESA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA, FECGRA) VALUES (" & codcompras & ", @CUOTA, " & codigo_usuario & ", " & "" & codigo_empresa & ", @VENCIMIENTO, @IMPORTE, @IMPORTE, " & "GETDATE())"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next
            End If
            Dim cta As String
            cta = DescripcionTipoGasto
            estadoCompra = 0

            ' The next order number is the company's MAX(NROORDEN) plus 1, so a maximum of 41
            ' gives 42. With no orders MAX returns NULL, adding 1 to it throws, the empty Catch
            ' swallows that and ultimaOrden stays 0, which the Finally turns into 1. The reader is
            ' closed first because the same command must run the next statements.
            sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & codigo_empresa & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            Try
                dr.Read()
                ultimaOrden = dr.Item("MAXORDEN") + 1
            Catch ex As Exception

            Finally
                dr.Close()
                If ultimaOrden = 0 Then
                    ultimaOrden = 1
                End If
            End Try

            sql = ""
            ' A non-blank ordenPago attaches the purchase to that existing order and lowers the
            ' order's SALDO by the invoice total. Otherwise a new ORDENPAGO numbered ultimaOrden
            ' is inserted with ESTADO 0 and SALDO 0, and the purchase is pointed at it. Either
            ' branch sends its two statements as one batch.
            If ordenPago.Trim <> "" Then

                sql = "UPDATE COMPRAS SET NROORDEN = @ORDENPAGO WHERE CODCOMPRA = " & codcompras & " AND CODEMPRESA = " & codigo_empresa &
                        " UPDATE ORDENPAGO SET SALDO = SALDO - @TOTALCOMPRA  WHERE NROORDEN = @ORDENPAGO AND CODEMPRESA = " & codigo_empresa & " "
            Else
                sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO, " &
                " IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA, SALDO) " &
                " VALUES (" & ultimaOrden & ", " & codigo_moneda & ", " & codigo_proveedor & ", " & codigo_sucursal & ", " &
                " @FECHACOMPRA, @OBSERVACION, @TOTALCOMPRA, " & codigo_usuario & ", " &
                " " & codigo_empresa & ", getdate (), @COTIZACION1, @COTIZACION2, " & estadoCompra & ",  " & codcompras & ", 0) " & vbCrLf &
                " UPDATE COMPRAS SET NROORDEN = " & ultimaOrden & " WHERE CODCOMPRA = " & codcompras & "  AND CODEMPRESA = " & codigo_empresa & " "
            End If
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            Dim importeGVExenta As String
            Dim importeGVGravada As String
            Dim tGasto As String
            Dim sucursalgasto As String
            For i As Integer = 1 To dtGasto.Rows.Count
                importeGVExenta = dtGasto.Rows(i - 1)("IMPORTEEXENTA")
                importeGVExenta = importeGVExenta.Replace(".", "")
                importeGVExenta = importeGVExenta.Replace(",", ".")
                importeGVGravada = dtGasto.Rows(i - 1)("IMPORTEGRAVADA")
                importeGVGravada = importeGVGravada.Replace(".", "")
                importeGVGravada = importeGVGravada.Replace(",", ".")
                ' A zero expense type or zero branch is stored as SQL NULL through the same
                ' marker-to-DBNull mapping used for debe and haber.
                If dtGasto.Rows(i - 1)("CODTIPOGASTO") = 0 Then
                    tGasto = "NULL"
                Else
                    tGasto = dtGasto.Rows(i - 1)("CODTIPOGASTO")
                End If
                If dtGasto.Rows(i - 1)("CODSUCURSAL") = 0 Then
                    sucursalgasto = "NULL"
                Else
                    sucursalgasto = dtGasto.Rows(i - 1)("CODSUCURSAL")
                End If
                cmd.Parameters("@IMPORTE").Value = importeGVExenta
                cmd.Parameters("@IMPORTE2").Value = importeGVGravada
                cmd.Parameters("@CODPLANCUENTA").Value = dtGasto.Rows(i - 1)("CODPLANCUENTA")
                cmd.Parameters("@MOVIMIENTO").Value = dtGasto.Rows(i - 1)("MOVIMIENTO")
                cmd.Parameters("@TIPOGASTO").Value = If(tGasto = "NULL", CObj(DBNull.Value), tGasto)
                cmd.Parameters("@SUCURSALGASTO").Value = If(sucursalgasto = "NULL", CObj(DBNull.Value), sucursalgasto)
                sql = " "
                sql = sql & " INSERT INTO COMPRASTIPOGASTO(CODCOMPRA, CODLINEA, CODPLANCUENTA, IMPORTEEXENTA, " &
                " IMPORTEGRAVADA, TIPOMOVIMIENTO, CODTIPOGASTODET,CODSUCURSAL) VALUES(" & codcompras & ", " &
                i & ", @CODPLANCUENTA, @IMPORTE, " &
                "@IMPORTE2, @MOVIMIENTO, @TIPOGASTO, @SUCURSALGASTO )"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            ' The two payment-form codes are resolved once per call, from EFE and from AV. They
            ' fill CODFORCOBRO in the cash egress rows below.
            codFormaVta22 = sentFuncion.Validar_Tabla("CODFORCOBRO", "TIPOFORMACOBRO", "NUMFORCOBRO", "EFE", codigo_empresa)
            codFormaVta23 = sentFuncion.Validar_Tabla("CODFORCOBRO", "TIPOFORMACOBRO", "NUMFORCOBRO", "AV", codigo_empresa)
            Dim table20 As DataTable
            Dim cotizacion01 As String
            Dim cotizacion02 As String
            Dim importeForma As String
            Dim descripcion As String
            sql = ""
            table20 = detFormaPago
            ' Each payment-method row yields one COMPRASFORMAPAGO row whose CODPAGO is the row's
            ' LIN value. The cheque, card, credit note and withholding loops later find their
            ' payment row by the same number.
            For i As Integer = 0 To table20.Rows.Count - 1
                cotizacion01 = table20.Rows(i)("cotizacion1")
                cotizacion02 = table20.Rows(i)("cotizacion2")
                importeForma = table20.Rows(i)("importe")
                cotizacion01 = cotizacion01.Replace(".", "")
                cotizacion01 = cotizacion01.Replace(",", ".")
                cotizacion02 = cotizacion02.Replace(".", "")
                cotizacion02 = cotizacion02.Replace(",", ".")
                importeForma = importeForma.Replace(".", "")
                importeForma = importeForma.Replace(",", ".")
                cmd.Parameters("@IMPORTE").Value = importeForma
                cmd.Parameters("@COTIZ1").Value = cotizacion01
                cmd.Parameters("@COTIZ2").Value = cotizacion02
                cmd.Parameters("@CODMONEDAPAGO").Value = table20.Rows(i)("CODMONEDA")
                cmd.Parameters("@LINEA").Value = table20.Rows(i)("LIN")
                cmd.Parameters("@CODTIPOPAGO").Value = table20.Rows(i)("CODTIPOPAGO")
                ' Cash rows first record a cash-box egress. COMPRASFORMAPAGO.CODEGRESO then points
                ' to it.
                If table20.Rows(i)("NUMTIPOPAGO") = "EFE" Then
                    descripcion = "PAGO DE FACTURA Nº: " & numero_compra
                    cmd.Parameters("@CODCONCEPTO").Value = table20.Rows(i)("CODCONCEPTO")
                    cmd.Parameters("@NUMCAJA").Value = table20.Rows(i)("NUMCAJA")
                    sql = ""
                    ' The batch takes MAX(CODEGRESO)+1 over the whole CAJAEGRESOS table, not per
                    ' company, so a maximum of 900 gives 901. It uses FECHAPROCESO as both
                    ' movement and process date and ends with a SELECT, so the new number can be
                    ' read back.
                    sql = "DECLARE @NUMERO AS NUMERIC(18) " &
                        " SET @NUMERO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM CAJAEGRESOS ) " &
                        "INSERT INTO CAJAEGRESOS(CODEGRESO, CODTIPOEGRESO, NUMCAJA, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2, " &
                        " FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, CODFORCOBRO, FECGRA, CODUSUARIO, CODEMPRESA) VALUES(@NUMERO, " &
                        "@CODCONCEPTO, @NUMCAJA, @IMPORTE, " &
                        " @CODMONEDAPAGO, @COTIZ1, " &
                        "@COTIZ2, @FECHAPROCESO, @FECHAPROCESO, " &
                        " @OBSERVACION, " & codFormaVta22 & ", GETDATE(), " & codigo_usuario & ", " & codigo_empresa & " " &
                        " ) " &
                        "SELECT @NUMERO AS NUMERO "
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader
                    Try
                        dr.Read()
                        codigoAux6 = dr.Item("NUMERO")
                    Catch ex As Exception
                        ' A read failure here is shown in a message box but not rethrown, so the
                        ' loop goes on to the COMPRASFORMAPAGO insert.
                        MsgBox(ex.ToString)
                    Finally
                        dr.Close()
                    End Try
                ElseIf table20.Rows(i)("NUMTIPOPAGO") = "AVXXXX" Then
                    descripcion = "PAGO DE FACTURA Nº: " & numero_compra
                    cmd.Parameters("@CODCONCEPTO").Value = table20.Rows(i)("CODCONCEPTO")
                    cmd.Parameters("@NUMCAJA").Value = table20.Rows(i)("NUMCAJA")
                    sql = ""
                    sql = "DECLARE @NUMERO AS NUMERIC(18) " &
                        " SET @NUMERO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM CAJAEGRESOS ) " &
                        "INSERT INTO CAJAEGRESOS(CODEGRESO, CODTIPOEGRESO, NUMCAJA, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2, " &
                        " FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, CODFORCOBRO, FECGRA, CODUSUARIO, CODEMPRESA) VALUES(@NUMERO, " &
                        "@CODCONCEPTO, @NUMCAJA, @IMPORTE, " &
                        " @CODMONEDAPAGO, @COTIZ1, " &
                        "@COTIZ2, @FECHAPROCESO, @FECHAPROCESO, " &
                        " @OBSERVACION, " & codFormaVta23 & ", GETDATE(), " & codigo_usuario & ", " & codigo_empresa & " " &
                        " ) " &
                        "SELECT @NUMERO AS NUMERO "
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader
                    Try
                        dr.Read()
                        codigoAux6 = dr.Item("NUMERO")
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    Finally
                        dr.Close()
                    End Try
                Else
                    ' Other payment types store no egress link. The literal NULL text lands in
                    ' CODEGRESO.
                    codigoAux6 = "NULL"
                End If
                sql = ""
                sql = "INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, CODEGRESO)" &
                    " VALUES(@LINEA, " & codcompras & ", " &
                    "@CODTIPOPAGO, @CODMONEDAPAGO, @COTIZ1, " &
                    "@COTIZ2, @IMPORTE, " &
                    codigoAux6 & ") "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            sql = ""
            Dim table21 As DataTable
            Dim numLinea As Integer
            Dim existeD As Long
            Dim fechaimprime As Integer
            Dim imprimeCheque As Integer
            table21 = detCheque
            ' Each cheque finds its payment-method row through the linea value. Rows.Find needs
            ' detFormaPago to have a primary key. A missing line returns Nothing, and indexing it
            ' throws, which leads to the rollback. The amount, rates and currency come from that
            ' payment row, not from the cheque row.
            For i As Integer = 0 To table21.Rows.Count - 1
                numLinea = table21.Rows(i)("linea")
                row = detFormaPago.Rows.Find(numLinea)
                cotizacion01 = row("cotizacion1")
                cotizacion02 = row("cotizacion2")
                importeForma = row("importe")
                cotizacion01 = cotizacion01.Replace(".", "")
                cotizacion01 = cotizacion01.Replace(",", ".")
                cotizacion02 = cotizacion02.Replace(".", "")
                cotizacion02 = cotizacion02.Replace(",", ".")
                importeForma = importeForma.Replace(".", "")
                importeForma = importeForma.Replace(",", ".")
                cmd.Parameters("@IMPORTE").Value = importeForma
                cmd.Parameters("@COTIZ1").Value = cotizacion01
                cmd.Parameters("@COTIZ2").Value = cotizacion02
                cmd.Parameters("@CODMONEDAPAGO").Value = row("CODMONEDA")
                cmd.Parameters("@NUMDOC").Value = table21.Rows(i)("NUMERO")
                cmd.Parameters("@CODTIPOCHEQUE").Value = table21.Rows(i)("CODTIPOCHEQUE")
                cmd.Parameters("@CODBANCO").Value = table21.Rows(i)("CODBANCO")
                cmd.Parameters("@CODTIPODEBITO").Value = table21.Rows(i)("CODTIPODEBITO")
                codigoDebito = table21.Rows(i)("CodDebito")
                ' fechaimprime becomes 1 when the cheque falls due after the purchase date and 0
                ' when it is due on that date or earlier. It is stored as DEBITADO. Both dates are
                ' parsed by CDate with the current culture.
                If CDate(table21.Rows(i)("VENCIMIENTO")) > CDate(fecha_compra) Then
                    fechaimprime = 1
                Else : fechaimprime = 0
                End If

                ' IMPRIMECHEQUE for the cheque's debit type decides whether the chequebook's last
                ' number is advanced to the number actually used.
                imprimeCheque = sentFuncion.Descripcion_Tabla("IMPRIMECHEQUE", "TIPODEBITO", "CODTIPODEBITO",
                                                             table21.Rows(i)("CODTIPODEBITO"), codigo_empresa)
                If codigoDebito = 0 Then
                    cmd.Parameters("@CUENTA").Value = "" & table21.Rows(i)("CUENTA")
                    cmd.Parameters("@BENEFICIARIO").Value = "" & table21.Rows(i)("BENEFICIARIO")
                    cmd.Parameters("@VENCIMIENTO").Value = "" & table21.Rows(i)("VENCIMIENTO")
                    ' The batch takes CODDEBITO as MAX+1 over DEBITOS. Starting from @NUMDOC, it
                    ' loops until it finds a cheque number not yet used for this cheque type,
                    ' account, bank and company. If NUMDOC is 100 and 100 and 101 already exist,
                    ' @NUMEROCOMPROBANTE ends as 102. The identity-card and name fields are stored
                    ' as empty strings.
                    sql = " DECLARE @CODIGODEBITO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) SET @CODIGODEBITO = (SELECT ISNULL(MAX(CODDEBITO), 0) + 1 FROM DEBITOS) SET @CONDICION = 10 SET @NUMORDEN = @NUMDOC" &
                            " " &
                            "WHILE @CONDICION = 10 " &
                            vbTab & "BEGIN " &
                            vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODDEBITO),0) FROM DEBITOS " &
                            "       WHERE NUMBOLETA = @NUMORDEN " &
                            "       AND CODTIPOCHEQUE = @CODTIPOCHEQUE  AND NUMCUENTA = @CUENTA " &
                            "       AND CODBANCO = @CODBANCO  AND CODEMPRESA = " & codigo_empresa & " " &
                            vbTab & vbTab & "IF @EXISTE = 0 " &
                            vbTab & vbTab & vbTab & "BEGIN " &
                            vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " &
                            vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " &
                            vbTab & vbTab & vbTab & "END " &
                            vbTab & vbTab & "ELSE " &
                            vbTab & vbTab & vbTab & "BEGIN " &
                            vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " &
                            vbTab & vbTab & vbTab & "END " &
                            vbTab & vbTab & "END " &
                            "INSERT INTO DEBITOS (CODDEBITO, NUMCUENTA, CODBANCO, CODTIPODEBITO, NUMBOLETA, FECHA, IMPORTE, NUMCEDULA, NOMBRE, APELLIDO, AUTORIZADO, CIAUTORIZADO, " &
                            " NOMBREBENE, COTIZACION1, COTIZACION2, CODUSUARIO, CODEMPRESA, FECGRA, CODTIPOCHEQUE, FECHAVENCIMIENTO, DEBITADO, ANULADO) " &
                            " VALUES ( @CODIGODEBITO, @CUENTA, @CODBANCO , @CODTIPODEBITO , " &
                            "@NUMEROCOMPROBANTE, @FECHAPROCESO, @IMPORTE, '', " & "'', '', '', '', @BENEFICIARIO, " & " @COTIZ1, @COTIZ2, " & codigo_usuario & ", " & codigo_empresa & ", GETDATE (), @CODTIPOCHEQUE,  " &
                                " @VENCIMIENTO, " & fechaimprime & ", 0)"

                    If imprimeCheque = 1 Then
                        sql = sql & "UPDATE CHEQUERA SET ULTIMONUMERO =  @NUMEROCOMPROBANTE WHERE CODTIPOCHEQUE = @CODTIPOCHEQUE AND CODEMPRESA = " & codigo_empresa & " " & "AND NUMCUENTA = @CUENTA AND CODBANCO = @CODBANCO"
                    End If

                    ' The closing SELECT returns the new debit code. The Do While keeps the last
                    ' value read into existeD, which the two inserts after this If use.
                    sql = sql & " SELECT @CODIGODEBITO AS CODIGODEBITO "
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader
                    Do While dr.Read
                        existeD = dr.Item("CODIGODEBITO")
                    Loop
                    dr.Close()
                Else
                    ' A nonzero CodDebito means the cheque already exists. Its amount is increased
                    ' by this line and its code is reused, so the links below point to it.
                    sql = " UPDATE DEBITOS SET IMPORTE = IMPORTE + @IMPORTE WHERE CODDEBITO = " & codigoDebito & "  "
                    existeD = codigoDebito
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
                sql = ""
                ' The link row takes CODAFECTADA as MAX+1 over ORDENPAGOCHEQUE. It ties the debit
                ' to ultimaOrden, the number computed from MAX(NROORDEN) before the order step.
                ' IMPORTE and IMPORTEPAGO both receive the line amount.
                sql = "DECLARE @CODAFECTADA NUMERIC(18) SET @CODAFECTADA = (SELECT ISNULL(MAX(CODAFECTADA),0) + 1 FROM ORDENPAGOCHEQUE) " &
                      "INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, NROORDEN, CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO) " &
                      "VALUES (@CODAFECTADA, " & existeD & ", " & ultimaOrden & ", " & codigo_empresa & ", @CODMONEDAPAGO, " &
                      "@COTIZ1, @COTIZ2, @IMPORTE, @IMPORTE)"

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                ' CODPAGO repeats the payment line number, so each issued cheque stays matched to
                ' its COMPRASFORMAPAGO row.
                sql = "INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2)" &
                    " VALUES(" & numLinea & ", " & codcompras & ", " & existeD & ", @CODMONEDAPAGO, @IMPORTE, " &
                    "@COTIZ1, @COTIZ2) "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next

            sql = ""
            Dim table31 As DataTable
            Dim numLinea1 As Integer
            table31 = detTarjeta
            ' Cards follow the cheque pattern. The amount, currency and rates come from the
            ' payment row found by linea, and one COMPRASTARJETAS row is written with the card
            ' code and number.
            For i As Integer = 0 To table31.Rows.Count - 1
                numLinea1 = table31.Rows(i)("linea")
                row = detFormaPago.Rows.Find(numLinea1)
                cotizacion01 = row("cotizacion1")
                cotizacion02 = row("cotizacion2")
                importeForma = row("importe")
                cotizacion01 = cotizacion01.Replace(".", "")
                cotizacion01 = cotizacion01.Replace(",", ".")
                cotizacion02 = cotizacion02.Replace(".", "")
                cotizacion02 = cotizacion02.Replace(",", ".")
                importeForma = importeForma.Replace(".", "")
                importeForma = importeForma.Replace(",", ".")
                cmd.Parameters("@CODTARJETA").Value = table31.Rows(i)("CODTARJETA")
                cmd.Parameters("@NUMDOC").Value = table31.Rows(i)("NUMERO")
                cmd.Parameters("@IMPORTE").Value = importeForma
                cmd.Parameters("@CODMONEDAPAGO").Value = row("CODMONEDA")
                cmd.Parameters("@COTIZ1").Value = cotizacion01
                cmd.Parameters("@COTIZ2").Value = cotizacion02
                sql = " "
                sql = "INSERT COMPRASTARJETAS(CODPAGO, CODCOMPRA, CODTARJETA, NUMTARJETA, IMPORTE, CODMONEDA, " &
                    "COTIZACION1, COTIZACION2) VALUES(" & numLinea1 & ", " & codcompras & ", @CODTARJETA, @NUMDOC, @IMPORTE, @CODMONEDAPAGO, @COTIZ1, @COTIZ2) "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            Dim codComprobanteNC As Long
            ' The credit-note comprobante code is resolved once with a column argument that
            ' carries its own PAGOS = 1 condition. Every COMPRASNOTACREDITO row of this call gets
            ' the same code.
            codComprobanteNC = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "PAGOS = 1 AND NCREDITO", 1, codigo_empresa)

            sql = ""
            Dim table41 As DataTable
            Dim numLinea2 As Integer
            table41 = detNotaCredito
            ' One COMPRASNOTACREDITO row is written per credit note. Its amount and currency come
            ' from the matching payment row, and its number comes from the note row.
            For i As Integer = 0 To table41.Rows.Count - 1
                numLinea2 = table41.Rows(i)("linea")
                row = detFormaPago.Rows.Find(numLinea2)
                cotizacion01 = row("cotizacion1")
                cotizacion02 = row("cotizacion2")
                importeForma = row("importe")
                cotizacion01 = cotizacion01.Replace(".", "")
                cotizacion01 = cotizacion01.Replace(",", ".")
                cotizacion02 = cotizacion02.Replace(".", "")
                cotizacion02 = cotizacion02.Replace(",", ".")
                importeForma = importeForma.Replace(".", "")
                importeForma = importeForma.Replace(",", ".")

                cmd.Parameters("@NUMDOC").Value = table41.Rows(i)("NUMERO")
                cmd.Parameters("@IMPORTE").Value = importeForma
                cmd.Parameters("@CODMONEDAPAGO").Value = row("CODMONEDA")
                cmd.Parameters("@COTIZ1").Value = cotizacion01
                cmd.Parameters("@COTIZ2").Value = cotizacion02
                sql = ""
                sql = "INSERT COMPRASNOTACREDITO(CODPAGO, CODCOMPRA, CODCOMPROBANTE, NUMNOTACREDITO, IMPORTE, CODMONEDA, " &
                    "COTIZACION1, COTIZACION2) VALUES(" & numLinea2 & ", " & codcompras & ", " & codComprobanteNC & ", " &
                    "@NUMDOC, @IMPORTE, " &
                    "@CODMONEDAPAGO, " &
                    "@COTIZ1, " &
                    "@COTIZ2) "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            sql = ""
            Dim table51 As DataTable
            Dim numLinea51 As Integer
            Dim codigoRet As Long
            table51 = detRetencion
            ' Each withholding writes three rows in this order: PAGORETENCION, PAGORETENFACTURA,
            ' then COMPRASRETENCION. The last two need the codigoRet returned by the first.
            For i As Integer = 0 To table51.Rows.Count - 1
                numLinea51 = table51.Rows(i)("LINEA")
                row = detFormaPago.Rows.Find(numLinea51)
                cotizacion01 = row("cotizacion1")
                cotizacion02 = row("cotizacion2")
                importeForma = row("importe")
                cotizacion01 = cotizacion01.Replace(".", "")
                cotizacion01 = cotizacion01.Replace(",", ".")
                cotizacion02 = cotizacion02.Replace(".", "")
                cotizacion02 = cotizacion02.Replace(",", ".")
                importeForma = importeForma.Replace(".", "")
                importeForma = importeForma.Replace(",", ".")
                cmd.Parameters("@NUMERORET").Value = "" & table51.Rows(i)("NUMERORET")
                cmd.Parameters("@FECHARET").Value = "" & table51.Rows(i)("FECHARET")
                cmd.Parameters("@IMPORTE").Value = importeForma
                cmd.Parameters("@CODMONEDAPAGO").Value = row("CODMONEDA")
                cmd.Parameters("@COTIZ1").Value = cotizacion01
                cmd.Parameters("@COTIZ2").Value = cotizacion02
                cmd.Parameters("@CODCOMPROBANTERET").Value = table51.Rows(i)("CODCOMPROBANTERET")
                sql = ""
                ' The batch takes CODRETEN as MAX+1 over PAGORETENCION and stores the invoice
                ' totals as exenta, IVA, amount and base. The line amount goes to both IMPORTE and
                ' MONTOIVA, with the rent fields at 0. SUBSTRING(@NUMERORET, 7, 7) takes seven
                ' characters from position 7, stores them as NUMEROEMISION and also as ULTIMO in
                ' the DETPC row for this machine's IP, the company, the login branch and the
                ' withholding comprobante.
                sql = " DECLARE @CODIGO AS NUMERIC(25) " & vbCrLf &
                      "SET @CODIGO = (SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION) " & vbCrLf &
                      "INSERT INTO PAGORETENCION (CODRETEN, CODUSUARIO, CODEMPRESA, CODSUCURSAL, NUMRETEN, FECHA, " & vbCrLf &
                      " CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA, " & vbCrLf &
                      " CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE) " & vbCrLf &
                      " VALUES (@CODIGO, " & codigo_usuario & ", " & codigo_empresa & ", " & codigo_sucursal & ", " &
                      "@NUMERORET, @FECHARET, " &
                      "" & vbCrLf &
                      " 'RETENCION GENERADA POR FACTURA A PAGAR', 0, 0, @TOTALEXENTA, " &
                      "@TOTALIVA, @TOTALCOMPRA, @TOTALGRAVADA, @IMPORTE, " &
                      "@DESRESPONSABLE, @DESUSUARIO, GETDATE(), " & codigo_proveedor & " ," & codigo_moneda & ", @COTIZ1, " &
                      "@COTIZ2, " & vbCrLf &
                      " @FECHARET, SUBSTRING(@NUMERORET, 7,7), 0, 0, @IMPORTE, @CODCOMPROBANTERET )" & vbCrLf &
                      "UPDATE DETPC SET ULTIMO =  SUBSTRING(@NUMERORET, 7,7) " & vbCrLf &
                      "WHERE IP = @IPMAQUINA AND CODEMPRESA = " & codigo_empresa & "  " & vbCrLf &
                      "AND CODSUCURSAL = " & CodSucursalLogin & " AND CODCOMPROBANTE = @CODCOMPROBANTERET  " & vbCrLf &
                      "SELECT @CODIGO AS CODIGO "
                cmd.CommandText = sql
                dr = cmd.ExecuteReader()
                ' codigoRet is only read when the batch returns rows. The reader must be closed
                ' before the next statement runs on the same command.
                If dr.HasRows Then
                    dr.Read()
                    codigoRet = dr.Item("CODIGO")

                    dr.Close()
                End If

                sql = ""
                ' The invoice-level link stores the totals in the invoice currency and rates.
                ' porcentajeRet goes to PORCENTAJEIVA and the line amount to IMPORTEIVA, while the
                ' rent fields, CODTIPORETEN and CUOTA get 0 or NULL.
                sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf &
                      " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf &
                      " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf &
                      " VALUES(" & codigoRet & ", NULL, " & codcompras & ", @TOTALCOMPRA, " & vbCrLf &
                      " " & codigo_moneda & ", @COTIZACION1, @COTIZACION2, " & vbCrLf &
                      " @PORCENTAJERET, @IMPORTE, 0, 0, " & vbCrLf &
                      " @TOTALGRAVADA, @TOTALIVA, @TOTALEXENTA, @TOTALCOMPRA, 0) "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                ' The payment-side link reuses the line number as CODPAGO and the new codigoRet,
                ' with the amount and currency of the matching payment row.
                sql = "INSERT COMPRASRETENCION(CODPAGO, CODCOMPRA, CODRETEN, IMPORTE, CODMONEDA, " &
                    "COTIZACION1, COTIZACION2) VALUES(" & numLinea51 & ", " &
                    "" & codcompras & ", " & codigoRet & ", " &
                    "@IMPORTE, " &
                    "@CODMONEDAPAGO, " &
                    "@COTIZ1, " &
                    "@COTIZ2) "

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            ' The parameters are cleared so that InsertardetalleMIVA gets the same command and
            ' transaction with no leftover parameters. Commit happens only if it returns True; on
            ' False the named transaction is rolled back and 0 is returned.
            cmd.Parameters.Clear()
            If (InsertardetalleMIVA(detalle_tabla_iva, trans, cnn, cmd, "", "", codcompras)) Then

                ' The audit entry is only written once the IVA detail has succeeded, and before
                ' the commit. Its text combines branch, comprobante, supplier name and currency
                ' descriptions, and it carries "Orden Pago Nro." with ultimaOrden and the
                ' installment row count. cmd is handed to it.
                auditoria.InsertarMovimiento("Factura a Pagar a Proveedores",
                                             sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL",
                                                                           "CODSUCURSAL", codigo_sucursal,
                                                                           codigo_empresa),
                                             sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE",
                                                                           "CODCOMPROBANTE", codigo_comprobante,
                                                                           codigo_empresa) & " Proveedor= " &
                                             sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)",
                                                                           "PROVEEDOR", "CODPROVEEDOR", codigo_proveedor,
                                                                           codigo_empresa) & " Modalidad Pago = " &
                                             ModalidadPago,
                                             numero_compra,
                                             sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA",
                                                                           codigo_moneda, codigo_empresa), cotizacion1,
                                             cotizacion2, fecha_compra, fechaProceso, "Orden Pago Nro. " & ultimaOrden,
                                             total_compra, detpaganza.Rows.Count, 1, 0, 0, codigo_usuario, codigo_empresa, cmd)
                ' Commit comes last, so an exception in any earlier step, the audit included, goes
                ' to the Catch with nothing committed.
                trans.Commit()
            Else
                trans.Rollback("ComprobanteCompras")
                Return 0
            End If

            Return codcompras
        Catch ex As Exception
            ' Any exception shows its text and then rolls back by the transaction's name. If that
            ' rollback itself raises a SqlException, it is shown too. The method returns 0 in
            ' every branch of this handler.
            MsgBox(ex.ToString)
            Try
                trans.Rollback("ComprobanteCompras")
            Catch ex2 As SqlException
                MsgBox(ex2.ToString)
                If Not trans.Connection Is Nothing Then
                    Return 0

                End If
            End Try
            Return 0
        Finally
            ' Finally runs after every Return, so the connection is closed whether the method
            ' returns the new code or 0.
            cnn.Close()
        End Try

    End Function

#End Region

End Class
