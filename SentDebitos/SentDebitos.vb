' Records the cheques of a payment sheet (planilla) and their links to supplier payment orders,
' all inside one SQL Server transaction, and also renumbers cheques, marks one as printed and
' returns readers over a sheet's per-supplier detail. Every method uses the class-level
' connection, command, reader and transaction fields, so each call replaces what the previous call
' left in them, and one instance should not run two calls at once. Insertar and ReEnumerar open a
' connection through BD.ABD, begin a named transaction and close the connection in Finally.
' CargarDetalle and CantidadRegistros return a live SqlDataReader, so their connection stays open
' for the caller to read from. Amounts arrive as text with '.' for thousands and ',' for decimals
' and are rewritten as point-decimal text, e.g. "1.234,50" loses its dots to give "1234,50" and
' then becomes "1234.50".
Imports System.Data.SqlClient

Public Class SentDebitos

    Dim sql As String
    ''' <summary>
    ''' Recreated by each method that opens a connection; Insertar, ReEnumerar and the two reader
    ''' methods close or open through whichever instance was assigned last.
    ''' </summary>
    Dim ser As BD.ABD
    Dim sentfuncion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim cmd As SqlClient.SqlCommand
    Dim ds As DataSet
    ''' <summary>
    ''' Shared reader: Insertar reuses it for each SELECT in the batch, and CargarDetalle and
    ''' CantidadRegistros hand it back to the caller still open.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim dar As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim cnn As SqlClient.SqlConnection
    'Variable necesarias para establecer la transacción 
    Dim myTrans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Saves every row of detDebitos as a DEBITOS cheque, links it to each detplanilla row of the
    ''' same supplier, adds every detOtros row to PLANILLAPAGO and writes one audit movement per
    ''' cheque, then commits. Returns True only after the commit; any exception shows a message box,
    ''' rolls back and returns False. detDebitos needs Banco, Cuenta, NroCheque, ImporteCheque,
    ''' Beneficiario, CODPROVEEDOR, Fecha, FechaVencimiento, CodTipoDebito, CodBanco, CodTipoCheque
    ''' and Debitado; detplanilla needs codproveedor, ImporteCuota, Saldo, nroorden and CODCOMPRA.
    ''' </summary>
    Public Function Insertar(ByVal codusuario As Long, ByVal codempresa As Long, _
                             ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                             ByVal codplanilla As Long, ByVal detDebitos As DataTable, _
                             ByVal detOtros As DataTable, ByVal detplanilla As DataTable, _
                             ByVal Candecimales As Integer, ByVal codsucursal As Long) As Boolean
        Dim codigo As Long
        Dim ImporteCheque As String
        cnn = New SqlClient.SqlConnection
        ser = New BD.ABD
        cnn = ser.Abrir
        ' Validar_Tabla is called with the column to return, the table, the key column, the key
        ' value and the company; this code is later written as CODTIPOPAGO in every
        ' COMPRASFORMAPAGO row.
        Dim CodTipoPago As Long = sentfuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "CHE", codempresa.ToString)
        'Recupero el código de la ubicación del cheque
        Dim CodUbicacion As Long
        ' The location code found with PRIORIDAD 1 is stored as CODUBICACION on every cheque
        ' inserted below.
        CodUbicacion = sentfuncion.Validar_Tabla("CODUBICACION", "UBICACIONCHEQUE", "PRIORIDAD", "1", codempresa.ToString)
        Dim NumUbicacion As String = sentfuncion.Descripcion_Tabla("NUMUBICACION", "UBICACIONCHEQUE", "CODUBICACION", CodUbicacion.ToString, codempresa.ToString)
        ' Every command run through cmd from here on, including the audit call that receives cmd,
        ' joins this transaction; Rollback uses the same name, "DebitosInsertar".
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "DebitosInsertar")
        cmd = New SqlClient.SqlCommand
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        ' Reemplazo el punto por blanco
        cotizacion1 = cotizacion1.Replace(".", "")
        ' Reemplazo la coma por punto
        cotizacion1 = cotizacion1.Replace(",", ".")

        ' Reemplazo el punto por blanco
        cotizacion2 = cotizacion2.Replace(".", "")
        ' Reemplazo la coma por punto
        cotizacion2 = cotizacion2.Replace(",", ".")
        Try
            ' Sorting by bank, account and cheque number fixes the insert order; because each
            ' insert also sets CHEQUERA.ULTIMONUMERO, the value left for an account is the number
            ' of its last cheque in this order.
            detDebitos.DefaultView.Sort = "Banco, Cuenta, NroCheque"
            Dim Beneficiario As String
            Dim LugBeneficiario As Long
            Dim ImporteOrden As String
            Dim CodigoProveedor As Long
            Dim CodigoAfectada As Long
            ' First pass: one DEBITOS row per cheque, followed by its payment-order links.
            For i As Long = 0 To detDebitos.DefaultView.Count - 1
                'CADENA
                ImporteCheque = detDebitos.DefaultView(i).Item("ImporteCheque")
                ' Reemplazo el punto por blanco
                ImporteCheque = ImporteCheque.Replace(".", "")
                ' Reemplazo la coma por punto
                ImporteCheque = ImporteCheque.Replace(",", ".")

                Beneficiario = detDebitos.DefaultView(i).Item("Beneficiario")
                LugBeneficiario = Beneficiario.Length
                CodigoProveedor = detDebitos.DefaultView(i).Item("CODPROVEEDOR")
                ' Keeps the first 60 characters, e.g. a 75-character name becomes Remove(60, 15),
                ' which drops the last 15.
                If LugBeneficiario > 60 Then
                    Beneficiario = Beneficiario.Remove(60, LugBeneficiario - 60)
                End If
                sql = ""
                ' One batch that takes MAX(CODDEBITO)+1 as the new key (1 on an empty table),
                ' inserts the cheque with five empty strings for NUMCEDULA through CIAUTORIZADO,
                ' GETDATE() as FECGRA and ANULADO 0, moves the chequera's ULTIMONUMERO to this
                ' cheque number, and selects the new key so the links below can use it.
                sql = "DECLARE @CODIGO NUMERIC(18,0) " & _
                      "SET @CODIGO = (SELECT ISNULL(MAX(CODDEBITO),0) + 1 FROM DEBITOS) " & _
                      "INSERT INTO DEBITOS(CODDEBITO,CODUSUARIO,CODEMPRESA, NUMCUENTA, " & _
                      "CODTIPODEBITO,NUMBOLETA,FECHA,IMPORTE,NUMCEDULA,NOMBRE,APELLIDO," & _
                      "AUTORIZADO,CIAUTORIZADO,NOMBREBENE,COTIZACION1,COTIZACION2, " & _
                      "FECGRA,FECHAVENCIMIENTO,CODBANCO,CODTIPOCHEQUE, " & _
                      "DEBITADO,CODPLANILLA, CODPROVEEDOR, ANULADO, CODUBICACION) " & _
                      "VALUES(@CODIGO," & codusuario & "," & codempresa.ToString & "," & _
                      "@CUENTA," & _
                      "@CODTIPODEBITO," & _
                      "@NROCHEQUE," & _
                      "@FECHA,@IMPORTE" & _
                      ",'" & "','" & "','" & "','" & "','" & "'," & _
                      "@BENEFICIARIO,@COTIZACION1," & _
                      "@COTIZACION2,GETDATE(), " & _
                      "@FECHAVENCIMIENTO," & _
                      "@CODBANCO," & _
                      "@CODTIPOCHEQUE," & _
                      "@DEBITADO," & codplanilla & ", " & _
                      "@CODPROVEEDOR, " & _
                      "0, " & CodUbicacion & ") " & _
                      "UPDATE CHEQUERA SET ULTIMONUMERO = " & _
                      "@NROCHEQUE " & _
                      "WHERE CODTIPOCHEQUE = @CODTIPOCHEQUE " & _
                      "AND CODEMPRESA = " & codempresa & " " & _
                      "AND NUMCUENTA = @CUENTA " & _
                      "AND CODBANCO = @CODBANCO" & _
                      " SELECT @CODIGO AS CODDEBITO "
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                ' Concatenating with "" passes the cell to SQL as text; SQL Server converts it to
                ' the column type when the batch runs.
                cmd.Parameters.AddWithValue("@CUENTA", "" & detDebitos.DefaultView(i).Item("Cuenta"))
                cmd.Parameters.AddWithValue("@NROCHEQUE", "" & detDebitos.DefaultView(i).Item("NroCheque"))
                cmd.Parameters.AddWithValue("@FECHA", "" & detDebitos.DefaultView(i).Item("Fecha"))
                cmd.Parameters.AddWithValue("@BENEFICIARIO", Beneficiario)
                cmd.Parameters.AddWithValue("@FECHAVENCIMIENTO", "" & detDebitos.DefaultView(i).Item("FechaVencimiento"))
                cmd.Parameters.AddWithValue("@CODTIPODEBITO", detDebitos.DefaultView(i).Item("CodTipoDebito"))
                cmd.Parameters.AddWithValue("@IMPORTE", If(ImporteCheque, ""))
                cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
                cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
                cmd.Parameters.AddWithValue("@CODBANCO", detDebitos.DefaultView(i).Item("CodBanco"))
                cmd.Parameters.AddWithValue("@CODTIPOCHEQUE", detDebitos.DefaultView(i).Item("CodTipoCheque"))
                cmd.Parameters.AddWithValue("@DEBITADO", detDebitos.DefaultView(i).Item("Debitado"))
                cmd.Parameters.AddWithValue("@CODPROVEEDOR", detDebitos.DefaultView(i).Item("CODPROVEEDOR"))
                ' The batch's only result set is the final SELECT, so one Read yields CODDEBITO;
                ' the reader is closed in Finally because cmd is reused on the same connection
                ' right after.
                dr = cmd.ExecuteReader
                Try
                    dr.Read()
                    codigo = dr("CODDEBITO")
                Catch
                Finally
                    dr.Close()
                End Try
                cmd.Parameters.Clear()

                'NO CARGAR ORDEN EN DEBITOS 
                detplanilla.DefaultView.RowFilter = ""
                ' Narrows detplanilla to this cheque's supplier, so the cheque is linked to every
                ' order of that supplier; if a supplier has two cheques, its orders are linked to
                ' both.
                detplanilla.DefaultView.RowFilter = " codproveedor = " & CodigoProveedor & " "
                For k As Integer = 0 To detplanilla.DefaultView.Count - 1
                    ' ImporteOrden (the installment) is only stored in the same-currency branch,
                    ' as IMPORTE.
                    ImporteOrden = detplanilla.DefaultView(k).Item("ImporteCuota")
                    ImporteOrden = ImporteOrden.Replace(".", "")
                    ImporteOrden = ImporteOrden.Replace(",", ".")

                    ' ImporteCheque is reused here to hold the order's Saldo in converted form;
                    ' the outer loop reads the cheque amount again at the start of each cheque.
                    ImporteCheque = detplanilla.DefaultView(k).Item("Saldo")
                    ' Reemplazo el punto por blanco
                    ImporteCheque = ImporteCheque.Replace(".", "")
                    ' Reemplazo la coma por punto
                    ImporteCheque = ImporteCheque.Replace(",", ".")
                    sql = ""
                    ' Takes the next CODAFECTADA as MAX+1 over the whole table; if nothing usable
                    ' is read, the code is still 0 and the Finally block sets it to 1.
                    sql = "SELECT MAX(CODAFECTADA)AS MAXAFECTADA FROM ORDENPAGOCHEQUE"
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader
                    Try
                        dr.Read()
                        CodigoAfectada = dr("MAXAFECTADA") + 1
                    Catch
                    Finally
                        dr.Close()
                        If CodigoAfectada = 0 Then
                            CodigoAfectada = 1
                        End If
                    End Try
                    Dim CodMonedaOP As Long
                    Dim CodMonedaCta As Long
                    Dim DesMonedaOP As String
                    Dim DesMonedaCta As String
                    Dim ImporteCheq As String
                    Dim FechaCheq As String
                    ' Compares the order's currency with the currency of the cheque's bank
                    ' account, both looked up by key for this company.
                    CodMonedaOP = sentfuncion.Validar_Tabla("CODMONEDA", "ORDENPAGO", "NROORDEN", detplanilla.DefaultView(k).Item("nroorden"), codempresa.ToString)
                    CodMonedaCta = sentfuncion.Validar_Tabla("CODMONEDA", "CUENTABANCARIA", "NUMCUENTA", detDebitos.DefaultView(i).Item("Cuenta"), codempresa.ToString)
                    DesMonedaCta = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", CodMonedaCta.ToString, codempresa.ToString)
                    DesMonedaOP = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", CodMonedaOP.ToString, codempresa.ToString)
                    FechaCheq = detDebitos.DefaultView(i).Item("Fecha")
                    ' When the currencies differ, the paid amount is Saldo divided by cotizacion2,
                    ' rounded to 3 decimals; Val only accepts '.' as the decimal mark, which is
                    ' why both strings were converted earlier. For example, 7300000.00 / 7300.00
                    ' gives 1000.
                    If Not CodMonedaOP = CodMonedaCta Then
                        ImporteCheq = Math.Round((Val(ImporteCheque) / Val(cotizacion2)), 3)
                        ' Reemplazo el punto por blanco
                        ImporteCheq = ImporteCheq.Replace(".", "")
                        ' Reemplazo la coma por punto
                        ImporteCheq = ImporteCheq.Replace(",", ".")

                        sql = ""
                        ' In this branch both COTIZACION columns get @COTIZACION2, and IMPORTE and
                        ' IMPORTEPAGO both get the converted amount, stored in the account's
                        ' currency.
                        sql = "INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, " & _
                                "NROORDEN, CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO) " & _
                                "VALUES (" & CodigoAfectada & ", " & codigo & ", " & _
                                "@NROORDEN, " & _
                                codempresa & ", " & _
                                CodMonedaCta & ", " & _
                                "@COTIZACION2, " & _
                                "@COTIZACION2, " & _
                                "@IMPORTEPAGO, @IMPORTEPAGO)"
                        ' Only when the purchase's MODALIDADPAGO looks up as 0 are two more rows
                        ' added: a COMPRASFORMAPAGO row numbered MAX(codpago)+1 within that
                        ' purchase, and a COMPRASCHEQUESEMITIDOS row with the same CODPAGO that
                        ' ties the cheque to the purchase, using the cheque date as FECHARETIRO.
                        If sentfuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detplanilla.DefaultView(k).Item("CODCOMPRA"), codempresa.ToString) = 0 Then
                            sql = sql & " " & _
                            "DECLARE @CODPAGO NUMERIC(18,0) " & vbNewLine & _
                                " set @CODPAGO =( select isnull(max(codpago),0) + 1 " & _
                                "from COMPRASFORMAPAGO where codcompra = " & _
                                "@CODCOMPRA) " & vbNewLine & _
                                " INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, " & _
                                " CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE) " & _
                                " VALUES(@CODPAGO , @CODCOMPRA, " & _
                                CodTipoPago & ", " & " " & CodMonedaCta & ", " & _
                                "@COTIZACION1, @COTIZACION2, " & " @IMPORTEPAGO) "
                            sql = sql & vbNewLine & " INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, " & _
                                   "CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2, FECHARETIRO) " & _
                                   "VALUES(@CODPAGO , @CODCOMPRA, " & _
                                   codigo & ", " & CodMonedaCta & ", @IMPORTEPAGO, " & _
                                   "@COTIZACION1, @COTIZACION2, @FECHARETIRO) "
                        End If
                    Else
                        ' Same currency: no conversion; IMPORTE gets the installment and
                        ' IMPORTEPAGO the Saldo, and the two quotes are stored separately.
                        ImporteCheq = ImporteCheque
                        sql = ""
                        sql = "INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, " & _
                                "NROORDEN, CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO) " & _
                                "VALUES (" & CodigoAfectada & ", " & codigo & ", " & _
                                "@NROORDEN, " & _
                                codempresa & ", " & _
                                CodMonedaCta & ", " & _
                                "@COTIZACION1, " & _
                                "@COTIZACION2, " & _
                                "@IMPORTE, @IMPORTEPAGO)"
                        If sentfuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detplanilla.DefaultView(k).Item("CODCOMPRA"), codempresa.ToString) = 0 Then
                            sql = sql & " " & _
                           "DECLARE @CODPAGO NUMERIC(18,0) " & vbNewLine & _
                               " set @CODPAGO =( select isnull(max(codpago),0) + 1 " & _
                               "from COMPRASFORMAPAGO where codcompra = " & _
                               "@CODCOMPRA) " & vbNewLine & _
                               " INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, " & vbNewLine & _
                               " CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE) " & vbNewLine & _
                               " VALUES(@CODPAGO , @CODCOMPRA, " & _
                               CodTipoPago & ", " & vbNewLine & " " & CodMonedaCta & ", " & _
                               "@COTIZACION1, @COTIZACION2, " & vbNewLine & " @IMPORTEPAGO) "
                            sql = sql & vbNewLine & " INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, " & _
                                   "CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2, FECHARETIRO) " & _
                                   "VALUES(@CODPAGO , @CODCOMPRA, " & _
                                   codigo & ", " & CodMonedaCta & ", @IMPORTEPAGO, " & _
                                   "@COTIZACION1, @COTIZACION2, @FECHARETIRO) "
                        End If
                    End If
                    ' One parameter set serves either batch; SQL Server ignores any parameter the
                    ' chosen text does not reference, such as @IMPORTE in the converted branch.
                    cmd.CommandText = sql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@FECHARETIRO", If(FechaCheq, ""))
                    cmd.Parameters.AddWithValue("@NROORDEN", detplanilla.DefaultView(k).Item("nroorden"))
                    cmd.Parameters.AddWithValue("@CODCOMPRA", detplanilla.DefaultView(k).Item("CODCOMPRA"))
                    cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
                    cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
                    cmd.Parameters.AddWithValue("@IMPORTE", If(ImporteOrden, ""))
                    cmd.Parameters.AddWithValue("@IMPORTEPAGO", If(ImporteCheq, ""))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                Next
                'NO CARGAR ORDEN EN DEBITOS 
                detplanilla.DefaultView.RowFilter = ""
            Next

            ' Each detOtros row becomes one PLANILLAPAGO row, independent of the cheques; CODIGO
            ' is written as CODTIPOPAGO.
            For i As Integer = 0 To detOtros.Rows.Count - 1
                sql = ""
                Dim ImporteOtro As String
                Dim A_Cuenta_De As String
                ImporteOtro = detOtros.Rows(i).Item("IMPORTE")
                ImporteOtro = ImporteOtro.Replace(".", "")
                ImporteOtro = ImporteOtro.Replace(",", ".")
                ' NUMERO gets the same dot/comma rewrite, e.g. "1.234" becomes "1234"; if the
                ' result is empty, NULL is stored instead of an empty string.
                A_Cuenta_De = detOtros.Rows(i).Item("NUMERO")
                A_Cuenta_De = A_Cuenta_De.Replace(".", "")
                A_Cuenta_De = A_Cuenta_De.Replace(",", ".")
                Dim NumeroOtro As Object = A_Cuenta_De
                If A_Cuenta_De = "" Then
                    NumeroOtro = DBNull.Value
                End If
                sql = sql & "INSERT INTO PLANILLAPAGO(CODPLANILLA,CODPROVEEDOR, CODTIPOPAGO, " & _
                                "IMPORTE, NUMERO) " & _
                                "VALUES(@CODPLANILLA,@CODPROVEEDOR, @CODTIPOPAGO, @IMPORTE, @NUMERO) " & vbNewLine & " "
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODPLANILLA", detOtros.Rows(i).Item("CODPLANILLA"))
                cmd.Parameters.AddWithValue("@CODPROVEEDOR", detOtros.Rows(i).Item("CODPROVEEDOR"))
                cmd.Parameters.AddWithValue("@CODTIPOPAGO", detOtros.Rows(i).Item("CODIGO"))
                cmd.Parameters.AddWithValue("@IMPORTE", If(ImporteOtro, ""))
                cmd.Parameters.AddWithValue("@NUMERO", NumeroOtro)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            Next
            Dim ImporteFactura As Long
            ' Second pass over the same sorted cheques, only to write audit movements once all
            ' inserts have succeeded.
            For j As Long = 0 To detDebitos.DefaultView.Count - 1
                'CADENA
                ImporteCheque = detDebitos.DefaultView(j).Item("ImporteCheque")
                ' Reemplazo el punto por blanco
                ImporteCheque = ImporteCheque.Replace(".", "")
                ' Reemplazo la coma por punto
                ImporteCheque = ImporteCheque.Replace(",", ".")
                ImporteFactura = 0

                Beneficiario = detDebitos.DefaultView(j).Item("Beneficiario")
                LugBeneficiario = Beneficiario.Length
                CodigoProveedor = detDebitos.DefaultView(j).Item("CODPROVEEDOR")
                If LugBeneficiario > 60 Then
                    Beneficiario = Beneficiario.Remove(60, LugBeneficiario - 60)
                End If

                detplanilla.DefaultView.RowFilter = ""
                detplanilla.DefaultView.RowFilter = " codproveedor = " & CodigoProveedor & " "
                ' ImporteFactura ends up as the number of detplanilla rows for this cheque's
                ' supplier, not a sum of amounts.
                For k As Long = 0 To detplanilla.DefaultView.Count - 1
                    ImporteFactura = ImporteFactura + 1
                Next
                detplanilla.DefaultView.RowFilter = ""
                ' Passes cmd, so the audit insert runs inside this transaction and is undone with
                ' it; the currency text comes from the cheque account's CODMONEDA, and the cheque
                ' date is sent twice.
                auditoria.InsertarMovimiento("Carga de Cheques", sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codsucursal.ToString, codempresa.ToString), _
                                             "Tipo Débito = " & _
                                             sentfuncion.Descripcion_Tabla("DESTIPODEBITO", "TIPODEBITO", _
                                             "CODTIPODEBITO", detDebitos.DefaultView(j).Item("CodTipoDebito"), codempresa.ToString) & _
                                             " Beneficiario = " & Beneficiario & " " & _
                                             "Tipo de Cheque = " & _
                                             sentfuncion.Descripcion_Tabla("DESTIPOCHEQUE", "TIPOCHEQUE", _
                                             "CODTIPOCHEQUE", detDebitos.DefaultView(j).Item("CodTipoCheque"), codempresa.ToString), _
                                             detDebitos.DefaultView(j).Item("NroCheque"), _
                                             sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", sentfuncion.Validar_Tabla("CODMONEDA", "CUENTABANCARIA", "NUMCUENTA", detDebitos.DefaultView(j).Item("Cuenta"), codempresa.ToString), codempresa.ToString), _
                                             cotizacion1, _
                                             cotizacion2, detDebitos.DefaultView(j).Item("Fecha"), _
                                             detDebitos.DefaultView(j).Item("Fecha"), _
                                             " Cuenta = " & detDebitos.DefaultView(j).Item("Cuenta") & " Banco = " & _
                                             sentfuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", detDebitos.DefaultView(j).Item("CodBANCO"), codempresa.ToString), _
                                             ImporteCheque, _
                                             ImporteFactura, 1, 0, 0, codusuario, codempresa, cmd)
            Next
            detDebitos.DefaultView.Sort = ""
            ' Reached only when every insert and audit call succeeded; nothing is saved before
            ' this point.
            myTrans.Commit()
            Insertar = True
        Catch e As Exception
            MsgBox(e.ToString)
            Try
                ' A SqlException from the rollback itself, e.g. when the transaction has already
                ' ended, is swallowed, and False is returned either way.
                myTrans.Rollback("DebitosInsertar")
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Insertar = False
                End If
            End Try
            Insertar = False
        Finally
            ' Runs on success and on failure, so the connection opened at the start is always
            ' handed back to BD.ABD.
            ser.Cerrar(cnn)
        End Try
    End Function


    ' RE-ENUMERAR
    Public Function ReEnumerar(ByVal codusuario As Long, ByVal codbanco As Long, ByVal numcuenta As String, ByVal numeroactual As String, ByVal numeronuevo As String, ByVal codempresa As Long) As Long
        ' Renumbers, in one batch, the cheques of a bank account whose NUMBOLETA is at least
        ' numeroactual and that belong to a sheet, starting from numeronuevo and counting up. Each
        ' cheque's old number is kept in NUMBOLETAANTERIOR and the chequera's ULTIMONUMERO follows
        ' each new number. For example, with numeronuevo "500" and three matching cheques, they
        ' get 500, 501 and 502, ULTIMONUMERO ends at 502 and 3 is returned; any exception gives
        ' -1.
        cnn = New SqlClient.SqlConnection
        ser = New BD.ABD
        cnn = ser.Abrir()

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "Reenumerar")
        cmd = New SqlClient.SqlCommand
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' SET @NUMERO = @NUMERONUEVO converts the text parameter to NUMERIC on the server, and
            ' @NUMEROACTUAL is converted explicitly for the comparison.
            sql = "DECLARE @CODIGO NUMERIC(18,0) " & _
                    "DECLARE @NUMERO NUMERIC(18,0) " & _
                    "DECLARE @CONTADOR NUMERIC(18,0) " & _
                    "SET @NUMERO = @NUMERONUEVO " & _
                    "SET @CONTADOR = 0 " & _
                    "DECLARE CURSOR_LOCO CURSOR FOR " & _
                    "SELECT CODDEBITO FROM DEBITOS WHERE CODBANCO = " & codbanco & " AND NUMCUENTA = @NUMCUENTA " & _
                            "AND NUMBOLETA >= CONVERT(NUMERIC(18,0), @NUMEROACTUAL) and codplanilla is not null OPEN CURSOR_LOCO " & _
                    "FETCH NEXT FROM CURSOR_LOCO INTO @CODIGO " & _
                    "WHILE @@FETCH_STATUS = 0 " & _
                        "BEGIN " & _
                          "     UPDATE DEBITOS SET NUMBOLETAANTERIOR = NUMBOLETA, " & _
                          "     CODUSUARIO = " & codusuario & ", " & _
                          "     NUMBOLETA  = @NUMERO " & vbTab & vbTab & "WHERE CODDEBITO = @CODIGO " & _
                          "     UPDATE CHEQUERA SET ULTIMONUMERO = @NUMERO " & _
                          "     WHERE CODTIPOCHEQUE = (SELECT CODTIPOCHEQUE FROM DEBITOS WHERE CODDEBITO = @CODIGO) " & _
                          "     AND CODEMPRESA = " & codempresa & _
                          "      AND NUMCUENTA = @NUMCUENTA " & _
                          "    AND CODBANCO = " & codbanco & " " & vbTab & vbTab & "SET @CONTADOR = @CONTADOR + 1 " & vbTab & vbTab & "SET @NUMERO = @NUMERO + 1 " & vbTab & vbTab & "FETCH NEXT FROM CURSOR_LOCO INTO @CODIGO " & _
                   "END " & _
                    "CLOSE CURSOR_LOCO " & _
                    "DEALLOCATE CURSOR_LOCO " & _
                    "SELECT @CONTADOR AS CONTADOR "

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@NUMCUENTA", If(numcuenta, ""))
            cmd.Parameters.AddWithValue("@NUMERONUEVO", If(numeronuevo, ""))
            cmd.Parameters.AddWithValue("@NUMEROACTUAL", If(numeroactual, ""))
            dr = cmd.ExecuteReader()
            Dim Contador As Long
            Contador = 0
            ' The final SELECT always returns one row holding the count; the reader is closed
            ' before Commit so the connection is free for it.
            If dr.HasRows Then
                dr.Read()
                Contador = dr("CONTADOR")
                dr.Close()
            End If
            myTrans.Commit()
            ReEnumerar = Contador
        Catch e As Exception
            MsgBox(e.ToString)
            ReEnumerar = -1
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader with one row per supplier on the given sheet: the sums of IMPORTE
    ''' (NETO), SALDO (TOTAL) and IMPORTERETENCION (RETENCION), the name as surname plus name, and
    ''' the sheet date as day/month/year (style 103), ordered by that name. Only detail rows whose
    ''' supplier exists in PROVEEDOR are included, because of the inner join. The connection stays
    ''' open while the caller reads.
    ''' </summary>
    Public Function CargarDetalle(ByVal codigo As Long) As SqlDataReader
        cnn = New SqlClient.SqlConnection
        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT PD.CODPROVEEDOR, " & _
              "MAX(RTRIM(PR.NUMPROVEEDOR)) AS NUMPROVEEDOR, " & _
              "SUM(PD.IMPORTE) AS NETO, " & _
              "SUM(PD.SALDO) AS TOTAL, " & _
              "SUM(PD.IMPORTERETENCION) AS RETENCION, " & _
              " MAX(RTRIM(PR.APELLIDO)) + ' ' + MAX(RTRIM(PR.NOMBRE)) AS PROVEEDOR," & _
              " ISNULL(CONVERT(VARCHAR(10),MAX(P.FECHAPLANILLA),103),'') AS FECHA " & _
              " FROM PLANILLADETALLE PD " & _
              " INNER JOIN PLANILLA P ON P.CODPLANILLA = PD.CODPLANILLA " & _
              " INNER JOIN PROVEEDOR PR ON PD.CODPROVEEDOR = PR.CODPROVEEDOR " & _
              " WHERE P.CODPLANILLA = " & codigo & " " & _
              " GROUP BY  PD.CODPROVEEDOR " & _
              " ORDER BY PROVEEDOR "
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
        Catch x As Exception
            MsgBox(x.ToString)
        Finally
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Returns an open reader with one row per distinct supplier on the sheet that also exists in
    ''' PROVEEDOR, so the number of rows read is the number of such suppliers; the connection stays
    ''' open while the caller reads.
    ''' </summary>
    Public Function CantidadRegistros(ByVal codigo As Long) As SqlDataReader
        cnn = New SqlClient.SqlConnection
        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT PD.CODPROVEEDOR " & _
              " FROM PLANILLADETALLE PD " & _
              " INNER JOIN PLANILLA P ON P.CODPLANILLA = PD.CODPLANILLA " & _
              " INNER JOIN PROVEEDOR PR ON PD.CODPROVEEDOR = PR.CODPROVEEDOR " & _
              " WHERE P.CODPLANILLA = " & codigo & " " & _
              " GROUP BY  PD.CODPROVEEDOR  "
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Sets ESTADOIMPRESION to 1 on the company's cheque with the given account and number. The
    ''' update uses its own BD.ABD instance and command, with no transaction, so it takes effect as
    ''' soon as it runs.
    ''' </summary>
    Public Function MarcaImpresion(ByVal NroCuenta As String, ByVal NroCheque As String, ByVal EmpCodigo As Long) As Boolean
        cnn = New SqlClient.SqlConnection
        Dim obj As New BD.ABD
        Dim Cmd_U As SqlClient.SqlCommand
        cnn = obj.Abrir
        Cmd_U = cnn.CreateCommand
        Try
            sql = ""
            sql = "UPDATE DEBITOS SET ESTADOIMPRESION = 1 WHERE CODEMPRESA = " & _
                    EmpCodigo & " AND NUMCUENTA = @NUMCUENTA AND NUMBOLETA = @NUMBOLETA"
            Cmd_U.CommandText = sql
            ' The account number is sent with one trailing space appended.
            Cmd_U.Parameters.AddWithValue("@NUMCUENTA", NroCuenta & " ")
            Cmd_U.Parameters.AddWithValue("@NUMBOLETA", If(NroCheque, ""))
            Cmd_U.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                'Deshecha los cambios realizados en la base, en el caso de haber pasado por una 
                'excepción
                myTrans.Rollback("DebitosInsertar")
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Closes the connection through the same BD.ABD instance that opened it.
            obj.Cerrar(cnn)
        End Try
        Return False
    End Function

End Class
