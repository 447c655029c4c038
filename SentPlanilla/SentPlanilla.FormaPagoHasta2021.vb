' Records how a payment sheet is paid, all inside one SQL transaction. The function first stores
' each of its payment methods in PLANILLAFORMAPAGO and logs an audit movement for each one. It
' then spreads those methods over the sheet's invoices in COMPRASFORMAPAGO, and finally hands any
' debits to InsertarChequePlanillaFormaPago. A single command bound to the transaction carries
' every insert, including those made by the audit and debit routines it is passed to. Any
' exception rolls back the whole set and the function returns False. ValorONulo turns the "NULL"
' marker used for blank codes into a database null.
Imports System.Data.SqlClient
Imports BD.ABD
Imports Funcion.Funcion
Imports SentAuditoria.Auditoria

Partial Public Class SentPlanilla


    'deprecated
    Public Function InsertarPlanillaFormaPago_Hasta_03122021(ByVal codusuario As Long, ByVal codempresa As Long, ByVal codPlanilla As Long, _
                                                ByVal numPlanilla As String, ByVal detFormaPago As DataTable, _
                                                ByVal Candecimales As Integer, ByVal codSucursal As String, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, _
                                                ByVal CodMoneda As String, ByVal TotalRet As String, ByVal TotalPlanilla As String, ByVal TotalFactura As String, _
                                                ByVal dtFacturas As System.Data.DataTable, ByVal detDebitos As System.Data.DataTable, ByVal SucDescripcionn As String) As Boolean

        cnn = New SqlConnection
        ser = New BD.ABD
        ' The connection returned by Abrir replaces the one created above and must already be
        ' open, since BeginTransaction throws on a closed connection.
        cnn = ser.Abrir

        Dim transaccion As String
        ' The transaction name given here is the one passed to Rollback in the Catch block. This
        ' step runs before the Try, so a failure here is not handled by that Catch.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPlanillaFormaPago")

        ' One command is bound to the transaction and reused for every statement below, and also
        ' passed to the audit and debit routines. Its parameters are therefore cleared before and
        ' after each use.
        cmd = New SqlCommand()
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Dim concepto As String
        Dim IMPORTE As String
        Dim codtipopago As String
        Dim numcaja As String
        Dim numtipopago As String
        Dim codproveedor As Long
        Dim proveedor As String

        'auditoria
        Dim DESCRIPCION As String
        'FIN auditoria

        Try
            'auditoria
            transaccion = CStr(CInt(sentFuncion.Validar_Tabla("CODIGO", "AUDITORIAMOVIMIENTOS---", "--", "", CStr(codempresa))) + 2)
            DESCRIPCION = sentFuncion.Descripcion_Tabla("convert(varchar,getdate(),103)) AS DESCRIPCION--", "--", "--", "--", "--")
            'auditoria
            Dim i As Integer = 0


            ' The sorted view is copied back into detFormaPago, so the later per-supplier copies
            ' also list methods from the largest amount down. Invoices are then paid with the
            ' largest method first.
            detFormaPago.DefaultView.Sort = "IMPORTE DESC"
            detFormaPago = detFormaPago.DefaultView.ToTable

            For i = 0 To detFormaPago.Rows.Count - 1

                concepto = detFormaPago.Rows(i).Item("CODCONCEPTO")
                IMPORTE = detFormaPago.Rows(i).Item("importe")
                codtipopago = detFormaPago.Rows(i).Item("CODTIPOPAGO")
                ' Turns an amount written with a dot for thousands and a comma for decimals into
                ' SQL's dot-decimal form. For example, "1.234,56" becomes "1234,56" and then
                ' "1234.56".
                IMPORTE = IMPORTE.Replace(".", "")
                IMPORTE = IMPORTE.Replace(",", ".")
                numcaja = detFormaPago.Rows(i).Item("NUMCAJA")
                numtipopago = detFormaPago.Rows(i).Item("NUMTIPOPAGO")
                codproveedor = detFormaPago.Rows(i).Item("CODPROVEEDOR")
                proveedor = detFormaPago.Rows(i).Item("PROVEEDOR")


                ' Blank or "0" codes become the "NULL" marker, which ValorONulo sends as a
                ' database null. Because Or is used rather than OrElse, both tests are always
                ' evaluated.
                If concepto.Trim = "" Or concepto = "0" Then
                    concepto = "NULL"
                End If

                If codtipopago.Trim = "" Or codtipopago = "0" Then
                    codtipopago = "NULL"
                End If

                If numcaja.Trim = "" Or numcaja = "0" Then
                    numcaja = "NULL"
                End If

                ' numtipopago only feeds the audit description lookup, so it is blanked rather
                ' than marked "NULL".
                If numtipopago.Trim = "" Or numtipopago = "0" Then
                    numtipopago = ""
                End If


                sql = ""
                sql = " INSERT INTO PLANILLAFORMAPAGO(CODPLANILLA, CODTIPOPAGO, CODUSUARIO, CODEMPRESA,  " & _
                "CODTIPOEGRESO, NUMCAJA, IMPORTE, FECGRA, CODPROVEEDOR) VALUES(@CODPLANILLA, @CODTIPOPAGO" & _
                           ", @CODUSUARIO,  @CODEMPRESA ,@CODTIPOEGRESO, @NUMCAJA, @IMPORTE" & _
                           ", GETDATE(), @CODPROVEEDOR ) "
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODPLANILLA", codPlanilla)
                cmd.Parameters.AddWithValue("@CODTIPOPAGO", ValorONulo(codtipopago))
                cmd.Parameters.AddWithValue("@CODUSUARIO", codusuario)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codempresa)
                cmd.Parameters.AddWithValue("@CODTIPOEGRESO", ValorONulo(concepto))
                cmd.Parameters.AddWithValue("@NUMCAJA", ValorONulo(numcaja))
                cmd.Parameters.AddWithValue("@IMPORTE", IMPORTE)
                cmd.Parameters.AddWithValue("@CODPROVEEDOR", codproveedor)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()


                '--------------------------------------------------------------------------------
                'AUDITORIA
                '-------------------------------------------------------------------------------

                auditoria.InsertarMovimiento("Carga de Pago de Planilla", _
                                             sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, CStr(codempresa)), _
                                             "Tipo Pago = " & sentFuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", numtipopago, CStr(codempresa)), _
                                             "Planilla nro.:" & numPlanilla, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", sentFuncion.Validar_Tabla("CODMONEDA", "PLANILLA", "CODPLANILLA", CStr(codPlanilla), CStr(codempresa)), CStr(codempresa)), Cotizacion1, Cotizacion2, _
                                             DESCRIPCION, DESCRIPCION, " Proveedor = " & proveedor & " ", IMPORTE, detFormaPago.Rows.Count, 1, 0, 0, codusuario, codempresa, cmd)


                '---------------------------------------------------------------------------------

            Next

            Dim j As Integer
            Dim posicion As Integer = 0
            Dim detFormaPagoModificado As DataTable = detFormaPago
            Dim restoPendientePago As Decimal = 0
            Dim Importepagar As Decimal = 0
            Dim modificarSaldoFactura As Byte = 0
            Dim proveedorFactura As String = ""

            ' Cash invoices come first, and within each group rows are ordered by supplier.
            ' ToTable returns a new table, so the balance changes made below stay in
            ' dtFacturasOrdenado, and dtFacturas keeps its original balances when it is passed to
            ' the debit routine.
            dtFacturas.DefaultView.Sort = "EFECTIVO Desc, CodProveedor"
            Dim dtFacturasOrdenado As DataTable = dtFacturas.DefaultView.ToTable


            For Each xRow As DataRow In dtFacturasOrdenado.Rows

                'Se genera cada operación en la tabla detalle de aplicación
                'por cada factura que se agrega a una Orden de pago se inserta
                'en el forma pago de compra

                ' Only that supplier's non-bulk payment methods are used to settle this invoice.
                ' They are copied at the supplier's first invoice (the rows are grouped by
                ' supplier), so what one invoice takes off a method stays taken for the next.
                If proveedorFactura <> xRow("codproveedor").ToString Then
                    proveedorFactura = xRow("codproveedor").ToString
                    posicion = 0
                    detFormaPagoModificado = detFormaPago.Copy
                    ' Filters the copy down to this supplier's rows with MASIVO = 0. Rebuilding it
                    ' with ToTable makes row index j count only those rows.
                    detFormaPagoModificado.DefaultView.RowFilter = "codProveedor =" & xRow("codproveedor") & " AND MASIVO = 0 "
                    detFormaPagoModificado = detFormaPagoModificado.DefaultView.ToTable
                End If


                'cada factura

                If xRow("MODALIDADPAGO2") = 0 Then

                    If xRow("Efectivo") = True Then

                        ' A cash invoice does not draw on the methods at all. It gets a single row
                        ' for its whole balance, using the payment type whose NUMTIPOPAGO is
                        ' "EFE".
                        codtipopago = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "EFE", CStr(codempresa))

                        sql = ""
                        ' CODPAGO is numbered per purchase as the highest existing value plus one,
                        ' so the first payment of a purchase gets 1.
                        sql = " INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, CODMONEDA, " & _
                         " COTIZACION1, COTIZACION2, IMPORTE) VALUES((select isnull(max(codpago),0) + 1 from COMPRASFORMAPAGO with(nolock)where codcompra = @CODCOMPRA) , @CODCOMPRA, @CODTIPOPAGO" & _
                         " , @CODMONEDA , @COTIZACION1, @COTIZACION2, @IMPORTE) "
                        cmd.CommandText = sql
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@CODCOMPRA", xRow("Codcompra"))
                        cmd.Parameters.AddWithValue("@CODTIPOPAGO", codtipopago)
                        cmd.Parameters.AddWithValue("@CODMONEDA", CodMoneda)
                        cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
                        cmd.Parameters.AddWithValue("@COTIZACION2", Cotizacion2)
                        cmd.Parameters.AddWithValue("@IMPORTE", CDec(xRow("Saldo")))
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    Else


                        modificarSaldoFactura = 0
                        ' Starts at the first method not yet used up by earlier invoices of the
                        ' same supplier. Once posicion passes the last method, this loop does not
                        ' run for the supplier's remaining invoices, and their balances stay
                        ' unpaid.
                        For j = posicion To detFormaPagoModificado.Rows.Count - 1

                            ' When a method is smaller than the balance, its whole amount goes to
                            ' this invoice and comes off the balance. Otherwise the balance is paid
                            ' and the method keeps the remainder. For example, a method of 1000
                            ' against a balance of 600 pays 600 and leaves 400.
                            restoPendientePago = detFormaPagoModificado.Rows(j).Item("IMPORTE") - xRow("SALDO")
                            ' Example of the other branch: a method of 400 against a balance of
                            ' 600 gives -200. The method pays 400, the balance drops to 200, and
                            ' the next method is tried. A method of 500 then pays the remaining
                            ' 200 and keeps 300.
                            If restoPendientePago < 0 Then
                                Importepagar = detFormaPagoModificado.Rows(j).Item("IMPORTE")
                                xRow("SALDO") = xRow("SALDO") - Importepagar
                                posicion = j + 1
                            Else
                                posicion = j
                                modificarSaldoFactura = 1
                                Importepagar = xRow("SALDO")

                                ' Only the working copy's amount is reduced. detFormaPago, which
                                ' is passed on to the debit routine, keeps the original amounts.
                                detFormaPagoModificado.Rows(j).Item("IMPORTE") = detFormaPagoModificado.Rows(j).Item("IMPORTE") - xRow("SALDO")
                            End If


                            sql = ""
                            sql = " INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, CODMONEDA, " &
                             " COTIZACION1, COTIZACION2, IMPORTE) VALUES((select isnull(max(codpago),0) + 1 from COMPRASFORMAPAGO with(nolock)where codcompra = @CODCOMPRA) , @CODCOMPRA, @CODTIPOPAGO" &
                             ", @CODMONEDA , @COTIZACION1, @COTIZACION2, @IMPORTE) "

                            cmd.CommandText = sql
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@CODCOMPRA", xRow("Codcompra"))
                            cmd.Parameters.AddWithValue("@CODTIPOPAGO", detFormaPagoModificado.Rows(j).Item("CODTIPOPAGO"))
                            cmd.Parameters.AddWithValue("@CODMONEDA", CodMoneda)
                            cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
                            cmd.Parameters.AddWithValue("@COTIZACION2", Cotizacion2)
                            ' CStr formats the decimal with the current culture. With a decimal
                            ' comma, "600,5" becomes "600.5", matching the conversion applied to
                            ' the method amounts above.
                            cmd.Parameters.AddWithValue("@IMPORTE", CStr(Importepagar).Replace(".", "").Replace(",", "."))
                            cmd.ExecuteNonQuery()
                            cmd.Parameters.Clear()

                            ' The invoice is paid: the following methods are kept for the next ones.
                            If modificarSaldoFactura = 1 Then Exit For

                        Next

                    End If

                End If

            Next

            ' Debits are processed only when rows are present. Their routine works on the same
            ' transactional command, and a False result is turned into an exception so that
            ' everything already inserted is rolled back.
            If detDebitos.Rows.Count > 0 Then

                If Not InsertarChequePlanillaFormaPago(codusuario, codempresa, Cotizacion1, Cotizacion2, codPlanilla, _
                                                       detDebitos, dtFacturas, Candecimales, CLng(codSucursal), _
                                                       SucDescripcionn, cmd, detFormaPago) Then

                    Throw New Exception("Ha ocurrido un error al generar el débito")

                End If

            End If


            ' The commit happens only after every sheet method, invoice payment and debit has been
            ' written.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' The error is shown in a message box before the rollback, so the rollback waits until
            ' the box is closed.
            MsgBox("Error:" & vbCrLf & ex.Message)
            Try
                ' If the rollback itself fails with a SqlException, both branches below end in
                ' returning False.
                myTrans.Rollback("InsertarPlanillaFormaPago")
            Catch ex2 As SqlException
                If myTrans.Connection Is Nothing Then
                Else
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Finally runs after either Return, so the connection is closed on both success and
            ' failure.
            ser.Cerrar(cnn)
        End Try


    End Function

    ''' <summary>
    ''' Maps the "NULL" marker set in the payment-method loop to DBNull.Value, so the parameter
    ''' writes a SQL NULL. Any other text is passed through unchanged.
    ''' </summary>
    Private Function ValorONulo(ByVal valor As String) As Object
        If valor = "NULL" Then Return DBNull.Value
        Return valor
    End Function

End Class
