' Saves a payment sheet (planilla) for a set of purchase lines, together with its detail rows,
' withholding records and payment-method entries, running each SQL batch under one transaction on
' the shared command. InsertarNuevo runs three batches in order on cmd. The first picks the sheet
' code and number and advances the DETPC counter. The second inserts one PLANILLADETALLE row per
' line of detalles. The third is built while walking detalles again and inserts withholdings,
' advances the withholding counter and adds COMPRASFORMAPAGO entries for withholdings and purchase
' returns. Text amounts written as "1.234,56" become invariant literals through LiteralNumerico
' before being spliced into the SQL, and the method returns the new sheet code on commit or 0
' after a rollback.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports BD.Serconex
Imports Funcion.sfconex
Imports SentAuditoria.SentAuditoria

Partial Public Class SentPlanilla

    ''' <summary>
    ''' Every line of detalles must have the columns read below (Codcompra, Nro. Cuota, Nro.
    ''' Proveedor, Retencion, Porcentaje, EXISTERET, NRORET, VALORIVA, MONTO, GRAVADA, BASE, EXENTA,
    ''' IMPORTECOMPRA, IMPORTEIVA). A missing column throws inside the Try, which rolls everything
    ''' back. Ip picks which DETPC counter row supplies both the sheet number and the withholding
    ''' numbers.
    ''' </summary>
    Public Function InsertarNuevo(ByVal codusuario As Long, _
    ByVal codempresa As Long, _
    ByVal codmoneda As Long, _
    ByVal codcomprobante As Long, _
    ByVal numplanilla As String, _
    ByVal fechaplanilla As String, _
    ByVal cotizacion1 As String, _
    ByVal cotizacion2 As String, _
    ByVal totalfacturas As String, _
    ByVal totalretencion As String, _
    ByVal totalplanilla As String, _
    ByVal codsucursal As Long, _
    ByVal Ip As String, _
    ByVal detalles As DataTable, _
    ByVal TotalExenta As Long, _
    ByVal NroTimbrado As Long, _
    ByVal totalGravadaCompra As Long, _
    ByVal TotalIvaCompra As Long, _
    ByVal totalExentaCompra As Long, _
    ByVal PorcentajeIva As Long, _
    ByVal SucursalTimbrado As String, _
    ByVal CajaTimbrado As String _
    ) As Long

        ' sqlc, myTrans, cmd, dr and sql are not declared in this method, so their state lives
        ' beyond this call. Every statement below reuses this one command bound to the open
        ' transaction.
        sqlc = ser.Abrir
        ' The name "Insertar" is the one passed to Rollback in the Catch. ReadCommitted is the
        ' isolation level under which the MAX()+1 code generation below runs.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Insertar")
        ' SqlCommand refuses to execute on a connection with a pending local transaction unless
        ' Transaction is set, so both assignments must precede the first Execute call.
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Dim codigodisponible As Long
        ' The looked-up value is spliced unquoted into the SQL as CODCOMPROBANTE of each
        ' PAGORETENCION row. The ISNULL in the selected expression returns 0 when that column is
        ' null.
        Dim TipoRet As String = sentFuncion.Descripcion_Tabla("ISNULL(CODCOMPROBANTE,0)", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codempresa)

        Dim codigo As Long = 0
        Dim concepto As String = ""
        Dim Porcenren As Long = 0

        Dim nrofactura As Long
        Dim ImporteSaldo As String
        Dim NumRetencion As String
        Dim totalrenta As Long

        ' Turns grouped decimal-comma text into dot-decimal text by dropping the dots first and
        ' then turning the comma into a dot, e.g. "1.234,56" → "1234,56" → "1234.56". Reversing
        ' the two Replace calls would delete the decimal point.
        cotizacion1 = cotizacion1.Replace(".", "")
        cotizacion1 = cotizacion1.Replace(",", ".")
        cotizacion2 = cotizacion2.Replace(".", "")
        cotizacion2 = cotizacion2.Replace(",", ".")
        totalfacturas = totalfacturas.Replace(".", "")
        totalfacturas = totalfacturas.Replace(",", ".")
        totalretencion = totalretencion.Replace(".", "")
        totalretencion = totalretencion.Replace(",", ".")
        totalplanilla = totalplanilla.Replace(".", "")
        totalplanilla = totalplanilla.Replace(",", ".")

        Try
            ' Decimal.Parse in LiteralNumerico throws on anything that is not a number, and
            ' because this is inside the Try such a value rolls back the transaction before any
            ' row is written.
            cotizacion1 = LiteralNumerico(cotizacion1)
            cotizacion2 = LiteralNumerico(cotizacion2)
            totalfacturas = LiteralNumerico(totalfacturas)
            totalretencion = LiteralNumerico(totalretencion)
            totalplanilla = LiteralNumerico(totalplanilla)
            sql = ""

            ' Batch one: @CODIGO is the next CODPLANILLA, and @NUMORDEN starts at DETPC.ULTIMO+1
            ' (or 1 when ULTIMO is null). The loop then steps past numbers already used for this
            ' comprobante and branch; a nonzero MAX(CODPLANILLA) means the number is taken.
            ' Example: ULTIMO 41, number 42 already used, 43 free → the sheet gets 43.
            sql = "DECLARE @EXISTE INTEGER, @CONDICION INTEGER, @NUMEROCOMPROBANTE NUMERIC(18,0), @NUMORDEN NUMERIC(18,0), @CODIGO AS NUMERIC(18) " & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLA), 0) + 1 FROM PLANILLA) " & _
            "SET @CONDICION = 10 " & _
            "SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " & _
                            "WHERE D.CODEMPRESA = " & codempresa & " AND D.CODSUCURSAL = " & codsucursal & " AND D.IP = @IP_PC " & _
                            "AND D.CODCOMPROBANTE = " & codcomprobante & ") " & _
            "WHILE @CONDICION = 10 " & _
            "	BEGIN " & _
            "		SELECT @EXISTE=ISNULL(MAX(CODPLANILLA),0) FROM PLANILLA  " & _
            "    WHERE NUMPLANILLA = @NUMORDEN AND CODCOMPROBANTE = " & codcomprobante & " AND CODSUCURSAL = " & codsucursal & " " & _
            "		IF @EXISTE = 0 " & _
            "			BEGIN " & _
            "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
            "				SET @CONDICION=20 " & _
            "			END " & _
            "		ELSE " & _
            "			BEGIN " & _
            "				SET @NUMORDEN=@NUMORDEN + 1 " & _
            "	 		END " & _
            "		END "

            ' When the loop exits, @NUMORDEN equals the chosen @NUMEROCOMPROBANTE, so DETPC.ULTIMO
            ' is set to the number just used. The final SELECT hands back both the new code and
            ' that number.
            sql = sql & "INSERT INTO PLANILLA(CODPLANILLA,CODCOMPROBANTE,NUMPLANILLA,FECHAPLANILLA,CODMONEDA,CODSUCURSAL, COTIZACION1,COTIZACION2,TOTALFACTURAS,TOTALRETENCION,TOTALPLANILLA,CODUSUARIO,CODEMPRESA,FECGRA) " & _
            " VALUES (@CODIGO," & codcomprobante & ",@NUMEROCOMPROBANTE,@FECHA_PLANILLA, " & _
            " " & codmoneda & "," & codsucursal & "," & cotizacion1 & ", " & cotizacion2 & "," & totalfacturas & "," & totalretencion & "," & totalplanilla & "," & codusuario & ", " & codempresa & ", GETDATE()) " & _
            "UPDATE DETPC SET ULTIMO = @NUMORDEN WHERE IP = @IP_PC AND CODEMPRESA = " & codempresa & " AND CODSUCURSAL = " & codsucursal & " AND CODCOMPROBANTE = " & codcomprobante & " " & _
            "SELECT @CODIGO AS CODIGO, @NUMORDEN as ULTIMO "
            'CONTROLAR EL NRO. DE PLANILLA DE ACUERDO AL COMPROBANTE

            cmd.CommandText = sql
            ' Only @IP_PC and @FECHA_PLANILLA are bound. Every other value in this batch is
            ' concatenated as text.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP_PC", Ip)
            cmd.Parameters.AddWithValue("@FECHA_PLANILLA", fechaplanilla)

            ' INSERT and UPDATE return no result sets, so the closing SELECT is the first result
            ' set read here. If it had no row, codigo would stay 0 and the details would point at
            ' sheet 0.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' codigo becomes CODPLANILLA of every detail row and is the method's return value.
                ' codigodisponible is only used in the withholding concept text.
                codigo = dr.Item("CODIGO")
                codigodisponible = dr.Item("ULTIMO")
            End If
            ' The reader must be closed before cmd runs again on the same connection.
            dr.Close()
            cmd.Parameters.Clear()

            '*********************** INSERTO DETALLE

            Dim codvalidar As Long
            Dim importepago As String
            Dim SaldoImporte As String
            Dim Porcenretener As String

            ' Batch two declares @CODIGO once and reassigns it for each line, since T-SQL does not
            ' allow the same variable to be declared twice in one batch.
            sql = "DECLARE @CODIGO NUMERIC(18,0) "

            codvalidar = 0
            ' For each line the MODALIDADPAGO lookup for the purchase selects the insert form. A
            ' result of 1 keeps the instalment number and marks the instalment in FACTURAPAGAR;
            ' any other result stores instalment 0 and touches FACTURAPAGAR not at all.
            For i As Integer = 0 To detalles.Rows.Count - 1 Step 1
                codvalidar = sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detalles.Rows(i).Item("Codcompra"), codempresa)
                ' The same "1.234,56" → "1234.56" normalization as the header amounts, applied per
                ' line to payment, withholding, balance and percentage.
                importepago = detalles.Rows(i).Item("importe pago")
                importepago = importepago.Replace(".", "")
                importepago = importepago.Replace(",", ".")
                NumRetencion = detalles.Rows(i).Item("Retencion")
                NumRetencion = NumRetencion.Replace(".", "")
                NumRetencion = NumRetencion.Replace(",", ".")
                SaldoImporte = detalles.Rows(i).Item("Saldo Factura")
                SaldoImporte = SaldoImporte.Replace(".", "")
                SaldoImporte = SaldoImporte.Replace(",", ".")
                Porcenretener = detalles.Rows(i).Item("Porcentaje")
                Porcenretener = Porcenretener.Replace(".", "")
                Porcenretener = Porcenretener.Replace(",", ".")
                importepago = LiteralNumerico(importepago)
                NumRetencion = LiteralNumerico(NumRetencion)
                SaldoImporte = LiteralNumerico(SaldoImporte)
                Porcenretener = LiteralNumerico(Porcenretener)


                If codvalidar = 1 Then


                    ' Each statement reads MAX(CODPLANILLADET) after the previous INSERT of the
                    ' same batch, so lines get consecutive codes. Example: with MAX 100, three
                    ' lines get 101, 102 and 103.
                    sql = sql & "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLADET),0) + 1 FROM PLANILLADETALLE) INSERT INTO PLANILLADETALLE(CODPLANILLADET,CODPLANILLA,CODCOMPRA,NUMEROCUOTA,IMPORTE,IMPORTERETENCION,SALDO,PORCENRETEN,CODPROVEEDOR)" & _
                    " VALUES (@CODIGO," & codigo & ", " & LiteralNumerico(detalles.Rows(i).Item("Codcompra")) & ", " & LiteralNumerico(detalles.Rows(i).Item("Nro. Cuota")) & ", " & "" & SaldoImporte & " , " & NumRetencion & " , " & importepago & ", " & Porcenretener & "," & LiteralNumerico(detalles.Rows(i).Item("Nro. Proveedor")) & "  ) " & vbCrLf
                    ' DataTable column lookup ignores case when names are unique, so "CODCOMPRA"
                    ' and "NRO. CUOTA" find the same columns as "Codcompra" and "Nro. Cuota".
                    sql = sql & "UPDATE FACTURAPAGAR SET RET = 2 WHERE CODCOMPRA = " & LiteralNumerico(detalles.Rows(i).Item("CODCOMPRA")) & " AND NUMEROCUOTA = " & LiteralNumerico(detalles.Rows(i).Item("NRO. CUOTA")) & " " & vbCrLf

                Else

                    sql = sql & "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLADET),0) + 1 FROM PLANILLADETALLE) INSERT INTO PLANILLADETALLE(CODPLANILLADET,CODPLANILLA,CODCOMPRA,NUMEROCUOTA,IMPORTE,IMPORTERETENCION,SALDO,PORCENRETEN,CODPROVEEDOR)" & _
                    " VALUES (@CODIGO," & codigo & ", " & LiteralNumerico(detalles.Rows(i).Item("Codcompra")) & ", 0, " & "" & SaldoImporte & " , " & NumRetencion & " , " & importepago & ", " & Porcenretener & "," & LiteralNumerico(detalles.Rows(i).Item("Nro. Proveedor")) & "  ) " & vbCrLf


                End If

            Next

            ' With no lines in detalles the batch holds only the DECLARE, which runs and writes
            ' nothing.
            cmd.CommandText = sql

            cmd.ExecuteNonQuery()


            Dim contadorbucle As Integer = 0
            sql = ""
            Dim contadoriva As Integer
            Dim nroproveedor As String
            Dim fechacompra As String
            Dim NumFactu As String
            ' Batch three's variables are declared once, before the loop, because each line's
            ' statements are appended to the same batch and reuse them.
            sql = "DECLARE @TOTALIVA NUMERIC(18,5), @BASE NUMERIC(18,5), @CODRETEN NUMERIC (18,0), @MONTO NUMERIC (18,5), @IMPORTE NUMERIC(18,5), @PORCENTAJE NUMERIC(3,0),@NUMRETEN CHAR (10), @CODTIPORETEN NUMERIC(9,0), @CODPAGO NUMERIC(18,0),  @NUMEROCOMPROBANTE1 AS VARCHAR(25) "

            Dim EXISTERET As Long
            ' Collects the per-line named parameters. They are attached to cmd only when the whole
            ' batch runs.
            Dim parametros As New List(Of SqlParameter)
            For i As Integer = 0 To detalles.Rows.Count - 1

                ' Values captured from the first line only.
                If i = 0 Then

                    nroproveedor = detalles.Rows(i).Item("NRO. PROVEEDOR")
                    fechacompra = detalles.Rows(i).Item("FECHA DE COMPRA")
                    contadoriva = 0

                End If
                Dim nombreUsuario = sentFuncion.Descripcion_Tabla("DESUSUARIO", "USUARIO", "CODUSUARIO", codusuario, codempresa)
                ' The same text for every line, e.g. "Retencion generada por Planilla de Pagos Nº
                ' 43". It is spliced inside single quotes in the first withholding branch.
                concepto = "Retencion generada por Planilla de Pagos Nº " & codigodisponible & ""

                NumRetencion = detalles.Rows(i).Item("Retencion")
                NumRetencion = NumRetencion.Replace(".", "")
                NumRetencion = NumRetencion.Replace(",", ".")
                NumRetencion = LiteralNumerico(NumRetencion)

                Porcenretener = detalles.Rows(i).Item("Porcentaje")
                Porcenretener = Porcenretener.Replace(".", "")
                Porcenretener = Porcenretener.Replace(",", ".")
                Porcenretener = LiteralNumerico(Porcenretener)
                EXISTERET = detalles.Rows(i).Item("EXISTERET")
                ' A withholding is written only for lines with a nonzero Retencion whose EXISTERET
                ' is 0. Both operands of And are always evaluated.
                If detalles.Rows(i).Item("Retencion") <> 0 And detalles.Rows(i).Item("EXISTERET") = 0 Then

                    ' A nonzero percentage takes the withholding type with PRIORIDAD=1 and stores
                    ' the percentage. Zero takes the 'REN' type, stores the amount in the renta
                    ' columns and uses percentage 0.
                    If Porcenretener <> 0 Then

                        contadoriva = 1

                        Dim IvaRetencion As String = detalles.Rows(i).Item("VALORIVA")
                        IvaRetencion = IvaRetencion.Replace(".", "")
                        IvaRetencion = IvaRetencion.Replace(",", ".")
                        Dim montoret As String = detalles.Rows(i).Item("MONTO")
                        montoret = montoret.Replace(".", "")
                        montoret = montoret.Replace(",", ".")
                        Dim bases As String = detalles.Rows(i).Item("GRAVADA")
                        bases = bases.Replace(".", "")
                        bases = bases.Replace(",", ".")
                        IvaRetencion = LiteralNumerico(IvaRetencion)
                        montoret = LiteralNumerico(montoret)
                        bases = LiteralNumerico(bases)
                        ' Suffixing the line index (@NRORET0, @NRORET1…) keeps names unique within
                        ' one batch. The row's NRORET value is what goes into NUMRETEN.
                        parametros.Add(New SqlParameter("@NRORET" & i, detalles.Rows(i).Item("NRORET")))
                        parametros.Add(New SqlParameter("@RESPONSABLE" & i, nombreUsuario))

                        ' @CODRETEN is MAX+1 over PAGORETENCION and @NUMRETEN is the RET counter
                        ' in DETPC plus 1. Both are recomputed per line after the previous line's
                        ' INSERT and UPDATE, so ULTIMO 7 gives 8 to the first line and 9 to the
                        ' next.
                        sql = sql & " SELECT @CODRETEN=(ISNULL(MAX(CODRETEN),0)+ 1) FROM PAGORETENCION SELECT @NUMRETEN =ULTIMO +1 FROM DETPC WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL=" & codsucursal & " AND CODEMPRESA= " & codempresa & " AND IP= @IP_PC SELECT @NUMEROCOMPROBANTE1 = @SUC_TIMBRADO + @CAJA_TIMBRADO + CAST ( @NUMRETEN AS VARCHAR (19)) FROM DETPC " & vbCrLf & _
                           " INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, " & _
                                    " VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA,CODPROVEEDOR,CODMONEDA, COTIZACION1,COTIZACION2, " & _
                                    " FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE, NROTIMBRADO) VALUES (@CODRETEN, " & codusuario & " ," & codempresa & "," & codsucursal & ",@NRORET" & i & ",@FECHA_PLANILLA ,'" & concepto & "', 0, 0, " & LiteralNumerico(detalles.Rows(i).Item("EXENTA")) & ", " & "" _
                                    & IvaRetencion & ", " & montoret & ", " & bases & " ," & NumRetencion & ", @RESPONSABLE" & i & "," _
                                    & " '' ,GETDATE()," & " " & LiteralNumerico(detalles.Rows(i).Item("Nro. Proveedor")) & ", " & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & ", " & " @FECHA_PLANILLA, @NUMRETEN, 0, 0, " & NumRetencion & "," & TipoRet & ", '" & NroTimbrado & "') " & vbCrLf & _
                                    " "
                        ' Advancing ULTIMO inside the batch is what makes the next line's SELECT
                        ' yield the following number. @NUMRETEN is CHAR(10), hence the cast back
                        ' to INT.
                        sql = sql & " UPDATE DETPC SET ULTIMO=cast(@NUMRETEN AS INT) WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL =" & codsucursal & "  AND CODEMPRESA= " & codempresa & " AND IP= @IP_PC "

                        ' The type row chosen here also fills CODTIPORETEN of the PAGORETENFACTURA
                        ' insert that follows.
                        sql = sql & " SELECT @CODTIPORETEN=CODTIPORETEN FROM TIPORETENCION WHERE PRIORIDAD=1 INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE,FECGRA)  VALUES(@CODRETEN, " & codusuario & " ," & codempresa & ",@CODTIPORETEN," & NumRetencion & "," & Porcenretener & ",GETDATE() )" & vbCrLf & " "

                        Dim ImporteCompraRenta As String = detalles.Rows(i).Item("IMPORTECOMPRA")
                        ImporteCompraRenta = ImporteCompraRenta.Replace(".", "")
                        ImporteCompraRenta = ImporteCompraRenta.Replace(",", ".")
                        ImporteCompraRenta = LiteralNumerico(ImporteCompraRenta)
                        Dim ImporteCompraIva As String = detalles.Rows(i).Item("IMPORTEIVA")
                        ImporteCompraIva = ImporteCompraIva.Replace(".", "")
                        ImporteCompraIva = ImporteCompraIva.Replace(",", ".")
                        ImporteCompraIva = LiteralNumerico(ImporteCompraIva)
                        Porcenretener = detalles.Rows(i).Item("Porcentaje")
                        Porcenretener = Porcenretener.Replace(".", "")
                        Porcenretener = Porcenretener.Replace(",", ".")
                        Porcenretener = LiteralNumerico(Porcenretener)
                        ' IMPORTECOMPRA fills IMPMONEDACOMPRA, IMPCOMPRARETENIDA and TOTALMR. The
                        ' withheld amount goes to IMPORTEIVA, GRAVADA to GRAVADAMR, and renta
                        ' columns are 0.
                        sql = sql & "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA, IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, " & _
                        " PORCENTAJEIVA, CUOTA, IMPCOMPRARETENIDA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, GRAVADAMR, IVAMR, EXENTAMR, TOTALMR) " & _
                        " VALUES(@CODRETEN,@CODTIPORETEN," & LiteralNumerico(detalles.Rows(i).Item("Codcompra")) & ", " & ImporteCompraRenta & "," & codmoneda & "," _
                        & cotizacion1 & ", " & cotizacion2 & ", " & Porcenretener & ", " & LiteralNumerico(detalles.Rows(i).Item("Nro. Cuota")) & ", " & ImporteCompraRenta & ", " _
                        & NumRetencion & ", 0, 0, " & " " & bases & "," & ImporteCompraIva & ", " & LiteralNumerico(detalles.Rows(i).Item("EXENTA")) & ", " _
                        & ImporteCompraRenta & "  ) " & vbCrLf & " "

                        ' The returned value is used as CODTIPOPAGO of the payment entry.
                        Dim codtipopagoplanilla As Long = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "RET", codempresa)
                        Dim validarForma As Long = sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detalles.Rows(i).Item("Codcompra"), codempresa)
                        ' The payment entry for the withheld amount is added only when the
                        ' MODALIDADPAGO lookup gives 0.
                        If validarForma = 0 Then
                            ' CODPAGO is numbered per purchase. With codes 1 and 2 already on the
                            ' purchase, this entry gets 3, and a later entry for the same purchase
                            ' in the batch gets 4.
                            sql = sql & " set @CODPAGO =( select isnull(max(codpago),0) + 1 from COMPRASFORMAPAGO where codcompra = " & LiteralNumerico(detalles.Rows(i).Item("Codcompra")) & ") " & vbCrLf _
                            & " INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, " _
                            & " CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE) " _
                            & " VALUES(@CODPAGO , " & LiteralNumerico(detalles.Rows(i).Item("Codcompra")) & ", " & codtipopagoplanilla & ", " & " " & codmoneda & ", " & cotizacion1 & ", " & cotizacion2 & ", " & " " & NumRetencion & ") "
                        End If
                    Else

                        ' BASE is normalized here, but GRAVADAMR below is taken from the GRAVADA
                        ' column directly.
                        Dim IvaRetencion As String = detalles.Rows(i).Item("VALORIVA")
                        IvaRetencion = IvaRetencion.Replace(".", "")
                        IvaRetencion = IvaRetencion.Replace(",", ".")

                        Dim montoret As String = detalles.Rows(i).Item("MONTO")
                        montoret = montoret.Replace(".", "")
                        montoret = montoret.Replace(",", ".")

                        Dim bases As String = detalles.Rows(i).Item("BASE")
                        bases = bases.Replace(".", "")
                        bases = bases.Replace(",", ".")
                        IvaRetencion = LiteralNumerico(IvaRetencion)
                        montoret = LiteralNumerico(montoret)
                        bases = LiteralNumerico(bases)
                        parametros.Add(New SqlParameter("@NRORET" & i, detalles.Rows(i).Item("NRORET")))

                        ' Same counter logic as the other branch. This PAGORETENCION row stores
                        ' the withheld amount as VALORRENTA, MONTO as MONTORENTA and VALORIVA as
                        ' MONTOIVA.
                        sql = sql & "SELECT @CODRETEN=(ISNULL(MAX(CODRETEN),0)+ 1) FROM PAGORETENCION SELECT @NUMRETEN =ULTIMO +1 FROM DETPC WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL=" & codsucursal & " AND CODEMPRESA= " & codempresa & " AND IP= @IP_PC  SELECT @NUMEROCOMPROBANTE1 = @SUC_TIMBRADO + @CAJA_TIMBRADO + CAST ( @NUMRETEN AS VARCHAR (19)) FROM DETPC " & vbCrLf & _
                        "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA, " & _
                        "CONCEPTO,VALORRENTA,MONTORENTA,MONTOIVA,FECGRA,CODPROVEEDOR,CODMONEDA, NUMEROEMISION,COTIZACION1,COTIZACION2,CODCOMPROBANTE)" & _
                        " VALUES (@CODRETEN, " & codusuario & " ," & codempresa & "," & codsucursal & ", @NRORET" & i & " ,@FECHA_PLANILLA, ' ', " & " " & NumRetencion & ", " & montoret & ", " & IvaRetencion & ",GETDATE()," & " " & LiteralNumerico(detalles.Rows(i).Item("Nro. Proveedor")) & ", " & codmoneda & ", @NUMRETEN, " & cotizacion1 & ", " & cotizacion2 & "," & TipoRet & ") " & vbCrLf & _
                        " "

                        ' Advances the shared RET counter, so lines of both branches draw from one
                        ' sequence.
                        sql = sql & "UPDATE DETPC SET ULTIMO= CAST(@NUMRETEN AS INT) WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL =" & codsucursal & "  AND CODEMPRESA= " & codempresa & " AND IP= @IP_PC "
                        ' Selects the withholding type by NUMTIPORETEN 'REN' rather than by
                        ' priority, and records percentage 0.
                        sql = sql & " SELECT @CODTIPORETEN=CODTIPORETEN FROM TIPORETENCION WHERE NUMTIPORETEN= 'REN' INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE,FECGRA)  VALUES(@CODRETEN, " & codusuario & " ," & codempresa & ",@CODTIPORETEN," & NumRetencion & ",0, GETDATE() )" & vbCrLf & " "
                        Dim ImporteCompra As String = detalles.Rows(i).Item("IMPORTECOMPRA")
                        ImporteCompra = ImporteCompra.Replace(".", "")
                        ImporteCompra = ImporteCompra.Replace(",", ".")
                        ImporteCompra = LiteralNumerico(ImporteCompra)
                        Dim ImporteCompraIva As String = detalles.Rows(i).Item("IMPORTEIVA")
                        ImporteCompraIva = ImporteCompraIva.Replace(".", "")
                        ImporteCompraIva = ImporteCompraIva.Replace(",", ".")
                        ImporteCompraIva = LiteralNumerico(ImporteCompraIva)
                        Porcenretener = detalles.Rows(i).Item("Porcentaje")
                        Porcenretener = Porcenretener.Replace(".", "")
                        Porcenretener = Porcenretener.Replace(",", ".")
                        Porcenretener = LiteralNumerico(Porcenretener)
                        ' Here the withheld amount fills IMPMONEDACOMPRA and TOTALMR, while
                        ' IMPORTECOMPRA goes to IMPCOMPRARETENIDA.
                        sql = sql & "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA, IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, " & _
                        " PORCENTAJEIVA, CUOTA, IMPCOMPRARETENIDA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, GRAVADAMR, IVAMR, EXENTAMR, TOTALMR) " & _
                        " VALUES(@CODRETEN,@CODTIPORETEN," & LiteralNumerico(detalles.Rows(i).Item("Codcompra")) & ", " & NumRetencion & "," & codmoneda & "," _
                        & cotizacion1 & ", " & cotizacion2 & ", " & Porcenretener & ", " & LiteralNumerico(detalles.Rows(i).Item("Nro. Cuota")) & ", " & ImporteCompra & ", " _
                        & ImporteCompraIva & ", 0, 0, " & " " & LiteralNumerico(CStr(detalles.Rows(i).Item("GRAVADA")).Replace(".", "").Replace(",", ".")) & "," & ImporteCompraIva & ", " & LiteralNumerico(detalles.Rows(i).Item("EXENTA")) & ", " _
                        & NumRetencion & "  ) " & vbCrLf & " "
                    End If
                End If
                'Devoluciones
                Dim tieneDevoluciones As Boolean = False
                ' Purchase returns are checked for every line, whether or not a withholding was
                ' written.
                Dim importeDevolucion As Double = 0
                Dim sql_resultado As String
                Dim codtipopagodevolucion As Long

                sql_resultado = "SELECT COUNT(*) FROM DEVOLUCIONCOMPRA WHERE CODCOMPRA = " & LiteralNumerico(detalles.Rows(i).Item("Codcompra"))
                ' Only a count above zero leads to reading the return amount.
                tieneDevoluciones = sentFuncion.ExecuteScalar(sql_resultado) > 0

                codtipopagodevolucion = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "NC", codempresa)

                If tieneDevoluciones Then
                    ' FLOOR makes the value whole before it is concatenated as text, e.g. 1500.75
                    ' → "1500".
                    importeDevolucion = sentFuncion.ExecuteScalar("SELECT FLOOR(TOTALDEVOLUCION) AS TOTALDEVOLUCION FROM DEVOLUCIONCOMPRA WHERE CODCOMPRA = " & LiteralNumerico(detalles.Rows(i).Item("Codcompra")))

                    If importeDevolucion > 0 Then
                        ' As with withholdings, a return's payment entry of type NC is added only
                        ' when the MODALIDADPAGO lookup gives 0.
                        If sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detalles.Rows(i).Item("Codcompra"), codempresa) = 0 Then
                            sql = sql & " set @CODPAGO =( select isnull(max(codpago),0) + 1 from COMPRASFORMAPAGO where codcompra = " & LiteralNumerico(detalles.Rows(i).Item("Codcompra")) & ") " & vbCrLf _
                        & " INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, " _
                        & " CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE) " _
                        & " VALUES(@CODPAGO , " & LiteralNumerico(detalles.Rows(i).Item("Codcompra")) & ", " & codtipopagodevolucion & ", " & " " & codmoneda & ", " & cotizacion1 & ", " & cotizacion2 & ", " & " " & importeDevolucion & ") "
                        End If
                    End If
                End If

                '/Devoluciones

                'INSERTANDO AUDITORIA
                auditoria.InsertarMovimiento("Retención", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codsucursal, codempresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", detalles.Rows(i).Item("Nro. Proveedor"), codempresa), detalles.Rows(i).Item("NRORET"), sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codempresa), cotizacion1, cotizacion2, fechaplanilla, Today.ToShortDateString, "", "Importe IVA Retenido: " & NumRetencion, 1, 1, 0, 0, codusuario, codempresa, cmd)


            Next

            ' CommandText and parameters are set again after the loop, so the batch does not
            ' depend on what the audit calls left on cmd.
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP_PC", Ip)
            cmd.Parameters.AddWithValue("@FECHA_PLANILLA", fechaplanilla)
            cmd.Parameters.AddWithValue("@SUC_TIMBRADO", SucursalTimbrado)
            cmd.Parameters.AddWithValue("@CAJA_TIMBRADO", CajaTimbrado)
            ' Adds the @NRORET and @RESPONSABLE parameters gathered per line, matching the names
            ' spliced into the batch.
            cmd.Parameters.AddRange(parametros.ToArray())

            ' All withholdings, counter updates and payment entries for every line are sent in
            ' this one batch.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Nothing from the three batches is kept until this commit. On success codigo is at
            ' least 1, since it comes from MAX()+1.
            myTrans.Commit()
            Return codigo
        Catch ex As Exception
            Try
                ' Undoes all three batches. Only a SqlException thrown by Rollback is caught here.
                myTrans.Rollback("Insertar")

            Catch exc As SqlException
                ' SqlTransaction.Connection becomes Nothing once the transaction is finished.
                ' While it is still attached after a failed rollback, the method returns 0 without
                ' showing the error.
                If myTrans.Connection IsNot Nothing Then
                    Return 0
                End If
            End Try

            ' Other failures show the full exception text and return 0, which callers can tell
            ' apart from a real sheet code.
            MsgBox(ex.ToString)
            Return 0

        Finally
            ' Runs on every exit path, including the Return statements above, so the connection is
            ' always handed back to ser.Cerrar.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a number's text with a dot decimal, independent of the current culture, for direct
    ''' concatenation into SQL. Strings must already be in dot-decimal form without grouping, e.g.
    ''' "1234.50" → "1234.50", since Decimal keeps the scale. Text that is not a number raises
    ''' FormatException.
    ''' </summary>
    Private Shared Function LiteralNumerico(ByVal valor As Object) As String
        Dim numero As Decimal
        If TypeOf valor Is String Then
            ' NumberStyles.Float allows surrounding whitespace, a sign, a dot decimal and an
            ' exponent, but not thousands separators, which is why callers strip dots first.
            numero = Decimal.Parse(CStr(valor), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
        Else
            ' Non-string values such as numeric DataTable cells are converted directly. A Nothing
            ' value converts to 0.
            numero = Convert.ToDecimal(valor)
        End If
        ' Formatting with the invariant culture guarantees a dot decimal separator and no grouping
        ' in the result.
        Return numero.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
