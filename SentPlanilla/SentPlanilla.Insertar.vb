' Records a withholding payroll (planilla) and its retention certificates in one SQL Server
' transaction. Insertar numbers and inserts the header, writes one detail row per invoice
' installment, then builds retention headers, type rows and per-invoice lines from the same
' DataTable. Amount strings arrive in comma-decimal, dot-grouped form and are rewritten to
' invariant form before Numero validates them for splicing into SQL text. The connection,
' transaction, command, reader and sql buffer are not local to the method, so the command's @IP
' and @FECHAPLANILLA parameters stay attached across all three batches until the Finally block
' clears them. All batches run inside myTrans, so an exception in the Try rolls the work back and
' the method returns 0 instead of a planilla code.
Imports System.Data.SqlClient
Imports System.Globalization
Imports Funcion
Imports BD

Partial Public Class SentPlanilla

#Region "Metodos Generador"


    ''' <summary>
    ''' Returns the new CODPLANILLA, which is at least 1 on success because it is MAX+1 over a
    ''' zero-defaulted maximum, or 0 when the Try fails. The detalles table must carry every column
    ''' read below (Codcompra, Nro. Cuota, Nro. Proveedor, FECHA DE COMPRA, Retencion, Porcentaje,
    ''' VALORIVA, MONTO, BASE, IMPORTECOMPRA, IMPORTEIVA, GRAVADA, EXENTA, Saldo Factura, importe
    ''' pago); a missing column or a DBNull cell throws inside the Try and the work is rolled back.
    ''' </summary>
    Function Insertar(ByVal codusuario As Long, ByVal codempresa As Long, ByVal codmoneda As Long, ByVal codcomprobante As Long, ByVal numplanilla As String, ByVal fechaplanilla As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalfacturas As String, ByVal totalretencion As String, ByVal totalplanilla As String, ByVal codsucursal As Long, ByVal Ip As String, ByVal detalles As DataTable, TotalExenta As Long, NroTimbrado As Long, ByVal totalGravadaCompra As Long, TotalIvaCompra As Long, totalExentaCompra As Long, ByVal PorcentajeIva As Long) As Long
        Dim i, F As String
        sqlc = ser.Abrir
        ' The transaction is named so the Rollback in the Catch can target it by name; cmd must be
        ' bound to both the connection and the transaction, because SqlClient refuses to execute a
        ' command on a connection with a pending local transaction unless the command carries that
        ' transaction.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Insertar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim codplanilla, coddetplanilla, codpago, codcta1, codcta2, IpCalculado, res, coditembancotransfer, codfondocaja, renglondebito, renglondetcaja, renglon, renglondetdiferidoscaja, renglondiferidoscaja As Long
        Dim codcomprobanteretencion As String
        ' The returned text is spliced unquoted as CODCOMPROBANTE into each PAGORETENCION row
        ' built below, so it has to be numeric text.
        codcomprobanteretencion = sentFuncion.Descripcion_Tabla("ISNULL(CODCOMPROBANTE,0)", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", CStr(codempresa))
        Dim i0 As Integer
        codplanilla = 0
        coddetplanilla = 0

        ' Inputs use '.' for thousands and ',' for decimals: dropping dots first and then turning
        ' the comma into a dot gives invariant text, e.g. "1.234,56" -> "1234,56" -> "1234.56".
        ' The order matters, since swapping the two Replace calls would erase the decimal point as
        ' well. A value already written as "1.5" becomes "15", so callers must send comma-decimal
        ' text.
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
        Dim Importetotal As String
        Dim IvaMR2 As String
        Try
            ' Numero only validates and hands back the trimmed text; a FormatException here jumps
            ' to the Catch and the transaction is rolled back before any row is written.
            cotizacion1 = Numero(cotizacion1)
            cotizacion2 = Numero(cotizacion2)
            totalfacturas = Numero(totalfacturas)
            totalretencion = Numero(totalretencion)
            totalplanilla = Numero(totalplanilla)

            ' These two parameters are reused by later batches on this cmd (the retention headers
            ' read @IP and @FECHAPLANILLA), so they must stay until the Finally block. A Nothing
            ' argument becomes an empty string because a parameter whose value is Nothing is sent
            ' without a value and SqlClient rejects the command.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Ip, ""))
            cmd.Parameters.AddWithValue("@FECHAPLANILLA", If(fechaplanilla, ""))

            sql = ""
            ' One batch numbers and inserts the header. @NUMORDEN starts at DETPC.ULTIMO+1 for
            ' this company, branch, IP and voucher type, and the WHILE loop steps past numbers
            ' already used in PLANILLA for the same voucher type and branch; e.g. ULTIMO 41 with
            ' 42 taken and 43 free yields NUMPLANILLA 43, and ULTIMO is then set to 43. With no
            ' matching DETPC row @NUMORDEN is NULL, the loop ends at once and NUMPLANILLA is
            ' inserted as NULL.
            sql = "DECLARE @EXISTE INTEGER, @CONDICION INTEGER, @NUMEROCOMPROBANTE NUMERIC(18,0), @NUMORDEN NUMERIC(18,0), @CODIGO AS NUMERIC(18) " &
                 "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLA), 0) + 1 FROM PLANILLA) " &
                 "SET @CONDICION = 10 " &
                 "SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D WHERE D.CODEMPRESA = " & codempresa & " AND D.CODSUCURSAL = " & codsucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & codcomprobante & ") " &
                "WHILE @CONDICION = 10 " &
                "	BEGIN " &
                 "		SELECT @EXISTE=ISNULL(MAX(CODPLANILLA),0) FROM PLANILLA " & _
                 "     WHERE NUMPLANILLA = @NUMORDEN AND CODCOMPROBANTE = " & codcomprobante & " AND CODSUCURSAL = " & codsucursal & " " &
                 "		IF @EXISTE = 0 " &
                 "			BEGIN " &
                 "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
                 "				SET @CONDICION=20 " &
                 "			END " & _
                 "		ELSE " &
                 "			BEGIN " &
                 "				SET @NUMORDEN=@NUMORDEN + 1 " & _
                 "	 " &
                 "		END " &
                 "		END " &
                "INSERT INTO PLANILLA(CODPLANILLA,CODCOMPROBANTE,NUMPLANILLA,FECHAPLANILLA,CODMONEDA,CODSUCURSAL, " & _
               "COTIZACION1,COTIZACION2,TOTALFACTURAS,TOTALRETENCION,TOTALPLANILLA,CODUSUARIO,CODEMPRESA,FECGRA)  " & _
               "VALUES (@CODIGO," & codcomprobante & ",@NUMEROCOMPROBANTE,@FECHAPLANILLA,  " & codmoneda & "," & codsucursal & "," & cotizacion1 & ", " & cotizacion2 & "," & totalfacturas & "," & totalretencion & "," & totalplanilla & "," & codusuario & ", " & codempresa & ", GETDATE()) " & _
                  "UPDATE DETPC SET ULTIMO = @NUMORDEN WHERE IP = @IP AND CODEMPRESA = " & codempresa & " AND CODSUCURSAL = " & codsucursal & " AND CODCOMPROBANTE = " & codcomprobante & " " &
                     "SELECT @CODIGO AS CODIGO  "

            cmd.CommandText = sql
            ' ExecuteReader is used because the batch ends with SELECT @CODIGO; if no row came
            ' back, codplanilla would stay 0 and the details below would be linked to 0.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codplanilla = CLng(dr.Item("CODIGO"))
            End If
            ' The reader must be closed before the next command runs, since a SqlConnection allows
            ' only one open reader at a time unless MARS is enabled.
            dr.Close()
            Dim importeretencion As String
            Dim saldo As String
            Dim porcentaje As String

            ' All detail inserts and invoice updates are accumulated into one batch. @CODIGO is
            ' recomputed per row as MAX+1, so each INSERT sees the rows added earlier in the same
            ' batch and the keys come out consecutive. With no rows the batch is only the DECLARE
            ' and writes nothing.
            sql = "DECLARE @CODIGO NUMERIC(18,0) "
            For i0 = 0 To detalles.Rows.Count - 1

                ' Each amount cell goes through the same dot-strip, comma-to-dot and Numero steps
                ' as the header totals, so one non-numeric cell aborts the whole call.
                Importetotal = detalles.Rows(i0).Item("importe pago")
                Importetotal = Importetotal.Replace(".", "")
                Importetotal = Numero(Importetotal.Replace(",", "."))
                importeretencion = detalles.Rows(i0).Item("Retencion")
                importeretencion = importeretencion.Replace(".", "")
                importeretencion = Numero(importeretencion.Replace(",", "."))
                saldo = detalles.Rows(i0).Item("Saldo Factura")
                saldo = saldo.Replace(".", "")
                saldo = Numero(saldo.Replace(",", "."))
                porcentaje = detalles.Rows(i0).Item("Porcentaje")
                porcentaje = porcentaje.Replace(".", "")
                porcentaje = Numero(porcentaje.Replace(",", "."))

                ' CODPLANILLA ties each detail to the header created above; the Codcompra, Nro.
                ' Cuota and Nro. Proveedor cells go through Numero without separator rewriting, so
                ' they must already be plain integers or invariant numbers.
                sql = sql & _
                      "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLADET),0) + 1 FROM PLANILLADETALLE) " & _
                      "INSERT INTO PLANILLADETALLE(CODPLANILLADET,CODPLANILLA,CODCOMPRA,NUMEROCUOTA,IMPORTE,IMPORTERETENCION,SALDO,PORCENRETEN,CODPROVEEDOR) " & _
                      "VALUES (@CODIGO," & codplanilla & ", " & Numero(detalles.Rows(i0).Item("Codcompra")) & ", " & Numero(detalles.Rows(i0).Item("Nro. Cuota")) & ", " & saldo & " , " & importeretencion & " , " & Importetotal & ", " & porcentaje & "," & Numero(detalles.Rows(i0).Item("Nro. Proveedor")) & "  ) " & vbCrLf

                ' Marks the paid installment by setting RET to 2; DataTable column lookup falls
                ' back to a case-insensitive match, so CODCOMPRA and NRO. CUOTA reach the same
                ' columns as Codcompra and Nro. Cuota above.
                sql = sql & _
                      "UPDATE FACTURAPAGAR SET RET = 2 WHERE CODCOMPRA = " & Numero(detalles.Rows(i0).Item("CODCOMPRA")) & " AND NUMEROCUOTA = " & Numero(detalles.Rows(i0).Item("NRO. CUOTA")) & " " & vbCrLf

            Next
            Dim importemoneda As String
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' construccion de pago y retencion 

            Dim baseret, importeret, importerenta, montoiva, cont, codretenrenta, montorenta, val, montocompra As String
            Dim Bas, imp As String
            Dim codrenta, codiva As Long
            Dim porcentajex, retencion As String
            Dim importeIva, Exentamr, ivamr, Totalmr As String
            Dim val2, val3 As String
            Dim numerreten1 As String
            Dim Codtipreten As Long
            Dim bandera As Integer
            bandera = 0

            Dim EXISTERENTENCION As Boolean


            sql = ""
            ' Third batch: builds the retention certificates. The T-SQL variables @CODRETEN,
            ' @NUMRETEN and @CODTIPORETEN keep their values from one row's statements to the next,
            ' which is what lets a later row add to a certificate an earlier row opened.
            sql = "DECLARE @TOTALIVA NUMERIC(18,5), @BASE NUMERIC(18,5), @CODRETEN NUMERIC (18,0), @MONTO NUMERIC (18,5), @IMPORTE NUMERIC(18,5), @PORCENTAJE NUMERIC(3,0),@NUMRETEN CHAR (10), @CODTIPORETEN NUMERIC(9,0) "
            ' Rows are grouped by provider (F), purchase date (i) and bandera. A row with nonzero
            ' Retencion joins the current certificate only if it matches the previous F and i and
            ' bandera is 1; otherwise it opens a new certificate. bandera becomes 1 only when a
            ' row with nonzero Porcentaje opens a certificate. Example: A/d1/10%, A/d1/10%,
            ' B/d1/10%, B/d1/0% gives two certificates, with the second row joining the first and
            ' the fourth joining the third.
            For i0 = 0 To detalles.Rows.Count - 1
                ' Seeds F and i from the first row so that row enters the same-provider branch,
                ' where the i0 <> 0 test makes it open a certificate.
                If i0 = 0 Then
                    F = detalles.Rows(i0).Item("NRO. PROVEEDOR")
                    i = detalles.Rows(i0).Item("FECHA DE COMPRA")
                    bandera = 0

                End If

                ' importemoneda is the row's retention amount; it becomes the certificate's
                ' IMPORTE or VALORRENTA, the type row's IMPORTE, and the line's IMPMONEDACOMPRA
                ' and TOTALMR.
                importemoneda = detalles.Rows(i0).Item("Retencion")
                importemoneda = importemoneda.Replace(".", "")
                importemoneda = Numero(importemoneda.Replace(",", "."))
                porcentaje = detalles.Rows(i0).Item("Porcentaje")
                porcentaje = porcentaje.Replace(".", "")
                porcentaje = Numero(porcentaje.Replace(",", "."))

                ' Rows without retention write nothing and leave F, i and bandera as they were, so
                ' they do not break a run of matching rows.
                If detalles.Rows(i0).Item("Retencion") <> 0 Then
                    If F = detalles.Rows(i0).Item("NRO. PROVEEDOR") Then
                        ' Joining branch: @CODRETEN and @CODTIPORETEN still hold the values set
                        ' when the certificate was opened, because bandera = 1 is only reached
                        ' after such a header has been appended to this batch.
                        If i = detalles.Rows(i0).Item("FECHA DE COMPRA") And i0 <> 0 And bandera = 1 Then
                            ivamr = detalles.Rows(i0).Item("IMPORTECOMPRA")
                            ivamr = ivamr.Replace(".", "")
                            ivamr = Numero(ivamr.Replace(",", "."))
                            IvaMR2 = detalles.Rows(i0).Item("IMPORTEIVA")
                            IvaMR2 = IvaMR2.Replace(".", "")
                            IvaMR2 = Numero(IvaMR2.Replace(",", "."))
                            ' A row with a percentage adds a line carrying the IVA fields and
                            ' accumulates its VALORIVA, MONTO, BASE and retention amount into the
                            ' open certificate's IVA columns.
                            If porcentaje <> 0 Then
                                sql = sql & _
                                "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA, IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, " & _
                               " PORCENTAJEIVA, CUOTA, IMPCOMPRARETENIDA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, GRAVADAMR, IVAMR, EXENTAMR, TOTALMR) " & _
                              " VALUES(@CODRETEN,@CODTIPORETEN," & Numero(detalles.Rows(i0).Item("Codcompra")) & ", " & importemoneda & "," & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & ", " & porcentaje & ", " & Numero(detalles.Rows(i0).Item("Nro. Cuota")) & ", " & ivamr & ", " & IvaMR2 & ", 0, 0, " & " " & Numero(detalles.Rows(i0).Item("GRAVADA")) & "," & IvaMR2 & ", " & Numero(detalles.Rows(i0).Item("EXENTA")) & ", " & importemoneda & "  ) " & vbCrLf & " "

                                val2 = detalles.Rows(i0).Item("VALORIVA")
                                val2 = val2.Replace(".", "")
                                val2 = Numero(val2.Replace(",", "."))
                                val3 = detalles.Rows(i0).Item("MONTO")
                                val3 = val3.Replace(".", "")
                                val3 = Numero(val3.Replace(",", "."))
                                Bas = detalles.Rows(i0).Item("BASE")
                                Bas = Bas.Replace(".", "")
                                Bas = Numero(Bas.Replace(",", "."))
                                ' Totals are incremented in place rather than recomputed, so the
                                ' certificate ends with the sum over all joined rows; e.g. two
                                ' rows with BASE 1000 and 500 leave BASE at 1500.
                                sql = sql & _
                                        " UPDATE PAGORETENCION SET VALORIVA = VALORIVA + " & val2 & ", " & _
                                                                " MONTO = MONTO +  " & val3 & " , " & _
                                                               " BASE = BASE + " & Bas & " ," & _
                                                                " IMPORTE = IMPORTE +  " & importemoneda & "  " & _
                                                               " WHERE CODRETEN = @CODRETEN " & vbCrLf

                                ' Keeps the type row's IMPORTE equal to the sum of the retention
                                ' amounts added to its certificate.
                                sql = sql & "UPDATE PAGOTIPORETEN SET IMPORTE = IMPORTE +  " & importemoneda & " WHERE CODRETEN = @CODRETEN " & vbCrLf

                            Else

                                ' A zero-percentage row joining a certificate opened with a
                                ' percentage writes its line with IMPCOMPRARETENIDA, PORCENTAJEIVA
                                ' and the MR columns at 0. It adds its figures to MONTOIVA, MONTO,
                                ' MONTORENTA and VALORRENTA instead of the IVA columns.
                                sql = sql & _
                                 "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA, IMPMONEDACOMPRA,CODMONEDA, " & _
                                 " COTIZACION1,COTIZACION2, CUOTA, IMPCOMPRARETENIDA, IMPORTEIVA, " & _
                                  " PORCENTAJEIVA, PORCENTAJERENTA, IMPORTERENTA, GRAVADAMR, EXENTAMR, IVAMR, TOTALMR) " & _
                                  " VALUES(@CODRETEN,@CODTIPORETEN," & Numero(detalles.Rows(i0).Item("Codcompra")) & ", " & importemoneda & "," & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & ", " & Numero(detalles.Rows(i0).Item("Nro. Cuota")) & ", 0, " & IvaMR2 & ", 0, " & ivamr & ", 0, 0, 0, 0, " & importemoneda & " ) " & vbCrLf & " "

                                val2 = detalles.Rows(i0).Item("VALORIVA")
                                val2 = val2.Replace(".", "")
                                val2 = Numero(val2.Replace(",", "."))
                                val3 = detalles.Rows(i0).Item("MONTO")
                                val3 = val3.Replace(".", "")
                                val3 = Numero(val3.Replace(",", "."))
                                Bas = detalles.Rows(i0).Item("BASE")
                                Bas = Bas.Replace(".", "")
                                Bas = Numero(Bas.Replace(",", "."))
                                sql = sql & _
                                        " UPDATE PAGORETENCION SET MONTOIVA = MONTOIVA + " & val2 & ", " & _
                                                                " MONTO = MONTO +  " & val3 & " , " & _
                                                               " MONTORENTA = MONTORENTA + " & Bas & " ," & _
                                                                " VALORRENTA = VALORRENTA +  " & importemoneda & "  " & _
                                                               " WHERE CODRETEN = @CODRETEN " & vbCrLf

                                sql = sql & "UPDATE PAGOTIPORETEN SET IMPORTE = IMPORTE +  " & importemoneda & " WHERE CODRETEN = @CODRETEN " & vbCrLf

                            End If

                        Else
                            ' A new provider/date run starts here: F and i move to this row and
                            ' bandera is cleared, so only the branch just below can set it again.
                            F = detalles.Rows(i0).Item("NRO. PROVEEDOR")
                            i = detalles.Rows(i0).Item("FECHA DE COMPRA")
                            bandera = 0
                            ' Opening a certificate with a percentage sets bandera, so following
                            ' rows of the same provider and date join it.
                            If porcentaje <> 0 Then
                                bandera = 1
                                val2 = detalles.Rows(i0).Item("VALORIVA")
                                val2 = val2.Replace(".", "")
                                val2 = Numero(val2.Replace(",", "."))
                                val3 = detalles.Rows(i0).Item("MONTO")
                                val3 = val3.Replace(".", "")
                                val3 = Numero(val3.Replace(",", "."))
                                Bas = detalles.Rows(i0).Item("BASE")
                                Bas = Bas.Replace(".", "")
                                Bas = Numero(Bas.Replace(",", "."))
                                ' @CODRETEN is MAX+1 over PAGORETENCION and @NUMRETEN is
                                ' DETPC.ULTIMO+1 for the RET voucher type, company, branch and IP.
                                ' Because the UPDATE after the INSERT raises ULTIMO within this
                                ' batch, consecutive certificates get consecutive numbers, e.g.
                                ' ULTIMO 100 gives 101 then 102. If no DETPC row matches, the
                                ' SELECT assigns nothing and @NUMRETEN keeps its earlier value, or
                                ' NULL for the first certificate.
                                sql = sql & " SELECT @CODRETEN=(ISNULL(MAX(CODRETEN),0)+ 1) FROM PAGORETENCION " & _
                                     "SELECT @NUMRETEN =ULTIMO +1 FROM DETPC WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL=" & codsucursal & " AND CODEMPRESA= " & codempresa & " AND IP= @IP " &
                                      "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, " & _
                                      " VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA,CODPROVEEDOR,CODMONEDA, COTIZACION1,COTIZACION2, " & _
                                      " FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE, NROTIMBRADO) " & _
                                      "VALUES (@CODRETEN, " & codusuario & " ," & codempresa & "," & codsucursal & ",@NUMRETEN,GETDATE(),' ', 0, 0, " & Numero(detalles.Rows(i0).Item("EXENTA")) & ", " & _
                       "" & val2 & ", " & val3 & ", " & Bas & "" & " ," & importemoneda & ", ' ', ' ' ,GETDATE()," & " " & Numero(detalles.Rows(i0).Item("Nro. Proveedor")) & ", " & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & ", " & " @FECHAPLANILLA, " & " @NUMRETEN, 0, 0, " & importemoneda & "," & codcomprobanteretencion & ", " & NroTimbrado & ") " & vbCrLf & " "
                                ' @NUMRETEN is CHAR(10), so it is cast back to INT to store the
                                ' consumed number, which keeps the next certificate from reusing
                                ' it.
                                sql = sql & "UPDATE DETPC SET ULTIMO=cast(@NUMRETEN AS INT) WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL =" & codsucursal & "  AND CODEMPRESA= " & codempresa & " AND IP= @IP "

                                ' Percentage certificates take the retention type whose PRIORIDAD
                                ' is 1 and record the row's percentage on the type row.
                                sql = sql & "SELECT @CODTIPORETEN=CODTIPORETEN FROM TIPORETENCION WHERE PRIORIDAD=1 " &
                                      "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE,FECGRA)  " &
                                      "VALUES(@CODRETEN, " & codusuario & " ," & codempresa & ",@CODTIPORETEN," & importemoneda & "," & porcentaje & ",GETDATE() )" & vbCrLf & " "

                                ' The line reuses @CODRETEN and @CODTIPORETEN just set, tying it
                                ' to the certificate and type row created above; IMPORTEIVA feeds
                                ' both the IMPORTEIVA and IVAMR columns.
                                ivamr = detalles.Rows(i0).Item("IMPORTECOMPRA")
                                ivamr = ivamr.Replace(".", "")
                                ivamr = Numero(ivamr.Replace(",", "."))
                                IvaMR2 = detalles.Rows(i0).Item("IMPORTEIVA")
                                IvaMR2 = IvaMR2.Replace(".", "")
                                IvaMR2 = Numero(IvaMR2.Replace(",", "."))
                                porcentaje = detalles.Rows(i0).Item("Porcentaje")
                                porcentaje = porcentaje.Replace(".", "")
                                porcentaje = Numero(porcentaje.Replace(",", "."))
                                sql = sql & _
                                 "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA, IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, " & _
                                " PORCENTAJEIVA, CUOTA, IMPCOMPRARETENIDA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, GRAVADAMR, IVAMR, EXENTAMR, TOTALMR) " & _
                              " VALUES(@CODRETEN,@CODTIPORETEN," & Numero(detalles.Rows(i0).Item("Codcompra")) & ", " & importemoneda & "," & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & ", " & porcentaje & ", " & Numero(detalles.Rows(i0).Item("Nro. Cuota")) & ", " & ivamr & ", " & IvaMR2 & ", 0, 0, " & " " & Numero(detalles.Rows(i0).Item("GRAVADA")) & "," & IvaMR2 & ", " & Numero(detalles.Rows(i0).Item("EXENTA")) & ", " & importemoneda & "  ) " & vbCrLf & " "

                            Else
                                ' Zero-percentage certificate: bandera stays 0, so the next row
                                ' with a retention opens its own certificate even for the same
                                ' provider and date.
                                val2 = detalles.Rows(i0).Item("VALORIVA")
                                val2 = val2.Replace(".", "")
                                val2 = Numero(val2.Replace(",", "."))
                                val3 = detalles.Rows(i0).Item("MONTO")
                                val3 = val3.Replace(".", "")
                                val3 = Numero(val3.Replace(",", "."))
                                Bas = detalles.Rows(i0).Item("BASE")
                                Bas = Bas.Replace(".", "")
                                Bas = Numero(Bas.Replace(",", "."))
                                ' This header fills only the rent columns (VALORRENTA from the
                                ' retention amount, MONTORENTA from MONTO, MONTOIVA from VALORIVA)
                                ' and leaves the emission date, emission number and NROTIMBRADO
                                ' unset.
                                sql = sql & "SELECT @CODRETEN=(ISNULL(MAX(CODRETEN),0)+ 1) FROM PAGORETENCION " & _
                                      "SELECT @NUMRETEN =ULTIMO +1 FROM DETPC WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL=" & codsucursal & " AND CODEMPRESA= " & codempresa & " AND IP= @IP " &
                                       "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA, CONCEPTO,VALORRENTA,MONTORENTA,MONTOIVA,FECGRA,CODPROVEEDOR,CODMONEDA, " & _
                                              "COTIZACION1,COTIZACION2,CODCOMPROBANTE) " & _
                                            "VALUES (@CODRETEN, " & codusuario & " ," & codempresa & "," & codsucursal & ",@NUMRETEN,GETDATE(), ' ', " & _
                                            " " & importemoneda & ", " & val3 & ", " & val2 & ",GETDATE(), " & Numero(detalles.Rows(i0).Item("Nro. Proveedor")) & ", " & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & "," & codcomprobanteretencion & ") " & vbCrLf & " "
                                sql = sql & "UPDATE DETPC SET ULTIMO= CAST(@NUMRETEN AS INT) WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL =" & codsucursal & "  AND CODEMPRESA= " & codempresa & " AND IP= @IP "

                                ' Rent certificates take the retention type coded 'REN' and store
                                ' percentage 0 on the type row.
                                sql = sql & "SELECT @CODTIPORETEN=CODTIPORETEN FROM TIPORETENCION WHERE NUMTIPORETEN= 'REN' " &
                                        "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE,FECGRA)  " &
                                        "VALUES(@CODRETEN, " & codusuario & " ," & codempresa & ",@CODTIPORETEN," & importemoneda & ",0, GETDATE() )" & vbCrLf & " "
                                ivamr = detalles.Rows(i0).Item("IMPORTECOMPRA")
                                ivamr = ivamr.Replace(".", "")
                                ivamr = Numero(ivamr.Replace(",", "."))
                                IvaMR2 = detalles.Rows(i0).Item("IMPORTEIVA")
                                IvaMR2 = IvaMR2.Replace(".", "")
                                IvaMR2 = Numero(IvaMR2.Replace(",", "."))
                                porcentaje = detalles.Rows(i0).Item("Porcentaje")
                                porcentaje = porcentaje.Replace(".", "")
                                porcentaje = Numero(porcentaje.Replace(",", "."))
                                sql = sql & _
                                 "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA, IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, " & _
                                " PORCENTAJEIVA, CUOTA, IMPCOMPRARETENIDA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, GRAVADAMR, IVAMR, EXENTAMR, TOTALMR) " & _
                              " VALUES(@CODRETEN,@CODTIPORETEN," & Numero(detalles.Rows(i0).Item("Codcompra")) & ", " & importemoneda & "," & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & ", " & porcentaje & ", " & Numero(detalles.Rows(i0).Item("Nro. Cuota")) & ", " & ivamr & ", " & IvaMR2 & ", 0, 0, " & " " & Numero(detalles.Rows(i0).Item("GRAVADA")) & "," & IvaMR2 & ", " & Numero(detalles.Rows(i0).Item("EXENTA")) & ", " & importemoneda & "  ) " & vbCrLf & " "

                            End If
                        End If

                    Else
                        ' Different provider from the previous run: the same opening logic as the
                        ' same-provider branch, resetting F, i and bandera from this row.
                        F = detalles.Rows(i0).Item("NRO. PROVEEDOR")
                        i = detalles.Rows(i0).Item("FECHA DE COMPRA")
                        bandera = 0
                        If porcentaje <> 0 Then
                            bandera = 1

                            val2 = detalles.Rows(i0).Item("VALORIVA")
                            val2 = val2.Replace(".", "")
                            val2 = Numero(val2.Replace(",", "."))
                            val3 = detalles.Rows(i0).Item("MONTO")
                            val3 = val3.Replace(".", "")
                            val3 = Numero(val3.Replace(",", "."))
                            Bas = detalles.Rows(i0).Item("BASE")
                            Bas = Bas.Replace(".", "")
                            Bas = Numero(Bas.Replace(",", "."))
                            ' Unlike the percentage header in the same-provider branch, this one
                            ' leaves VALORRENTA, VALORRENTA2, RESPONSABLE, RUCCI, ESTADO,
                            ' MONTORENTA and MONTOIVA out, so their values come from the table
                            ' defaults.
                            sql = sql & "SELECT @CODRETEN=(ISNULL(MAX(CODRETEN),0)+ 1) FROM PAGORETENCION " & _
                                  "SELECT @NUMRETEN =ULTIMO +1 FROM DETPC WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL=" & codsucursal & " AND CODEMPRESA= " & codempresa & " AND IP= @IP " &
                                   "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA, CONCEPTO,VALORIVA,MONTO,BASE,IMPORTE,FECGRA,CODPROVEEDOR,CODMONEDA, " & _
                                                         "COTIZACION1,COTIZACION2,CODCOMPROBANTE, EXENTA, FECHAEMISION, NUMEROEMISION, NROTIMBRADO) VALUES (@CODRETEN, " & codusuario & " ," & codempresa & "," & codsucursal & ",@NUMRETEN,GETDATE(),' ', " & _
                                                        " " & val2 & ", " & val3 & ", " & Bas & "," & importemoneda & ",GETDATE(), " & Numero(detalles.Rows(i0).Item("Nro. Proveedor")) & ", " & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & "," & codcomprobanteretencion & ", " & Numero(detalles.Rows(i0).Item("EXENTA")) & ", @FECHAPLANILLA, @NUMRETEN, " & NroTimbrado & ") " & vbCrLf & " "
                            sql = sql & _
                                "UPDATE DETPC SET ULTIMO= CAST(@NUMRETEN AS INT) WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL =" & codsucursal & "  AND CODEMPRESA= " & codempresa & " AND IP= @IP "

                            sql = sql & "SELECT @CODTIPORETEN=CODTIPORETEN FROM TIPORETENCION WHERE PRIORIDAD=1 " &
                                      "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE,FECGRA)  " &
                                      "VALUES(@CODRETEN, " & codusuario & " ," & codempresa & ",@CODTIPORETEN," & importemoneda & "," & porcentaje & ",GETDATE() )" & vbCrLf & " "

                            ivamr = detalles.Rows(i0).Item("IMPORTECOMPRA")
                            ivamr = ivamr.Replace(".", "")
                            ivamr = Numero(ivamr.Replace(",", "."))
                            IvaMR2 = detalles.Rows(i0).Item("IMPORTEIVA")
                            IvaMR2 = IvaMR2.Replace(".", "")
                            IvaMR2 = Numero(IvaMR2.Replace(",", "."))
                            porcentaje = detalles.Rows(i0).Item("Porcentaje")
                            porcentaje = porcentaje.Replace(".", "")
                            porcentaje = Numero(porcentaje.Replace(",", "."))
                            sql = sql & _
                                 "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA, IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, " & _
                                " PORCENTAJEIVA, CUOTA, IMPCOMPRARETENIDA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, GRAVADAMR, IVAMR, EXENTAMR, TOTALMR) " & _
                              " VALUES(@CODRETEN,@CODTIPORETEN," & Numero(detalles.Rows(i0).Item("Codcompra")) & ", " & importemoneda & "," & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & ", " & porcentaje & ", " & Numero(detalles.Rows(i0).Item("Nro. Cuota")) & ", " & ivamr & ", " & IvaMR2 & ", 0, 0, " & " " & Numero(detalles.Rows(i0).Item("GRAVADA")) & "," & IvaMR2 & ", " & Numero(detalles.Rows(i0).Item("EXENTA")) & ", " & importemoneda & "  ) " & vbCrLf & " "

                        Else
                            val2 = detalles.Rows(i0).Item("VALORIVA")
                            val2 = val2.Replace(".", "")
                            val2 = Numero(val2.Replace(",", "."))
                            val3 = detalles.Rows(i0).Item("MONTO")
                            val3 = val3.Replace(".", "")
                            val3 = Numero(val3.Replace(",", "."))
                            Bas = detalles.Rows(i0).Item("BASE")
                            Bas = Bas.Replace(".", "")
                            Bas = Numero(Bas.Replace(",", "."))


                            ' Mirrors the zero-percentage header of the same-provider branch; the
                            ' certificate numbering and the DETPC update work the same way.
                            sql = sql & "SELECT @CODRETEN=(ISNULL(MAX(CODRETEN),0)+ 1) FROM PAGORETENCION " & _
                                  "SELECT @NUMRETEN =ULTIMO +1 FROM DETPC WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL=" & codsucursal & " AND CODEMPRESA= " & codempresa & " AND IP= @IP " &
                                   "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA, CONCEPTO,VALORRENTA,MONTORENTA,MONTOIVA,FECGRA,CODPROVEEDOR,CODMONEDA, " & _
                                          "COTIZACION1,COTIZACION2,CODCOMPROBANTE) " & _
                                        "VALUES (@CODRETEN, " & codusuario & " ," & codempresa & "," & codsucursal & ",@NUMRETEN,GETDATE(), ' ',  " & importemoneda & ", " & val3 & ", " & val2 & ",GETDATE(), " & Numero(detalles.Rows(i0).Item("Nro. Proveedor")) & ", " & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & "," & codcomprobanteretencion & ") " & vbCrLf & " "

                            sql = sql & "UPDATE DETPC SET ULTIMO= CAST(@NUMRETEN AS INT) WHERE CODCOMPROBANTE=(SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO='RET') AND CODSUCURSAL =" & codsucursal & "  AND CODEMPRESA= " & codempresa & " AND IP= @IP "

                            sql = sql & "SELECT @CODTIPORETEN=CODTIPORETEN FROM TIPORETENCION WHERE NUMTIPORETEN= 'REN' " &
                                    "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE,FECGRA)  " &
                                    "VALUES(@CODRETEN, " & codusuario & " ," & codempresa & ",@CODTIPORETEN," & importemoneda & ",0, GETDATE() )" & vbCrLf & " "
                            ivamr = detalles.Rows(i0).Item("IMPORTECOMPRA")
                            ivamr = ivamr.Replace(".", "")
                            ivamr = Numero(ivamr.Replace(",", "."))
                            IvaMR2 = detalles.Rows(i0).Item("IMPORTEIVA")
                            IvaMR2 = IvaMR2.Replace(".", "")
                            IvaMR2 = Numero(IvaMR2.Replace(",", "."))
                            porcentaje = detalles.Rows(i0).Item("Porcentaje")
                            porcentaje = porcentaje.Replace(".", "")
                            porcentaje = Numero(porcentaje.Replace(",", "."))
                            sql = sql & _
                                "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA, IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, " & _
                                " PORCENTAJEIVA, CUOTA, IMPCOMPRARETENIDA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, GRAVADAMR, IVAMR, EXENTAMR, TOTALMR) " & _
                              " VALUES(@CODRETEN,@CODTIPORETEN," & Numero(detalles.Rows(i0).Item("Codcompra")) & ", " & importemoneda & "," & codmoneda & "," & cotizacion1 & ", " & cotizacion2 & ", " & porcentaje & ", " & Numero(detalles.Rows(i0).Item("Nro. Cuota")) & ", " & ivamr & ", " & IvaMR2 & ", 0, 0 " & ", " & Numero(detalles.Rows(i0).Item("GRAVADA")) & "," & IvaMR2 & ", " & Numero(detalles.Rows(i0).Item("EXENTA")) & ", " & importemoneda & "  ) " & vbCrLf & " "

                        End If
                    End If
                End If
            Next

            ' Runs all certificate statements at once; with no retention rows the batch is only
            ' the DECLARE.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Committing only after all three batches succeed makes the header, details and
            ' certificates visible together.
            myTrans.Commit()
            Return codplanilla


        Catch ex As Exception
            ' Rolls back by the name given at BeginTransaction.
            Try
                myTrans.Rollback("Insertar")
            Catch ex2 As SqlException
                ' If the rollback itself fails with a SqlException while the transaction still has
                ' a connection, the method returns 0 without showing the message; the Finally
                ' block still runs.
                If myTrans.Connection IsNot Nothing Then
                    Return 0
                End If
            End Try

            ' The full exception text is shown to the user, and the 0 result tells the caller that
            ' no planilla code was produced.
            MsgBox(ex.ToString)
            Return 0
        Finally
            ' Clearing here removes @IP and @FECHAPLANILLA so the shared cmd starts empty for its
            ' next use, whether the call succeeded or failed; the connection is then passed to
            ' ser.Cerrar.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Validates that valor is a plain decimal and returns the trimmed text unchanged, ready to
    ''' splice into SQL; it does not convert or reformat the number.
    ''' </summary>
    Private Shared Function Numero(ByVal valor As Object) As String
        Dim texto As String = CStr(valor).Trim()
        Dim resultado As Decimal
        ' Only an optional leading sign and a '.' decimal point are accepted under the invariant
        ' culture, so "1234.56" and "-5" pass but "1,234.56", "1.234,56", exponents and empty text
        ' throw; e.g. " 12.5 " returns "12.5". A DBNull argument fails earlier, in CStr, with an
        ' InvalidCastException.
        If Not Decimal.TryParse(texto, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, resultado) Then
            Throw New FormatException("Valor numerico invalido: " & texto)
        End If
        Return texto
    End Function
#End Region

End Class
