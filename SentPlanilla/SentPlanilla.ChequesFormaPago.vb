' Records the cheques of a payment sheet. For each cheque row it inserts a debit and advances the
' matching chequebook's last number. It then links that debit to every non-cash sheet line of the
' same supplier whose purchase has a cheque payment form, and afterwards writes one audit entry
' per cheque. Every statement runs on the caller's SqlCommand, so all of them share its connection
' and any transaction attached to it. AsignarParametroCheque binds or rebinds the "@pch"
' parameters on that command, and QuitarParametrosCheque strips them again before auditing and on
' exit. The function returns True when the whole run finishes and False when an exception reaches
' its outer handler.
Imports System.Data.SqlClient
Partial Public Class SentPlanilla


#Region "InsertarChequePlanillaFormaPago"

    ''' <summary>
    ''' Amount and rate arguments arrive as text using "." for thousands and "," for decimals.
    ''' detDebitos holds one row per cheque, detplanilla holds the sheet lines per supplier, and
    ''' dtFormaPago holds the payment forms per purchase.
    ''' </summary>
    Function InsertarChequePlanillaFormaPago(ByVal codusuario As Long, ByVal codempresa As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codplanilla As Long, ByVal detDebitos As DataTable,
                                           ByVal detplanilla As DataTable, ByVal Candecimales As Integer, ByVal codsucursal As Long, ByVal SucDescripcionn As String, ByVal cmd As SqlClient.SqlCommand, ByVal dtFormaPago As DataTable) As Boolean


        Dim codtipopago As Long
        Dim codcheque As Long
        Dim codubic As Long
        Dim numubic As String
        Dim Importefranqueo As String
        Dim codafectada As Long
        Dim ctabancaria As String
        Dim ctabancaria2 As String

        codtipopago = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "CHE", codempresa)

        ' The location code chosen here is the one whose PRIORIDAD is "1". Every debit inserted
        ' below gets it as CODUBICACION.
        codubic = sentFuncion.Validar_Tabla("CODUBICACION", "UBICACIONCHEQUE", "PRIORIDAD", "1", codempresa)


        numubic = sentFuncion.Descripcion_Tabla("NUMUBICACION", "UBICACIONCHEQUE", "CODUBICACION", codubic, codempresa)
        ' Dots are removed before the comma becomes a dot, turning "7.350,50" into "7350.50". In
        ' the reverse order, the newly created decimal point would be deleted too.
        cotizacion1 = cotizacion1.Replace(".", "")
        cotizacion1 = cotizacion1.Replace(",", ".")
        cotizacion2 = cotizacion2.Replace(".", "")
        cotizacion2 = cotizacion2.Replace(",", ".")


        Try
            Dim bene As String
            Dim lenbene As Long
            Dim codproveedor As Long

            ' Sorting groups the cheques by bank and account, in number order, so each
            ' chequebook's ULTIMONUMERO is set last by the final cheque of that group. The audit
            ' loop below walks the same order, and the sort is cleared at the end.
            detDebitos.DefaultView.Sort = "Banco, Cuenta, Numero"
            For i As Long = 0 To detDebitos.DefaultView.Count - 1

                Importefranqueo = detDebitos.DefaultView.Item(i).Item("ImporteCheque")
                Importefranqueo = Importefranqueo.Replace(".", "")
                Importefranqueo = Importefranqueo.Replace(",", ".")

                bene = detDebitos.DefaultView.Item(i).Item("Beneficiario")
                lenbene = bene.Length
                codproveedor = detDebitos.DefaultView.Item(i).Item("CODPROVEEDOR")
                ' Beneficiary names are cut to their first 60 characters. A 75-character name
                ' loses its last 15.
                If lenbene > 60 Then
                    bene = bene.Remove(60, lenbene - 60)
                End If
                sql = ""
                ' A single batch takes MAX(CODDEBITO)+1 as the new code (1 when the table is
                ' empty) and inserts the debit, marked not cancelled, with this sheet and
                ' location. It also moves the chequebook for this type, company, account and bank
                ' to this cheque's number, and returns the new code as CODDEBITO.
                sql = "DECLARE @CODIGO NUMERIC(18,0) " &
                    "SET @CODIGO = (SELECT ISNULL(MAX(CODDEBITO),0) + 1 FROM DEBITOS WITH(NOLOCK)) " &
                    "INSERT INTO DEBITOS(CODDEBITO,CODUSUARIO,CODEMPRESA, NUMCUENTA, CODTIPODEBITO,NUMBOLETA,FECHA,IMPORTE," &
                    "NUMCEDULA,NOMBRE,APELLIDO,AUTORIZADO,CIAUTORIZADO,NOMBREBENE,COTIZACION1,COTIZACION2, FECGRA," &
                    "FECHAVENCIMIENTO,CODBANCO,CODTIPOCHEQUE, DEBITADO,CODPLANILLA, CODPROVEEDOR, ANULADO, CODUBICACION) " &
                    "VALUES(@CODIGO," & codusuario & "," & codempresa & ",@pchCuenta," &
                    "@pchTipoDebito,@pchNumero,@pchFecha," &
                    "@pchImporte,'','','','','',@pchBeneficiario," &
                    "@pchCotizacion1,@pchCotizacion2,GETDATE(), @pchVencimiento,@pchBanco," &
                    "@pchTipoCheque,@pchDebitado," &
                    "" & codplanilla & ", @pchProveedor, 0, " & codubic & ") " &
                    "UPDATE CHEQUERA SET ULTIMONUMERO = @pchNumero " &
                    "WHERE CODTIPOCHEQUE = @pchTipoCheque " &
                    "AND CODEMPRESA = " & codempresa & " " &
                    "AND NUMCUENTA = @pchCuenta " &
                     "AND CODBANCO = @pchBanco" &
                    "" &
                    " SELECT @CODIGO AS CODDEBITO "

                ' The same command is reused for each cheque, so these calls overwrite the
                ' previous row's parameter values instead of adding new ones.
                AsignarParametroCheque(cmd, "@pchCuenta", detDebitos.DefaultView(i).Item("Cuenta").ToString())
                AsignarParametroCheque(cmd, "@pchTipoDebito", detDebitos.DefaultView(i).Item("CodTipoDebito"))
                AsignarParametroCheque(cmd, "@pchNumero", detDebitos.DefaultView(i).Item("Numero"))
                AsignarParametroCheque(cmd, "@pchFecha", detDebitos.DefaultView(i).Item("Fecha"))
                AsignarParametroCheque(cmd, "@pchImporte", Importefranqueo)
                AsignarParametroCheque(cmd, "@pchBeneficiario", bene)
                AsignarParametroCheque(cmd, "@pchCotizacion1", cotizacion1)
                AsignarParametroCheque(cmd, "@pchCotizacion2", cotizacion2)
                AsignarParametroCheque(cmd, "@pchVencimiento", detDebitos.DefaultView(i).Item("Vencimiento"))
                AsignarParametroCheque(cmd, "@pchBanco", detDebitos.DefaultView(i).Item("CodBanco"))
                AsignarParametroCheque(cmd, "@pchTipoCheque", detDebitos.DefaultView(i).Item("CodTipoCheque"))
                AsignarParametroCheque(cmd, "@pchDebitado", detDebitos.DefaultView(i).Item("Debitado"))
                AsignarParametroCheque(cmd, "@pchProveedor", detDebitos.DefaultView(i).Item("CODPROVEEDOR"))

                cmd.CommandText = sql

                dr = cmd.ExecuteReader()

                Try
                    dr.Read()
                    ' codcheque is the debit code written into every ORDENPAGOCHEQUE and
                    ' COMPRASCHEQUESEMITIDOS row for this cheque.
                    codcheque = dr.Item("CODDEBITO")


                Catch ex As Exception

                Finally
                    ' The reader must be closed before the next statement is executed on the same
                    ' command and connection.
                    dr.Close()

                End Try

                Dim varinsertar As Integer
                detplanilla.DefaultView.RowFilter = ""
                ' Only this cheque's supplier's lines with Efectivo = 0 are linked to the cheque.
                detplanilla.DefaultView.RowFilter = " codproveedor = " & codproveedor & " and Efectivo = 0 "

                varinsertar = 0
                For j As Integer = 0 To detplanilla.DefaultView.Count - 1

                    dtFormaPago.DefaultView.RowFilter = ""
                    ' A sheet line is linked only if its purchase has a payment form of type CHE.
                    ' Lines without one are skipped by the Continue For below.
                    dtFormaPago.DefaultView.RowFilter = "CodCompra = " & detplanilla.DefaultView(j).Item("CODCOMPRA") & " and NumtipoPAGO =  'CHE'"

                    If dtFormaPago.DefaultView.Count = 0 Then
                        Continue For
                    End If

                    Dim importefranqueoDebito As String

                    importefranqueoDebito = detplanilla.DefaultView.Item(j).Item("ImporteCuota")
                    importefranqueoDebito = importefranqueoDebito.Replace(".", "")
                    importefranqueoDebito = importefranqueoDebito.Replace(",", ".")

                    Dim IMPORTEFORMAPAGO As String
                    ' Only the first matching payment form's IMPORTE is used as the amount paid
                    ' for this purchase.
                    IMPORTEFORMAPAGO = dtFormaPago.DefaultView.Item(0).Item("IMPORTE")
                    IMPORTEFORMAPAGO = IMPORTEFORMAPAGO.Replace(".", "")
                    IMPORTEFORMAPAGO = IMPORTEFORMAPAGO.Replace(",", ".")

                    Dim saldocompra As String

                    saldocompra = detplanilla.DefaultView.Item(j).Item("Saldo")
                    saldocompra = saldocompra.Replace(".", "")
                    saldocompra = saldocompra.Replace(",", ".")


                    sql = ""
                    ' The next CODAFECTADA is recomputed for every linked line, so each
                    ' ORDENPAGOCHEQUE row gets max + 1.
                    sql = "SELECT MAX(CODAFECTADA)AS MAXAFECTADA FROM ORDENPAGOCHEQUE WITH(NOLOCK) "
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader()
                    Try
                        dr.Read()
                        codafectada = dr.Item("MAXAFECTADA") + 1

                    Catch ex As Exception

                    Finally
                        dr.Close()
                        ' An empty table yields NULL, which makes the addition throw. The
                        ' exception is swallowed, and while codafectada still holds its initial 0
                        ' this line turns it into 1.
                        If codafectada = 0 Then codafectada = 1
                    End Try

                    Dim codctab As Long
                    Dim codmone As Long
                    ' codmone is the payment order's currency and codctab is the bank account's
                    ' currency. Whether they differ decides which branch below builds the SQL.
                    codmone = sentFuncion.Validar_Tabla("CODMONEDA", "ORDENPAGO WITH(NOLOCK)", "NROORDEN", detplanilla.DefaultView.Item(j).Item("nroorden"), codempresa)
                    codctab = sentFuncion.Validar_Tabla("CODMONEDA", "CUENTABANCARIA ", "NUMCUENTA", detDebitos.DefaultView.Item(i).Item("Cuenta"), codempresa)
                    ctabancaria = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", codctab, codempresa)


                    ctabancaria2 = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", codmone, codempresa)
                    Dim fechaDebito As String
                    fechaDebito = detDebitos.DefaultView.Item(i).Item("Fecha")


                    Dim Importecotizado As String
                    ' Different currencies: the payment-form amount is divided by cotizacion2 and
                    ' rounded to three decimals. For example, Val("1500000.00") / Val("7500")
                    ' gives 200. Val reads "." as the decimal point, which is why the strings were
                    ' normalised first.
                    If codmone <> codctab Then

                        Importecotizado = Math.Round((Val(IMPORTEFORMAPAGO) / Val(cotizacion2)), 3)

                        ' The Double-to-String conversion follows the current culture, so
                        ' "200,125" under a comma-decimal culture is turned back into "200.125"
                        ' here.
                        Importecotizado = Importecotizado.Replace(".", "")
                        Importecotizado = Importecotizado.Replace(",", ".")

                        sql = ""
                        ' In the converted case the row is stored in the account's currency, with
                        ' cotizacion2 in both rate columns and the converted amount as both
                        ' IMPORTE and IMPORTEPAGO.
                        sql = "INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, NROORDEN, " &
                        "CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO) " &
                        "VALUES (" & codafectada & ", " & codcheque & ", @pchNroOrden, " &
                        "" & codempresa & ", " & codctab & ", @pchCotizacion2, @pchCotizacion2, " &
                        "@pchImporteCotizado, @pchImporteCotizado)"

                        ' When the purchase's MODALIDADPAGO is 0, the same batch also fetches the
                        ' purchase's cheque payment code and records the issued cheque against the
                        ' purchase.
                        If sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detplanilla.DefaultView.Item(j).Item("CODCOMPRA"), codempresa) = 0 Then

                            sql = sql & " DECLARE @CODPAGO NUMERIC(18,0) " & vbCrLf & "set @CODPAGO =(select codpago from COMPRASFORMAPAGO WITH(NOLOCK) where codcompra = @pchCodCompra AND codtipopago = (SELECT codtipopago FROM tipopago WHERE NUMTIPOPAGO = 'CHE') ) " & vbCrLf

                            sql = sql & vbCrLf & " INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2, FECHARETIRO) " &
                                  "VALUES(@CODPAGO , @pchCodCompra, " & codcheque & ", " & codctab & ", @pchImporteCotizado, @pchCotizacion1, @pchCotizacion2, @pchFechaDebito) "
                        End If


                    Else
                        ' Same currency: the payment-form amount is used unchanged as IMPORTEPAGO,
                        ' while IMPORTE takes the line's Saldo.
                        Importecotizado = IMPORTEFORMAPAGO
                        sql = ""
                        sql = "INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, NROORDEN, " &
                        "CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO) " &
                        "VALUES (" & codafectada & ", " & codcheque & ", @pchNroOrden, " &
                        "" & codempresa & ", " & codctab & ", @pchCotizacion1, @pchCotizacion2, " &
                        "@pchSaldo, @pchImporteCotizado)"


                        If sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detplanilla.DefaultView.Item(j).Item("CODCOMPRA"), codempresa) = 0 Then
                            varinsertar = varinsertar + 1
                            ' The "--" text is a T-SQL comment that only carries the counter. The
                            ' vbCrLf after it ends the comment, so without it the following SET
                            ' would also be commented out.
                            sql = sql & " DECLARE @CODPAGO NUMERIC(18,0) " & vbCrLf & "-- set @CODPAGO =" & varinsertar & vbCrLf & "set @CODPAGO =(select codpago from COMPRASFORMAPAGO WITH(NOLOCK) where codcompra = @pchCodCompra AND codtipopago = (SELECT codtipopago FROM tipopago WHERE NUMTIPOPAGO = 'CHE') ) " & vbCrLf

                            sql = sql & vbCrLf & " INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2, FECHARETIRO) " & vbCrLf &
                                 "VALUES(@CODPAGO , @pchCodCompra, " & codcheque & ", " & codctab & vbCrLf & ", @pchImporteCotizado, @pchCotizacion1, @pchCotizacion2, @pchFechaDebito) "
                        End If

                    End If

                    ' Every parameter is bound in both branches, including ones the chosen batch
                    ' does not reference, such as @pchSaldo in the converted case.
                    AsignarParametroCheque(cmd, "@pchNroOrden", detplanilla.DefaultView.Item(j).Item("nroorden"))
                    AsignarParametroCheque(cmd, "@pchCodCompra", detplanilla.DefaultView.Item(j).Item("CODCOMPRA"))
                    AsignarParametroCheque(cmd, "@pchCotizacion1", cotizacion1)
                    AsignarParametroCheque(cmd, "@pchCotizacion2", cotizacion2)
                    AsignarParametroCheque(cmd, "@pchImporteCotizado", Importecotizado)
                    AsignarParametroCheque(cmd, "@pchSaldo", saldocompra)
                    AsignarParametroCheque(cmd, "@pchFechaDebito", fechaDebito)

                    cmd.CommandText = sql
                    ' This timeout stays on the command for every later statement, including the
                    ' audit calls that receive cmd.
                    cmd.CommandTimeout = 6000


                    cmd.ExecuteNonQuery()

                Next
                ' After each cheque, the counter and the sheet-line filter are reset, so the next
                ' supplier starts from the full view.
                varinsertar = 0
                detplanilla.DefaultView.RowFilter = ""

            Next

            ' The cheque parameters are removed before auditing, so the command passed to
            ' InsertarMovimiento carries none of them.
            QuitarParametrosCheque(cmd, "@pch")

            'PARA INSERTAR LA AUDITORIA
            For i As Long = 0 To detDebitos.DefaultView.Count - 1

                Importefranqueo = detDebitos.DefaultView.Item(i).Item("ImporteCheque")
                Importefranqueo = Importefranqueo.Replace(".", "")
                Importefranqueo = Importefranqueo.Replace(",", ".")
                Dim totaimporte As Long = 0

                bene = detDebitos.DefaultView.Item(i).Item("Beneficiario")
                lenbene = bene.Length
                codproveedor = detDebitos.DefaultView.Item(i).Item("CODPROVEEDOR")
                If lenbene > 60 Then
                    bene = bene.Remove(60, lenbene - 60)
                End If
                detplanilla.DefaultView.RowFilter = ""
                ' Unlike the linking loop, this filter does not exclude cash lines. totaimporte
                ' therefore counts every sheet line of the supplier: three lines give 3.
                detplanilla.DefaultView.RowFilter = " codproveedor = " & codproveedor & " "

                For j As Long = 0 To detplanilla.DefaultView.Count - 1
                    totaimporte = totaimporte + 1
                Next

                detplanilla.DefaultView.RowFilter = ""

                ' Each audit entry receives descriptive lookups of the debit type, cheque type,
                ' account currency and bank, plus the cheque number, date, normalised amount and
                ' line count, all on the same command.
                auditoria.InsertarMovimiento("Carga de Cheques - Planilla Otros", SucDescripcionn, "Tipo Débito = " & sentFuncion.Descripcion_Tabla("DESTIPODEBITO", "TIPODEBITO", "CODTIPODEBITO", detDebitos.DefaultView(i).Item("CodTipoDebito"), codempresa) & " Beneficiario = " & bene & " Tipo de Cheque = " & sentFuncion.Descripcion_Tabla("DESTIPOCHEQUE", "TIPOCHEQUE", "CODTIPOCHEQUE", detDebitos.DefaultView(i).Item("CodTipoCheque"), codempresa), CStr(detDebitos.DefaultView(i).Item("Numero")), sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", sentFuncion.Validar_Tabla("CODMONEDA", "CUENTABANCARIA", "NUMCUENTA", detDebitos.DefaultView(i).Item("Cuenta"), codempresa), codempresa), cotizacion1, cotizacion2, CStr(detDebitos.DefaultView(i).Item("Fecha")), CStr(detDebitos.DefaultView(i).Item("Fecha")), "" & " Cuenta = " & detDebitos.DefaultView(i).Item("Cuenta") & " Banco = " & sentFuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", detDebitos.DefaultView(i).Item("CodBANCO"), codempresa), Importefranqueo, totaimporte, 1, 0, 0, codusuario, codempresa, cmd)


            Next
            ' Clearing the sort leaves detDebitos' default view as the caller last sees it
            ' unsorted.
            detDebitos.DefaultView.Sort = ""

            Return True

        Catch ex As Exception
            ' Oops! The statement has thrown an exception.
            Return False

        Finally
            ' Cleanup runs on both success and failure, so the caller gets the command back
            ' without any "@pch" parameters.
            QuitarParametrosCheque(cmd, "@pch")
        End Try


    End Function

    Private Sub AsignarParametroCheque(ByVal comando As SqlClient.SqlCommand, ByVal nombre As String, ByVal valor As Object)
        ' A Nothing value becomes DBNull.Value, so the parameter is sent as SQL NULL.
        Dim dato As Object = If(valor, CObj(DBNull.Value))
        ' Reusing an existing parameter lets repeated calls in the loops update one entry per name
        ' instead of adding the same name twice.
        If comando.Parameters.Contains(nombre) Then
            comando.Parameters(nombre).Value = dato
        Else
            comando.Parameters.AddWithValue(nombre, dato)
        End If
    End Sub

    Private Sub QuitarParametrosCheque(ByVal comando As SqlClient.SqlCommand, ByVal prefijo As String)
        ' The loop walks backwards so that RemoveAt does not shift parameters that are still to be
        ' checked. With "@pchA" at 0 and "@pchB" at 1, removing index 1 first leaves index 0 in
        ' place.
        For k As Integer = comando.Parameters.Count - 1 To 0 Step -1
            ' The prefix match ignores case, so "@PCH" parameters are removed as well.
            If comando.Parameters(k).ParameterName.StartsWith(prefijo, StringComparison.OrdinalIgnoreCase) Then
                comando.Parameters.RemoveAt(k)
            End If
        Next
    End Sub


#End Region




End Class
