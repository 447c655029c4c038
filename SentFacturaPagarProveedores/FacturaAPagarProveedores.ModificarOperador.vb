' Rewrites the payment details of an existing purchase (COMPRAS row `cod_compra`) inside one SQL
' Server transaction and returns True only when that transaction commits. The flow is: update the
' purchase header; remove the current cheque, card, credit-note, withholding, payment-form and
' cash-outflow rows; re-insert them from the supplied DataTables; refresh process dates on linked
' outflows and debits; rebuild the expense lines; write an audit movement; commit. The removal
' runs when `ModalidadPago` is 1, or when `modificaFormaPagos` is 1, which also re-inserts. Every
' statement reuses one SqlCommand, so parameters added early stay visible to all later SQL, and
' `AsignarParametro` swaps per-row values in place. A failure inside the main Try rolls back,
' returns False, and always closes the connection.
Imports System.Data.SqlClient

Partial Public Class FacturaAPagarProveedores

    ''' <summary>
    ''' Amount strings (totals, rates, `porcentajeRet`) are bound as text and left for SQL Server to
    ''' convert. Amounts inside the DataTable rows are first normalised from "1.234,50" style to
    ''' "1234.50". `detFormaPago` must have a primary key on the line number, because cheque, card,
    ''' credit-note and withholding rows find their payment line with `Rows.Find` on their "linea"
    ''' value.
    ''' </summary>
    Public Function ModificarOperador(ByVal codcentrocosto As Int64, ByVal cod_compra As Int64, ByVal codigo_moneda As Int64, _
            ByVal codigo_usuario As Int64, ByVal codigo_empresa As Int64, _
            ByVal codigo_sucursal As Integer, ByVal codigo_proveedor As Int64, _
            ByVal codigo_comprobante As Integer, ByVal numero_compra As String, _
            ByVal fecha_compra As Date, ByVal cotizacion1 As String, _
            ByVal cotizacion2 As String, ByVal total_exenta As String, ByVal total_gravada As String, _
            ByVal total_iva As String, ByVal total_compra As String, ByVal total_descuento As String, _
            ByVal numresponsable As String, ByVal detpaganza As DataTable, ByVal TipoGasto As Int64, _
            ByVal ModalidadPago As String, ByVal detalle_tabla_iva As DataTable, ByVal DescripcionTipoGasto As String, _
            ByVal debe As String, ByVal haber As String, _
            ByVal observacion As String, ByVal dtGasto As DataTable, ByVal codResponsableGasto As String, _
            ByVal detFormaPago As DataTable, ByVal detTarjeta As DataTable, ByVal detCheque As DataTable, ByVal detNotaCredito As DataTable, ByVal DetRetencion As DataTable, _
            ByVal modificaFormaPagos As Integer, ByVal numeroOrdenPago As String, _
            ByVal fechaProceso As String, ByVal nroTimbrado As String, ByVal desResponsable As String, ByVal desUsuario As String, _
            ByVal porcentajeRet As String, ByVal importeRetencion As String, ByVal CodSucursalLogin As Int64, ByVal IpMaquina As String) As Boolean

        Dim i As Integer
        Dim variable As Boolean

        Dim coddebito As Long

        Dim numero As String
        Dim codAfectada As Integer
        Dim codForCobroEFE As Long
        Dim codForCobroAV As Long
        Dim codEgreso As String
        Dim numerodebito As Long
        Dim codComprobante As Long
        Dim codRet As Long

        ' Saber la cantidad de cheques
        Dim valorCheque(9999) As Int64
        ' Collects the CODDEBITO values read from COMPRASCHEQUESEMITIDOS into `valorCheque`
        ' (indices 0 to 9999). `contadorCheque` ends as the number of codes read, and the
        ' adjustment loop uses it as its upper bound.
        Dim contadorCheque As Int64
        contadorCheque = 0

        ' `dtrtf` receives the CAJAEGRESOS codes linked through COMPRASFORMAPAGO, and `dtrt`
        ' receives the CODRETEN codes linked through COMPRASRETENCION. Both are captured before
        ' their link rows are deleted, so the dependent rows can still be removed afterwards.
        Dim dtrtf As DataTable
        Dim dtrt As DataTable
        dtrtf = New DataTable
        dtrt = New DataTable

        Dim cmd As System.Data.SqlClient.SqlCommand

        ' The connection returned by `ser.Abrir()` replaces the freshly constructed one, and the
        ' command is created from it.
        cnn = New System.Data.SqlClient.SqlConnection
        cnn = ser.Abrir()
        cmd = cnn.CreateCommand

        If debe = "0" Then debe = "NULL"
        If haber = "0" Then haber = "NULL"
        If codResponsableGasto = "0" Then codResponsableGasto = "NULL"

        ' Every later statement, including the reads, runs under this ReadCommitted transaction.
        ' The name "ComprobanteCompras" is the name passed to Rollback in the Catch block.
        Dim tx As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ComprobanteCompras")

        'Asignar la transacción. 
        cmd.Connection = cnn
        cmd.Transaction = tx

        ' Concatenating each value with "" turns a Nothing string into "", so none of these
        ' parameters is ever bound as null. These parameters stay on the command for the whole
        ' method and are shared by every statement that names them.
        cmd.Parameters.AddWithValue("@pFechaProceso", fechaProceso & "")
        cmd.Parameters.AddWithValue("@pNroTimbrado", nroTimbrado & "")
        cmd.Parameters.AddWithValue("@pObservacion", observacion & "")
        cmd.Parameters.AddWithValue("@pResponsable", desResponsable & "")
        cmd.Parameters.AddWithValue("@pUsuario", desUsuario & "")
        cmd.Parameters.AddWithValue("@pIp", IpMaquina & "")
        ' These five start empty and are later given values through `.Value`, per cheque or per
        ' withholding row, rather than being removed and re-added.
        cmd.Parameters.AddWithValue("@pCuenta", "")
        cmd.Parameters.AddWithValue("@pBeneficiario", "")
        cmd.Parameters.AddWithValue("@pVencimiento", "")
        cmd.Parameters.AddWithValue("@pNumeroRet", "")
        cmd.Parameters.AddWithValue("@pFechaRet", "")
        cmd.Parameters.AddWithValue("@pTotalExenta", total_exenta & "")
        cmd.Parameters.AddWithValue("@pTotalGravada", total_gravada & "")
        cmd.Parameters.AddWithValue("@pTotalIva", total_iva & "")
        cmd.Parameters.AddWithValue("@pTotalCompra", total_compra & "")
        cmd.Parameters.AddWithValue("@pCotizacion1", cotizacion1 & "")
        cmd.Parameters.AddWithValue("@pCotizacion2", cotizacion2 & "")
        cmd.Parameters.AddWithValue("@pPorcentajeRet", porcentajeRet & "")
        cmd.Parameters.AddWithValue("@pNroOrdenPago", numeroOrdenPago & "")

        Dim numeroOrdenPagoBorrar As Long
        ' The highest NROORDEN in ORDENPAGO for this purchase and company is used only as text in
        ' the audit entry near the end.
        numeroOrdenPagoBorrar = sentFuncion.Maximo("NROORDEN", "ORDENPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEMPRESA = " & codigo_empresa & "")

        Try

            sql = ""

            'Conforme a la numeracion obtenida actualizamos

            sql = "UPDATE COMPRAS SET FECGRA = GETDATE(), FECHAPROCESO = @pFechaProceso, NROTIMBRADO = @pNroTimbrado, " & _
                  " CODUSUARIO = " & codigo_usuario & " WHERE CODCOMPRA = " & cod_compra & ""
            ' Stamps the purchase with the server time, the new process date and stamp number, and
            ' the editing user. It runs before any branch, so it happens whatever the payment
            ' mode.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()


            'Si la modalidad es de contado verificamos si hay cargado un cheque y lo anulamos de la tabla COMPRASCHEQUEEMITIDOS y ORDENPAGOCHEQUE
            If ModalidadPago = 1 Then

                sql = ""

                ' The cheque codes must be read before the DELETE below removes the link rows that
                ' hold them. The reader has to be closed before the next command runs on this
                ' connection, which is why `Close` follows the loop.
                sql = "SELECT CODDEBITO AS CODDEBITO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql

                dr = cmd.ExecuteReader()

                Do While dr.Read
                    valorCheque(contadorCheque) = dr("CODDEBITO")
                    contadorCheque = contadorCheque + 1
                Loop
                dr.Close()

                sql = ""

                ' Drops every cheque link of this purchase. The debits themselves are adjusted or
                ' removed one by one in the loop that follows.
                sql = "DELETE FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'Aqui actualizamos los importes
                If contadorCheque >= 1 Then

                    Dim maxValorCheque As Int64
                    ' The loop runs from index 0 to `contadorCheque - 1`, so it visits exactly the
                    ' codes just read. With no cheques it is skipped entirely.
                    maxValorCheque = contadorCheque - 1

                    Dim indiceCheque As Int64
                    indiceCheque = 0

                    While indiceCheque <= maxValorCheque
                        sql = ""

                        'Aqui analizamos si el valor del cheque es mayor a "la suma de los importes de las OP"
                        'Si es mayor, entonces se actualza el importe en la tabla DEBITOS y se borra el registro en la tabla ORDENPAGO

                        'Si es menor, quiere decir que los STA son con cheques, entonces se eliminan los registros de las tablas DEBITOS y ORDENPAGOCHEQUE
                        sql = " DECLARE @DIFERENCIA NUMERIC(18,5) " & _
                                " IF ((SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & valorCheque(indiceCheque) & _
                                ") - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & valorCheque(indiceCheque) & _
                                " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0))   > 0 " & _
                                " BEGIN " & _
                                " SET @DIFERENCIA = (SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & valorCheque(indiceCheque) & ")" & _
                                " - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & valorCheque(indiceCheque) & _
                                " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0) " & _
                                " UPDATE DEBITOS SET IMPORTE = @DIFERENCIA WHERE CODDEBITO = " & valorCheque(indiceCheque) & " " & _
                                " DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO =  " & valorCheque(indiceCheque) & _
                                " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                                " END " & _
                                " ELSE " & _
                                " BEGIN " & _
                                " DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO =  " & valorCheque(indiceCheque) & _
                                " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                                " DELETE FROM DEBITOS WHERE CODDEBITO = " & valorCheque(indiceCheque) & " " & _
                                " END "
                        ' For each cheque the batch subtracts the amount this purchase's order
                        ' took from the debit (ORDENPAGOCHEQUE for the NROORDEN of this purchase,
                        ' or 0 if there is no such row). If 1500 − 1000 = 500 > 0, the debit keeps
                        ' 500 and only this order's link is deleted. If 1000 − 1000 = 0, both the
                        ' link and the debit are deleted. The inner `SELECT NROORDEN FROM
                        ' ORDENPAGO WHERE CODCOMPRA` is a scalar subquery: it must yield at most
                        ' one row, or SQL Server raises an error and the whole edit rolls back.
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        indiceCheque = indiceCheque + 1
                    End While
                End If


                sql = ""

                ' Credit notes and cards applied to this purchase are deleted outright. Unlike
                ' cheques, no other table is adjusted for them here.
                sql = "DELETE FROM COMPRASNOTACREDITO WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""

                sql = "DELETE FROM COMPRASTARJETAS WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                '//------CUANDO ES DE MODALIDAD DE CONTADO BORRAMOS EN 'CAJAEGRESOS' POR EL CODPAGO, Y EL PAGO RETENCION DEL 'COMPRASRETENCION'------//

                dtrtf.Rows.Clear()

                sql = ""

                ' Only payment lines that produced a cash outflow (non-null CODEGRESO) are
                ' collected, because only those have a CAJAEGRESOS row to delete later.
                sql = "SELECT CODEGRESO FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEGRESO IS NOT NULL "
                cmd.CommandText = sql

                da = New SqlDataAdapter(cmd)
                da.Fill(dtrtf)

                ' Clearing the rows before `Fill` keeps the table from accumulating rows if it was
                ' filled before.
                dtrt.Rows.Clear()

                sql = ""

                ' Withholding codes are saved now because the DELETE two statements later removes
                ' COMPRASRETENCION, the only link from this purchase to them.
                sql = "SELECT CODRETEN FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & " "
                cmd.CommandText = sql

                da = New SqlDataAdapter(cmd)
                da.Fill(dtrt)


                sql = ""

                ' The link tables are cleared before their targets: COMPRASRETENCION and
                ' COMPRASFORMAPAGO go first, then CAJAEGRESOS and the withholding tables are
                ' deleted using the saved codes.
                sql = "DELETE FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""

                sql = "DELETE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                ' Deletes each cash outflow captured in `dtrtf`, one statement per code. An empty
                ' table means no statement runs.
                For i = 0 To dtrtf.Rows.Count - 1
                    sql = ""

                    sql = "DELETE FROM CAJAEGRESOS WHERE CODEGRESO = " & dtrtf.Rows(i).Item("CODEGRESO") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next

                ' Each withholding is removed in two statements sent as one batch. The invoice
                ' detail (PAGORETENFACTURA) goes before the header (PAGORETENCION) with the same
                ' CODRETEN.
                For i = 0 To dtrt.Rows.Count - 1

                    sql = ""

                    sql = "DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & dtrt.Rows(i).Item("CODRETEN") & " " & vbCrLf & _
                          " DELETE FROM PAGORETENCION WHERE CODRETEN = " & dtrt.Rows(i).Item("CODRETEN") & " "

                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next

            Else
                'Aqui ingresaria cuando cambia de credito a contado
                If modificaFormaPagos = 1 Then
                    sql = ""

                    ' This branch first repeats the removal done in the cash branch: read the
                    ' cheque codes, drop the links, then adjust or delete each debit. It then
                    ' rebuilds all payment detail from the DataTables. `contadorCheque` still
                    ' starts at 0 here because only one of the two branches runs per call.
                    sql = "SELECT CODDEBITO AS CODDEBITO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql

                    dr = cmd.ExecuteReader()

                    Do While dr.Read
                        valorCheque(contadorCheque) = dr("CODDEBITO")
                        contadorCheque = contadorCheque + 1
                    Loop
                    dr.Close()

                    sql = ""

                    sql = "DELETE FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    'Aqui actualizamos los importes
                    If contadorCheque >= 1 Then

                        Dim maxValorCheque As Int64
                        maxValorCheque = contadorCheque - 1

                        Dim indiceCheque As Int64
                        indiceCheque = 0

                        While indiceCheque <= maxValorCheque
                            sql = ""

                            'Aqui analizamos si el valor del cheque es mayor a "la suma de los importes de las OP"
                            'Si es mayor, entonces se actualza el importe en la tabla DEBITOS y se borra el registro en la tabla ORDENPAGO

                            'Si es menor, quiere decir que los STA son con cheques, entonces se eliminan los registros de las tablas DEBITOS y ORDENPAGOCHEQUE
                            sql = " DECLARE @DIFERENCIA NUMERIC(18,5) " & _
                                   " IF ((SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & valorCheque(indiceCheque) & _
                                   ") - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & valorCheque(indiceCheque) & _
                                   " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0))   > 0 " & _
                                   " BEGIN " & _
                                   " SET @DIFERENCIA = (SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & valorCheque(indiceCheque) & ")" & _
                                   " - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & valorCheque(indiceCheque) & _
                                   " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0) " & _
                                   " UPDATE DEBITOS SET IMPORTE = @DIFERENCIA WHERE CODDEBITO = " & valorCheque(indiceCheque) & " " & _
                                   " DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO =  " & valorCheque(indiceCheque) & _
                                   " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                                   " END " & _
                                   " ELSE " & _
                                   " BEGIN " & _
                                   " DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO =  " & valorCheque(indiceCheque) & _
                                   " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                                   " DELETE FROM DEBITOS WHERE CODDEBITO = " & valorCheque(indiceCheque) & " " & _
                                   " END "
                            ' Same per-cheque rule as in the cash branch: keep the debit with its
                            ' remaining amount when something is left over, otherwise delete the
                            ' debit with its link to this purchase's order.
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            indiceCheque = indiceCheque + 1
                        End While

                    End If

                    sql = ""

                    sql = "DELETE FROM COMPRASNOTACREDITO WHERE CODCOMPRA = " & cod_compra & ""
                    ' Credit-note and card links are removed before the re-insert loops below add
                    ' the new set.
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = ""

                    sql = "DELETE FROM COMPRASTARJETAS WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()


                    '//------CUANDO ES DE MODALIDAD DE CONTADO BORRAMOS EN 'CAJAEGRESOS' POR EL CODPAGO, Y EL PAGO RETENCION DEL 'COMPRASRETENCION'------//

                    dtrtf.Rows.Clear()

                    sql = ""

                    ' As above, outflow and withholding codes are captured before their link rows
                    ' are deleted, so the dependent CAJAEGRESOS, PAGORETENFACTURA and
                    ' PAGORETENCION rows can be cleaned up.
                    sql = "SELECT CODEGRESO FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEGRESO IS NOT NULL "
                    cmd.CommandText = sql

                    da = New SqlDataAdapter(cmd)
                    da.Fill(dtrtf)

                    dtrt.Rows.Clear()

                    sql = ""

                    sql = "SELECT CODRETEN FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & " "
                    cmd.CommandText = sql

                    da = New SqlDataAdapter(cmd)
                    da.Fill(dtrt)


                    sql = ""

                    sql = "DELETE FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = ""

                    sql = "DELETE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    For i = 0 To dtrtf.Rows.Count - 1
                        sql = ""

                        sql = "DELETE FROM CAJAEGRESOS WHERE CODEGRESO = " & dtrtf.Rows(i).Item("CODEGRESO") & " "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next

                    For i = 0 To dtrt.Rows.Count - 1

                        sql = ""

                        sql = "DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & dtrt.Rows(i).Item("CODRETEN") & " " & vbCrLf & _
                              " DELETE FROM PAGORETENCION WHERE CODRETEN = " & dtrt.Rows(i).Item("CODRETEN") & " "

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next

                    ' Looks up the company's CODFORCOBRO for NUMFORCOBRO "EFE" and "AV". The value
                    ' is written literally into the CODFORCOBRO column of any new cash outflow.
                    codForCobroEFE = sentFuncion.Validar_Tabla("CODFORCOBRO", "TIPOFORMACOBRO", "NUMFORCOBRO", "EFE", codigo_empresa)
                    codForCobroAV = sentFuncion.Validar_Tabla("CODFORCOBRO", "TIPOFORMACOBRO", "NUMFORCOBRO", "AV", codigo_empresa)

                    Dim con_det_fp As String
                    Dim cot_det_fp As String
                    Dim imp_det_fp As String

                    'Instruccion SQL para insertar los pagos que se realizan al proveedor, en un comprobante de compra, para el modulo de Pagos
                    sql = ""

                    ' One COMPRASFORMAPAGO row is written per payment line. CODPAGO comes from the
                    ' line's LIN value, which is also the key the cheque, card, credit-note and
                    ' withholding rows use to find their line.
                    For i = 0 To detFormaPago.Rows.Count - 1

                        con_det_fp = detFormaPago.Rows(i).Item("cotizacion1")
                        cot_det_fp = detFormaPago.Rows(i).Item("cotizacion2")
                        imp_det_fp = detFormaPago.Rows(i).Item("importe")

                        ' Converts the displayed number format to one SQL Server can parse: strip
                        ' the thousands dots, then turn the decimal comma into a dot, so
                        ' "12.500,75" becomes "12500.75".
                        con_det_fp = con_det_fp.Replace(".", "")
                        con_det_fp = con_det_fp.Replace(",", ".")

                        cot_det_fp = cot_det_fp.Replace(".", "")
                        cot_det_fp = cot_det_fp.Replace(",", ".")

                        imp_det_fp = imp_det_fp.Replace(".", "")
                        imp_det_fp = imp_det_fp.Replace(",", ".")

                        ' `AsignarParametro` replaces any parameter of the same name left by the
                        ' previous row, so each INSERT sees only this row's values.
                        AsignarParametro(cmd, "@pCodConcepto", detFormaPago.Rows(i).Item("CODCONCEPTO"))
                        AsignarParametro(cmd, "@pNumCaja", detFormaPago.Rows(i).Item("NUMCAJA"))
                        AsignarParametro(cmd, "@pCodMonedaDet", detFormaPago.Rows(i).Item("CODMONEDA"))
                        AsignarParametro(cmd, "@pLin", detFormaPago.Rows(i).Item("LIN"))
                        AsignarParametro(cmd, "@pCodTipoPago", detFormaPago.Rows(i).Item("CODTIPOPAGO"))
                        AsignarParametro(cmd, "@pCot1Det", con_det_fp)
                        AsignarParametro(cmd, "@pCot2Det", cot_det_fp)
                        AsignarParametro(cmd, "@pImporteDet", imp_det_fp)

                        ' A cash line ("EFE") creates a CAJAEGRESOS row, and the new CODEGRESO is
                        ' stored on the payment line. Any other type stores NULL.
                        If detFormaPago.Rows(i).Item("NUMTIPOPAGO") = "EFE" Then

                            '-- Si hay Efectivo, se guarda el egreso en la tabla "CAJAEGRESOS", a traves de la numeracion de "DOCUMENTO_NUMEROS"
                            '   la descricion_movimiento "PAGO DE ..." para efectivo
                            numero = "PAGO DE FACTURA Nº: " & numero_compra

                            sql = ""

                            ' The new CODEGRESO is the table maximum plus one: 57 becomes 58, and
                            ' an empty table gives 1 through ISNULL. The batch both inserts the
                            ' row and returns the chosen number as NUMERO. The process date fills
                            ' both the movement date and the process date.
                            sql = "DECLARE @NUMERO AS NUMERIC(18) " & _
                                " SET @NUMERO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM CAJAEGRESOS )" & _
                                " INSERT INTO CAJAEGRESOS(CODEGRESO, CODTIPOEGRESO, NUMCAJA, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2, " & _
                                " FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, CODFORCOBRO, FECGRA, CODUSUARIO, CODEMPRESA)" & _
                                " VALUES(@NUMERO, @pCodConcepto, " & _
                                "@pNumCaja, @pImporteDet, " & _
                                " @pCodMonedaDet, @pCot1Det, " & _
                                "@pCot2Det, @pFechaProceso, @pFechaProceso, " & _
                                " @pObservacion, " & codForCobroEFE & ", GETDATE(), " & codigo_usuario & ", " & _
                                codigo_empresa & "  ) " & _
                                "SELECT @NUMERO AS NUMERO "


                            cmd.CommandText = sql

                            ' If reading NUMERO fails, the exception is shown in a message box and
                            ' not rethrown. `codEgreso` then keeps the value it had before this
                            ' row, and the reader is closed in every case.
                            dr = cmd.ExecuteReader()

                            Try
                                dr.Read()
                                codEgreso = dr("NUMERO").ToString
                            Catch ex As Exception
                                MsgBox(ex.ToString)
                            Finally
                                dr.Close()
                            End Try
                        ElseIf detFormaPago.Rows(i).Item("NUMTIPOPAGO") = "AVXXX" Then
                            ' Same CAJAEGRESOS insert as the cash case, but with the "AV"
                            ' form-of-payment code. It runs only for lines whose NUMTIPOPAGO
                            ' equals the literal "AVXXX".
                            numero = "PAGO DE FACTURA Nº: " & numero_compra

                            sql = ""

                            sql = "DECLARE @NUMERO AS NUMERIC(18) " & _
                                " SET @NUMERO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM CAJAEGRESOS )" & _
                                " INSERT INTO CAJAEGRESOS(CODEGRESO, CODTIPOEGRESO, NUMCAJA, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2, " & _
                                " FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, CODFORCOBRO, FECGRA, CODUSUARIO, CODEMPRESA)" & _
                                " VALUES(@NUMERO, @pCodConcepto, " & _
                                "@pNumCaja, @pImporteDet, " & _
                                " @pCodMonedaDet, @pCot1Det, " & _
                                "@pCot2Det, @pFechaProceso, @pFechaProceso, " & _
                                " @pObservacion, " & codForCobroAV & ", GETDATE(), " & codigo_usuario & ", " & _
                                codigo_empresa & "  ) " & _
                                "SELECT @NUMERO AS NUMERO "


                            cmd.CommandText = sql

                            dr = cmd.ExecuteReader()

                            Try
                                dr.Read()
                                codEgreso = dr("NUMERO").ToString
                            Catch ex As Exception
                                MsgBox(ex.ToString)
                            Finally
                                dr.Close()
                            End Try
                        Else
                            ' The text "NULL" is concatenated into the INSERT below, so lines that
                            ' are neither of the two outflow types store a database NULL in
                            ' CODEGRESO.
                            codEgreso = "NULL"
                        End If

                        sql = ""

                        ' `cod_compra` and `codEgreso` are concatenated directly into the SQL. The
                        ' line number and amounts come from the parameters just assigned.
                        sql = "INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, CODEGRESO) " & _
                            "VALUES(@pLin, " & cod_compra & ", @pCodTipoPago, " & _
                            "@pCodMonedaDet, @pCot1Det, @pCot2Det, " & _
                           "@pImporteDet, " & codEgreso & " ) "


                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                    Next

                    sql = ""

                    'Si la operacion eligidad es de operacion de "pago por compras", insertamos los cheques que pagan esa factura
                    Dim codigoOP As Int64

                    ' Each cheque row links to its payment line through "linea". Amounts, rates
                    ' and currency come from that payment line, not from the cheque row.
                    For i = 0 To detCheque.Rows.Count - 1
                        codAfectada = detCheque.Rows(i).Item("linea")

                        ' `Rows.Find` needs a primary key on `detFormaPago` and returns Nothing
                        ' when no line matches. Reading from Nothing throws, which sends the whole
                        ' edit to the rollback.
                        row = detFormaPago.Rows.Find(codAfectada)
                        con_det_fp = row("cotizacion1")
                        cot_det_fp = row("cotizacion2")
                        imp_det_fp = row("importe")

                        con_det_fp = con_det_fp.Replace(".", "")
                        con_det_fp = con_det_fp.Replace(",", ".")

                        cot_det_fp = cot_det_fp.Replace(".", "")
                        cot_det_fp = cot_det_fp.Replace(",", ".")

                        imp_det_fp = imp_det_fp.Replace(".", "")
                        imp_det_fp = imp_det_fp.Replace(",", ".")

                        ' The CodDebito on the cheque row decides between reusing an existing
                        ' debit and creating a new one.
                        codigoOP = detCheque.Rows(i).Item("CodDebito")

                        AsignarParametro(cmd, "@pCodMonedaDet", row("CODMONEDA"))
                        AsignarParametro(cmd, "@pCot1Det", con_det_fp)
                        AsignarParametro(cmd, "@pCot2Det", cot_det_fp)
                        AsignarParametro(cmd, "@pImporteDet", imp_det_fp)
                        AsignarParametro(cmd, "@pNumeroDet", detCheque.Rows(i).Item("NUMERO"))
                        AsignarParametro(cmd, "@pCodTipoCheque", detCheque.Rows(i).Item("CODTIPOCHEQUE"))
                        AsignarParametro(cmd, "@pCodBanco", detCheque.Rows(i).Item("CODBANCO"))
                        AsignarParametro(cmd, "@pCodTipoDebito", detCheque.Rows(i).Item("CODTIPODEBITO"))

                        'Aqui analizamos si la fecha de emision es mayor al vencimiento
                        Dim vencido As Integer
                        ' The flag is 1 when the cheque's due date is later than the purchase
                        ' date, otherwise 0. It is stored in the new debit's DEBITADO column.
                        If CDate(detCheque.Rows(i).Item("VENCIMIENTO")) > CDate(fecha_compra) Then
                            vencido = 1
                        Else
                            vencido = 0
                        End If

                        'Analizamos si el cheque puede imprimirse
                        Dim imprimeCheque As Integer
                        ' Reads IMPRIMECHEQUE for this debit type through `Descripcion_Tabla`.
                        ' Only a value of 1 adds the chequebook update to the insert batch.
                        imprimeCheque = sentFuncion.Descripcion_Tabla("IMPRIMECHEQUE", "TIPODEBITO", "CODTIPODEBITO", detCheque.Rows(i).Item("CODTIPODEBITO"), codigo_empresa)

                        'Si es un cheque por cotrol, solo se debe incrementar el importe
                        sql = ""

                        'Verificamos si existe el debito
                        sql = "SELECT ISNULL(CODDEBITO,0) AS CODDEBITO FROM DEBITOS WHERE CODDEBITO = " & codigoOP & " "
                        ' If DEBITOS has no row with this code, `coddebito` is 0 and a new debit
                        ' is created. If the row exists, its code is kept and only its amount
                        ' grows.
                        cmd.CommandText = sql

                        dr = cmd.ExecuteReader()

                        If dr.HasRows Then
                            While dr.Read
                                coddebito = dr("CODDEBITO")
                            End While
                        Else
                            coddebito = 0
                        End If
                        dr.Close()

                        'Si no existe el debito, entonces creamos
                        If coddebito = 0 Then
                            ' Account, beneficiary and due date are set through `.Value` on the
                            ' parameters created at the start. A null field becomes "" because of
                            ' the concatenation.
                            cmd.Parameters("@pCuenta").Value = "" & detCheque.Rows(i).Item("CUENTA")
                            cmd.Parameters("@pBeneficiario").Value = "" & detCheque.Rows(i).Item("BENEFICIARIO")
                            cmd.Parameters("@pVencimiento").Value = "" & detCheque.Rows(i).Item("VENCIMIENTO")

                            ' The cheque number starts at the row's NUMERO and climbs until no
                            ' debit of the company has that number for the same cheque type,
                            ' account and bank. For example, if 1200 and 1201 are taken, 1202 is
                            ' chosen. @CONDICION stays 10 while searching and is set to 20 to end
                            ' the loop. The debit key is DEBITOS' maximum plus one.
                            sql = " DECLARE @CODIGODEBITO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18)" & _
                                  " SET @CODIGODEBITO = (SELECT ISNULL(MAX(CODDEBITO), 0) + 1 FROM DEBITOS)" & _
                                  " SET @CONDICION = 10" & _
                                  " SET @NUMORDEN = @pNumeroDet " & _
                                  "WHILE @CONDICION = 10 " & _
                                  vbTab & "BEGIN " & _
                                  vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODDEBITO),0) FROM DEBITOS " & _
                                  "       WHERE NUMBOLETA = @NUMORDEN " & _
                                  "       AND CODTIPOCHEQUE = @pCodTipoCheque " & _
                                  " AND NUMCUENTA = @pCuenta " & _
                                  "       AND CODBANCO = @pCodBanco " & _
                                  " AND CODEMPRESA = " & codigo_empresa & " " & _
                                  vbTab & vbTab & "IF @EXISTE = 0 " & _
                                  vbTab & vbTab & vbTab & "BEGIN " & _
                                  vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
                                  vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & _
                                  vbTab & vbTab & vbTab & "END " & _
                                  vbTab & vbTab & "ELSE " & _
                                  vbTab & vbTab & vbTab & "BEGIN " & _
                                  vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & _
                                  vbTab & vbTab & vbTab & "END " & _
                                  vbTab & vbTab & "END " & _
                                  "INSERT INTO DEBITOS (CODDEBITO, NUMCUENTA, CODBANCO, CODTIPODEBITO, NUMBOLETA, FECHA, IMPORTE, NUMCEDULA, NOMBRE, APELLIDO, AUTORIZADO, CIAUTORIZADO, " & _
                                  " NOMBREBENE, COTIZACION1, COTIZACION2, CODUSUARIO, CODEMPRESA, FECGRA, CODTIPOCHEQUE, FECHAVENCIMIENTO, DEBITADO, ANULADO) " & _
                                  " VALUES ( @CODIGODEBITO, @pCuenta, @pCodBanco , @pCodTipoDebito , " & _
                                  "@NUMEROCOMPROBANTE, @pFechaProceso, @pImporteDet, '', " & _
                                  "'', '', '', '', @pBeneficiario, " & _
                                  " @pCot1Det, @pCot2Det, " & codigo_usuario & ", " & codigo_empresa & ", GETDATE (), @pCodTipoCheque,  " & _
                                  " @pVencimiento, " & vencido & ", 0)"


                            'Si puede imprimir el cheque, lo debemos indicar para que el cheque sea predeterminado
                            If imprimeCheque = 1 Then
                                ' Moves the chequebook's last-used number to the number just
                                ' assigned, matched by cheque type, company, account and bank.
                                sql = sql & "UPDATE CHEQUERA SET ULTIMONUMERO =  @NUMEROCOMPROBANTE WHERE CODTIPOCHEQUE = @pCodTipoCheque AND CODEMPRESA = " & codigo_empresa & " " & _
                                    "AND NUMCUENTA = @pCuenta AND CODBANCO = @pCodBanco"
                            End If

                            ' Returning the new key lets the loop below read it into
                            ' `numerodebito`, which the order-payment and cheque-link inserts then
                            ' use.
                            sql = sql & " SELECT @CODIGODEBITO AS CODIGODEBITO "

                            cmd.CommandText = sql

                            dr = cmd.ExecuteReader()

                            While dr.Read
                                numerodebito = dr("CODIGODEBITO")
                            End While

                            dr.Close()

                        Else
                            'Si exsite el debito solo actualizamos el importe
                            sql = " UPDATE DEBITOS SET IMPORTE = IMPORTE + @pImporteDet WHERE CODDEBITO = " & coddebito & "  "
                            ' For an existing debit, the amount of this payment line is added to
                            ' the debit's IMPORTE, and its code is used for the links below.
                            numerodebito = coddebito
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                        End If


                        '******* INSERTAR LOS NROS. DE ORDEN Y OTROS DATOS EN LA TABLA 'ORDEN_PAGO_CHEQUE' DESDE AQUI ****************************************************************
                        sql = ""

                        ' Links the debit to the order number passed in (`@pNroOrdenPago`) with a
                        ' new CODAFECTADA, taken as the ORDENPAGOCHEQUE maximum plus one. IMPORTE
                        ' and IMPORTEPAGO both receive the line amount.
                        sql = "DECLARE @CODAFECTADA NUMERIC(18)" & _
                                                    " SET @CODAFECTADA = (SELECT ISNULL(MAX(CODAFECTADA),0) + 1 FROM ORDENPAGOCHEQUE)" & _
                                                    " INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, NROORDEN, CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO)" & _
                                                    " VALUES (@CODAFECTADA, " & numerodebito & ", @pNroOrdenPago, " & codigo_empresa & ", @pCodMonedaDet, " & _
                                                     "@pCot1Det, @pCot2Det, @pImporteDet, @pImporteDet)"
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()


                        '******* APARTIR DE AQUI INSERTAMOS LOS CHEQUES QUE FUERON PAGADOS ************************************************************
                        sql = ""

                        ' CODPAGO is the payment line number, which ties the cheque back to its
                        ' COMPRASFORMAPAGO row. This link is what the cheque adjustment at the top
                        ' of the method reads on a later edit.
                        sql = "INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2) " & _
                            "VALUES(" & codAfectada & ", " & cod_compra & ", " & numerodebito & ", " & _
                            "@pCodMonedaDet, @pImporteDet, @pCot1Det, @pCot2Det) "

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()


                        '******* FIN INSERTAR CHEQUE/S QUE FUERON PAGADOS ************************************************************

                    Next


                    sql = ""

                    ' Card rows follow the same pattern: find the payment line by "linea",
                    ' normalise its figures, and insert one COMPRASTARJETAS row whose CODPAGO is
                    ' that line number.
                    For i = 0 To detTarjeta.Rows.Count - 1
                        codAfectada = detTarjeta.Rows(i).Item("linea")

                        row = detFormaPago.Rows.Find(codAfectada)
                        con_det_fp = row("cotizacion1")
                        cot_det_fp = row("cotizacion2")
                        imp_det_fp = row("importe")

                        con_det_fp = con_det_fp.Replace(".", "")
                        con_det_fp = con_det_fp.Replace(",", ".")

                        cot_det_fp = cot_det_fp.Replace(".", "")
                        cot_det_fp = cot_det_fp.Replace(",", ".")

                        imp_det_fp = imp_det_fp.Replace(".", "")
                        imp_det_fp = imp_det_fp.Replace(",", ".")

                        AsignarParametro(cmd, "@pCodTarjeta", detTarjeta.Rows(i).Item("CODTARJETA"))
                        AsignarParametro(cmd, "@pNumeroDet", detTarjeta.Rows(i).Item("NUMERO"))
                        AsignarParametro(cmd, "@pCodMonedaDet", row("CODMONEDA"))
                        AsignarParametro(cmd, "@pCot1Det", con_det_fp)
                        AsignarParametro(cmd, "@pCot2Det", cot_det_fp)
                        AsignarParametro(cmd, "@pImporteDet", imp_det_fp)

                        sql = " "

                        ' Card code and number come from the card row. Amount, currency and rates
                        ' come from the matched payment line.
                        sql = "INSERT COMPRASTARJETAS(CODPAGO, CODCOMPRA, CODTARJETA, NUMTARJETA, IMPORTE, " & _
                            "CODMONEDA, COTIZACION1, COTIZACION2) " & _
                            "VALUES(" & codAfectada & ", " & cod_compra & ", @pCodTarjeta, " & _
                            "@pNumeroDet, @pImporteDet, @pCodMonedaDet, " & _
                            "@pCot1Det, @pCot2Det) "

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                    Next

                    ' Resolves CODCOMPROBANTE once through `Validar_Tabla`, passing the filter
                    ' text "PAGOS = 1 AND NCREDITO" and the value 1. Every credit-note row
                    ' inserted below gets this same code.
                    codComprobante = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "PAGOS = 1 AND NCREDITO", 1, codigo_empresa)


                    sql = ""

                    ' Each credit-note row produces one COMPRASNOTACREDITO row tied to its payment
                    ' line by "linea", with the note number taken from NUMERO.
                    For i = 0 To detNotaCredito.Rows.Count - 1
                        codAfectada = detNotaCredito.Rows(i).Item("linea")

                        row = detFormaPago.Rows.Find(codAfectada)
                        con_det_fp = row("cotizacion1")
                        cot_det_fp = row("cotizacion2")
                        imp_det_fp = row("importe")

                        con_det_fp = con_det_fp.Replace(".", "")
                        con_det_fp = con_det_fp.Replace(",", ".")

                        cot_det_fp = cot_det_fp.Replace(".", "")
                        cot_det_fp = cot_det_fp.Replace(",", ".")

                        imp_det_fp = imp_det_fp.Replace(".", "")
                        imp_det_fp = imp_det_fp.Replace(",", ".")

                        sql = ""

                        AsignarParametro(cmd, "@pNumeroDet", detNotaCredito.Rows(i).Item("NUMERO"))
                        AsignarParametro(cmd, "@pCodMonedaDet", row("CODMONEDA"))
                        AsignarParametro(cmd, "@pCot1Det", con_det_fp)
                        AsignarParametro(cmd, "@pCot2Det", cot_det_fp)
                        AsignarParametro(cmd, "@pImporteDet", imp_det_fp)

                        sql = "INSERT COMPRASNOTACREDITO(CODPAGO, CODCOMPRA, CODCOMPROBANTE, NUMNOTACREDITO, IMPORTE, " & _
                            "CODMONEDA, COTIZACION1, COTIZACION2) " & _
                            "VALUES(" & codAfectada & ", " & cod_compra & ", " & codComprobante & ", " & _
                           "@pNumeroDet, @pImporteDet, @pCodMonedaDet, " & _
                            "@pCot1Det, @pCot2Det) "

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                    Next

                    '---------------------------------- INSERTAR LAS RETENCIONES --------------------------------------------------
                    sql = ""
                    ' Each withholding row creates three records: a PAGORETENCION header, a
                    ' PAGORETENFACTURA detail, and a COMPRASRETENCION link to the payment line.
                    ' All three share the CODRETEN generated in the first batch.
                    For i = 0 To DetRetencion.Rows.Count - 1
                        codAfectada = DetRetencion.Rows(i).Item("LINEA")

                        row = detFormaPago.Rows.Find(codAfectada)
                        con_det_fp = row("cotizacion1")
                        cot_det_fp = row("cotizacion2")

                        imp_det_fp = row("importe")

                        con_det_fp = con_det_fp.Replace(".", "")
                        con_det_fp = con_det_fp.Replace(",", ".")

                        cot_det_fp = cot_det_fp.Replace(".", "")
                        cot_det_fp = cot_det_fp.Replace(",", ".")

                        imp_det_fp = imp_det_fp.Replace(".", "")
                        imp_det_fp = imp_det_fp.Replace(",", ".")

                        ' Withholding number and date go through the pre-created parameters. The
                        ' voucher type is replaced per row through `AsignarParametro`.
                        cmd.Parameters("@pNumeroRet").Value = "" & DetRetencion.Rows(i).Item("NUMERORET")
                        AsignarParametro(cmd, "@pCodComprobanteRet", DetRetencion.Rows(i).Item("CODCOMPROBANTERET"))
                        AsignarParametro(cmd, "@pCodMonedaDet", row("CODMONEDA"))
                        AsignarParametro(cmd, "@pCot1Det", con_det_fp)
                        AsignarParametro(cmd, "@pCot2Det", cot_det_fp)
                        AsignarParametro(cmd, "@pImporteDet", imp_det_fp)
                        cmd.Parameters("@pFechaRet").Value = "" & DetRetencion.Rows(i).Item("FECHARET")

                        sql = ""
                        ' Inserts the header with CODRETEN = maximum + 1. The purchase totals fill
                        ' exenta, iva, monto and base, and the line amount fills IMPORTE and
                        ' MONTOIVA. The batch then sets ULTIMO on the DETPC row for this machine
                        ' IP, company, login branch and voucher type to characters 7 to 13 of the
                        ' withholding number. Finally it returns the new code as CODIGO.
                        sql = " DECLARE @CODIGO AS NUMERIC(25) " & vbCrLf & _
                            "SET @CODIGO = (SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION) " & vbCrLf & _
                            "INSERT INTO PAGORETENCION (CODRETEN, CODUSUARIO, CODEMPRESA, CODSUCURSAL, NUMRETEN, FECHA, " & vbCrLf & _
                            " CONCEPTO, VALORRENTA, VALORRENTA2, EXENTA, VALORIVA, MONTO, BASE, IMPORTE, RESPONSABLE, RUCCI, FECGRA, " & vbCrLf & _
                            " CODPROVEEDOR, CODMONEDA, COTIZACION1, COTIZACION2, FECHAEMISION, NUMEROEMISION, ESTADO, MONTORENTA, MONTOIVA, CODCOMPROBANTE) " & vbCrLf & _
                            " VALUES (@CODIGO, " & codigo_usuario & ", " & codigo_empresa & ", " & codigo_sucursal & ", @pNumeroRet, @pFechaRet, " & vbCrLf & _
                            " 'RETENCION GENERADA POR FACTURA A PAGAR', 0, 0, @pTotalExenta, @pTotalIva, @pTotalCompra, @pTotalGravada, @pImporteDet, " & _
                            " @pResponsable, @pUsuario, GETDATE(), " & codigo_proveedor & " ," & codigo_moneda & ", @pCot1Det, @pCot2Det, " & vbCrLf & _
                            " @pFechaRet, SUBSTRING(@pNumeroRet, 7,7), 0, 0, @pImporteDet, @pCodComprobanteRet )" & vbCrLf & _
                            "UPDATE DETPC SET ULTIMO =  SUBSTRING(@pNumeroRet, 7,7) " & vbCrLf & _
                            "WHERE IP = @pIp AND CODEMPRESA = " & codigo_empresa & "  " & vbCrLf & _
                            "AND CODSUCURSAL = " & CodSucursalLogin & " AND CODCOMPROBANTE = @pCodComprobanteRet  " & vbCrLf & _
                            "SELECT @CODIGO AS CODIGO "

                        cmd.CommandText = sql

                        dr = cmd.ExecuteReader()

                        If dr.HasRows Then
                            dr.Read()
                            ' `codRet` carries the new CODRETEN into the two inserts that follow.
                            ' When no row comes back, it keeps its previous value.
                            codRet = dr("CODIGO")
                            dr.Close()
                        End If

                        sql = ""

                        ' The detail records the purchase total and the purchase's own currency
                        ' and rates, not the payment line's. The percentage passed in goes to
                        ' PORCENTAJEIVA with the line amount as IMPORTEIVA, and the rent fields
                        ' are fixed at 0.
                        sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
                             " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
                             " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
                             " VALUES(" & codRet & ", NULL, " & cod_compra & ", @pTotalCompra, " & vbCrLf & _
                             " " & codigo_moneda & ", @pCotizacion1, @pCotizacion2, " & vbCrLf & _
                             " @pPorcentajeRet, @pImporteDet, " & 0 & ", " & 0 & ", " & vbCrLf & _
                             " @pTotalGravada, @pTotalIva, @pTotalExenta, @pTotalCompra, 0) "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = ""

                        ' CODPAGO again equals the payment line number. This link is what lets a
                        ' later edit find and delete this withholding.
                        sql = "INSERT COMPRASRETENCION(CODPAGO, CODCOMPRA, CODRETEN, IMPORTE, " & _
                        "CODMONEDA, COTIZACION1, COTIZACION2) " & _
                        "VALUES(" & codAfectada & ", " & cod_compra & ", " & codRet & ", " & _
                       "@pImporteDet, @pCodMonedaDet, " & _
                        "@pCot1Det, @pCot2Det) "

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next

                End If

            End If

            'Actualizamos la fecha_proceso

            'En la tabla CAJAEGRESOS por el CODEGRESO
            sql = ""

            ' Runs for every call, whichever branch ran. It sets both dates on each outflow still
            ' linked through COMPRASFORMAPAGO to the new process date. ISNULL turns null links
            ' into 0 so the IN list holds no NULL. In the cash branch those links were already
            ' deleted, so no row matches.
            sql = "UPDATE CAJAEGRESOS SET FECHAMOVIMIENTO = @pFechaProceso, FECHAPROCESO = @pFechaProceso " & _
                  "WHERE CODEGRESO IN (SELECT DISTINCT ISNULL(CODEGRESO,0) FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & ") "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'En la tabla DEBITOS por el CODDEBITO
            sql = ""

            ' Same date refresh for the debits of cheques still linked to this purchase, using the
            ' FECHA column.
            sql = "UPDATE DEBITOS SET FECHA = @pFechaProceso " & _
                  "WHERE CODDEBITO IN (SELECT DISTINCT ISNULL(CODDEBITO,0) FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ") "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'Borramos los tipo de gasto 
            sql = ""

            ' Expense lines are always replaced as a whole: delete all lines of the purchase, then
            ' insert the rows of `dtGasto` in order.
            sql = "DELETE FROM COMPRASTIPOGASTO WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'Insertampos en la tabla COMPRASTIPOGASTO
            Dim cantGasto As Integer
            Dim importeExenta As String
            Dim importeGravada As String
            Dim codTipoGasto As String
            Dim codSucursalTipoGasto As String

            cantGasto = dtGasto.Rows.Count
            For i = 1 To cantGasto
                importeExenta = dtGasto.Rows(i - 1).Item("IMPORTEEXENTA")
                importeExenta = importeExenta.Replace(".", "")
                importeExenta = importeExenta.Replace(",", ".")

                importeGravada = dtGasto.Rows(i - 1).Item("IMPORTEGRAVADA")
                importeGravada = importeGravada.Replace(".", "")
                importeGravada = importeGravada.Replace(",", ".")

                ' A 0 in CODTIPOGASTO or CODSUCURSAL is stored as a database NULL (through
                ' DBNull.Value below), so 0 never reaches those columns.
                If dtGasto.Rows(i - 1).Item("CODTIPOGASTO") = 0 Then
                    codTipoGasto = "NULL"
                Else
                    codTipoGasto = dtGasto.Rows(i - 1).Item("CODTIPOGASTO")
                End If

                If dtGasto.Rows(i - 1).Item("CODSUCURSAL") = 0 Then
                    codSucursalTipoGasto = "NULL"
                Else
                    codSucursalTipoGasto = dtGasto.Rows(i - 1).Item("CODSUCURSAL")
                End If

                ' The account code and movement type are bound as they are. The two amounts use
                ' the normalised strings, for example "3.000,00" becomes "3000.00".
                AsignarParametro(cmd, "@pCodPlanCuenta", dtGasto.Rows(i - 1).Item("CODPLANCUENTA"))
                AsignarParametro(cmd, "@pImporteExenta", importeExenta)
                AsignarParametro(cmd, "@pImporteGravada", importeGravada)
                AsignarParametro(cmd, "@pMovimiento", dtGasto.Rows(i - 1).Item("MOVIMIENTO"))
                AsignarParametro(cmd, "@pCodTipoGasto", If(codTipoGasto = "NULL", CObj(DBNull.Value), CObj(codTipoGasto)))
                AsignarParametro(cmd, "@pCodSucursalGasto", If(codSucursalTipoGasto = "NULL", CObj(DBNull.Value), CObj(codSucursalTipoGasto)))

                sql = " "
                ' `cod_compra` and the line counter are concatenated into the SQL. Every other
                ' value comes from the parameters replaced for this row.
                sql = sql & " INSERT INTO COMPRASTIPOGASTO(CODCOMPRA, CODLINEA, CODPLANCUENTA, IMPORTEEXENTA, " & _
                      " IMPORTEGRAVADA, TIPOMOVIMIENTO, CODTIPOGASTODET, CODSUCURSAL) VALUES(" & cod_compra & ", " & i & ", " & _
                      "@pCodPlanCuenta, @pImporteExenta, " & _
                      "@pImporteGravada, @pMovimiento, @pCodTipoGasto, @pCodSucursalGasto )"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next

            'aquí insertar registro en la tabla auditoria
            auditoria.InsertarMovimiento("Factura a Pagar a Proveedores", _
                    sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codigo_sucursal, codigo_empresa), _
                    sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codigo_comprobante, codigo_empresa) & " " & _
                    "Proveedor= " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codigo_proveedor, codigo_empresa) & " Modalidad Pago = " & ModalidadPago, _
                    numero_compra, _
                    sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codigo_moneda, codigo_empresa), cotizacion1, cotizacion2, _
                    fecha_compra, _
                    fechaProceso, _
                    "Orden Pago Nro. " & numeroOrdenPagoBorrar, _
                    total_compra, _
                    detpaganza.Rows.Count, 0, 1, 0, codigo_usuario, codigo_empresa, cmd)

            ' Commit happens only after the audit call returns. Any exception before this point
            ' leaves `variable` False and goes to the rollback.
            tx.Commit()
            variable = True

        Catch ex As Exception

            Try
                ' Rolls back the transaction by the name given at BeginTransaction. A SqlException
                ' raised by the rollback itself is swallowed, so the method still returns False
                ' and does not rethrow.
                tx.Rollback("ComprobanteCompras")
            Catch ex2 As SqlException
                If Not tx.Connection Is Nothing Then
                    variable = False
                End If
            End Try

            ' Any exception in the main block, including one from the audit call, ends with False.
            variable = False

        Finally
            ' Runs on success and on failure alike, so the connection opened for this call is
            ' always closed before returning.
            cnn.Close()
        End Try

        Return variable

    End Function

    ''' <summary>
    ''' Sets a command parameter to a new value for the current row. Because the command is reused
    ''' for every statement, an existing parameter of that name is removed first, so only one
    ''' remains per name.
    ''' </summary>
    Private Shared Sub AsignarParametro(ByVal cmd As SqlCommand, ByVal nombre As String, ByVal valor As Object)
        If cmd.Parameters.Contains(nombre) Then
            cmd.Parameters.RemoveAt(nombre)
        End If
        ' A Nothing value is bound as DBNull.Value so the statement receives SQL NULL. DBNull
        ' values passed in are bound as they are.
        cmd.Parameters.AddWithValue(nombre, If(valor Is Nothing, DBNull.Value, valor))
    End Sub

End Class
