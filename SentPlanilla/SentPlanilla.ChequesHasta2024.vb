' Records the cheques of a payment sheet in the database and reads one sheet's header with its
' branch, voucher type and currency. The insert function works in two passes over the cheque
' table, sorted by bank, account and number. The first pass inserts each cheque as a debit, moves
' the chequebook's last number, and links the cheque to each non-cash sheet row of the same
' provider. The second pass writes one audit movement per cheque. Every statement runs on the
' caller's shared SqlCommand, so AsignarParametro and QuitarParametros reset its parameters
' between statements.
Option Strict Off
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class SentPlanilla

    ''' <summary>
    ''' Returns True when both passes finish and False if any step throws. Statements already
    ''' executed are not undone here, so any rollback is up to whoever owns cmd and its connection.
    ''' detDebitos must have the columns Banco, Cuenta, Numero, ImporteCheque, Beneficiario,
    ''' CODPROVEEDOR, CodTipoDebito, Fecha, Vencimiento, CodBanco, CodTipoCheque and Debitado.
    ''' detplanilla must have codproveedor, Efectivo, ImporteCuota, nroorden and CODCOMPRA.
    ''' </summary>
    Public Function InsertarChequePlanillaFormaPago_Hasta_22042024(ByVal codusuario As Long, _
                                                       ByVal codempresa As Long, _
                                                       ByVal cotizacion1 As String, _
                                                       ByVal cotizacion2 As String, _
                                                       ByVal codplanilla As Long, _
                                                       ByVal detDebitos As DataTable, _
                                                       ByVal detplanilla As DataTable, _
                                                       ByVal Candecimales As Integer, _
                                                       ByVal codsucursal As Long, _
                                                       ByVal SucDescripcionn As String, _
                                                       ByVal cmd As SqlCommand, _
                                                       ByVal dtFormaPago As DataTable) As Boolean


        Dim coddebito As Long

        Dim importe As String
        Dim nrofactura As Long

        Dim codproveedor As Long


        Dim CodTipoPAgoCheque, Codubicaion As Long
        Dim CantUbicacion As String
        CodTipoPAgoCheque = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "CHE", codempresa)
        ' Location code taken from UBICACIONCHEQUE with PRIORIDAD 1. It is concatenated into every
        ' debit insert as CODUBICACION.
        Codubicaion = sentFuncion.Validar_Tabla("CODUBICACION", "UBICACIONCHEQUE", "PRIORIDAD", "1", codempresa)
        CantUbicacion = sentFuncion.Descripcion_Tabla("NUMUBICACION", "UBICACIONCHEQUE", "CODUBICACION", Codubicaion, codempresa)

        ' Amounts arrive in comma-decimal text and are rewritten with a dot decimal. For example
        ' "7.350,50" becomes "7350.50". Parameters are sent as strings, and Val only reads a dot
        ' as decimal, so this form is needed.
        cotizacion1 = cotizacion1.Replace(".", "")
        cotizacion1 = cotizacion1.Replace(",", ".")
        cotizacion2 = cotizacion2.Replace(".", "")
        cotizacion2 = cotizacion2.Replace(",", ".")
        Try

            ' The sort fixes the insert order. For each bank, account and cheque type, the last
            ' row processed is the one whose number stays in CHEQUERA.ULTIMONUMERO.
            detDebitos.DefaultView.Sort = "Banco, Cuenta, Numero"

            Dim aux As String
            Dim lg As Long
            Dim i As Long
            Dim coddebito2 As Long
            Dim import2 As String
            Dim codproveedor2 As Long
            Dim flag As Integer


            ' First pass: for each cheque, one debit row, then one ORDENPAGOCHEQUE link per
            ' matching sheet row.
            For i = 0 To detDebitos.DefaultView.Count - 1 'insertamos en debitos

                importe = detDebitos.DefaultView(i).Item("ImporteCheque")
                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")
                aux = detDebitos.DefaultView(i).Item("Beneficiario")
                lg = aux.Length

                codproveedor = detDebitos.DefaultView(i).Item("CODPROVEEDOR")
                'leer el proveedor para acortar el nombre de beneficiario
                If lg > 60 Then
                    ' Keeps the first 60 characters of the beneficiary. A 75-character name loses
                    ' its last 15.
                    aux = aux.Remove(60, lg - 60)
                End If

                sql = ""

                ' One batch does three things. It computes the new debit code as MAX+1, which is 1
                ' when DEBITOS is empty. It inserts the debit and sets the chequebook's last
                ' number to this cheque's number. It then selects the new code so the reader below
                ' can return it as coddebito.
                sql = "DECLARE @CODIGO NUMERIC(18,0) " & _
               "SET @CODIGO = (SELECT ISNULL(MAX(CODDEBITO),0) + 1 FROM DEBITOS WITH(NOLOCK)) " & _
               "INSERT INTO DEBITOS(CODDEBITO,CODUSUARIO,CODEMPRESA, " & _
               "NUMCUENTA, CODTIPODEBITO,NUMBOLETA,FECHA,IMPORTE,NUMCEDULA,NOMBRE,APELLIDO,AUTORIZADO,CIAUTORIZADO,NOMBREBENE,COTIZACION1,COTIZACION2, " & _
               "FECGRA,FECHAVENCIMIENTO,CODBANCO,CODTIPOCHEQUE, DEBITADO,CODPLANILLA, CODPROVEEDOR, ANULADO, CODUBICACION) " & _
               "VALUES(@CODIGO," & codusuario & "," & codempresa & ",@CUENTA,@CODTIPODEBITO,@NUMERO,@FECHA,@IMPORTE,'','','','','',@BENEFICIARIO,@COTIZACION1,@COTIZACION2,GETDATE(), @VENCIMIENTO,@CODBANCO,@CODTIPOCHEQUE,@DEBITADO," & "" & codplanilla & ", @CODPROVEEDOR, 0, " & Codubicaion & ") " & _
               "UPDATE CHEQUERA SET ULTIMONUMERO = @NUMERO " & _
               "WHERE CODTIPOCHEQUE = @CODTIPOCHEQUE " & _
               "AND CODEMPRESA = " & codempresa & " " & _
               "AND NUMCUENTA = @CUENTA " & _
               "AND CODBANCO = @CODBANCO" & _
               " SELECT @CODIGO AS CODDEBITO "

                cmd.CommandText = sql
                ' Removed first because the shared command may still hold the name from an earlier
                ' statement. AsignarParametro does the same for the other names.
                If cmd.Parameters.Contains("@BENEFICIARIO") Then cmd.Parameters.RemoveAt("@BENEFICIARIO")
                cmd.Parameters.AddWithValue("@BENEFICIARIO", aux)
                AsignarParametro(cmd, "@CUENTA", detDebitos.DefaultView(i).Item("Cuenta"))
                AsignarParametro(cmd, "@CODTIPODEBITO", detDebitos.DefaultView(i).Item("CodTipoDebito"))
                AsignarParametro(cmd, "@NUMERO", detDebitos.DefaultView(i).Item("Numero"))
                AsignarParametro(cmd, "@FECHA", detDebitos.DefaultView(i).Item("Fecha"))
                AsignarParametro(cmd, "@IMPORTE", importe)
                AsignarParametro(cmd, "@COTIZACION1", cotizacion1)
                AsignarParametro(cmd, "@COTIZACION2", cotizacion2)
                AsignarParametro(cmd, "@VENCIMIENTO", detDebitos.DefaultView(i).Item("Vencimiento"))
                AsignarParametro(cmd, "@CODBANCO", detDebitos.DefaultView(i).Item("CodBanco"))
                AsignarParametro(cmd, "@CODTIPOCHEQUE", detDebitos.DefaultView(i).Item("CodTipoCheque"))
                AsignarParametro(cmd, "@DEBITADO", detDebitos.DefaultView(i).Item("Debitado"))
                AsignarParametro(cmd, "@CODPROVEEDOR", detDebitos.DefaultView(i).Item("CODPROVEEDOR"))
                Try
                    ' The reader must be closed before the next statement runs on the same
                    ' command. The Finally blocks ensure this and also strip the parameters.
                    dr = cmd.ExecuteReader
                    Try
                        dr.Read()
                        coddebito = dr.Item("CODDEBITO")
                    Catch ex As Exception

                    Finally
                        dr.Close()
                    End Try
                Finally
                    QuitarParametros(cmd, "@BENEFICIARIO", "@CUENTA", "@CODTIPODEBITO", "@NUMERO", "@FECHA", "@IMPORTE", _
                                     "@COTIZACION1", "@COTIZACION2", "@VENCIMIENTO", "@CODBANCO", "@CODTIPOCHEQUE", "@DEBITADO", "@CODPROVEEDOR")
                End Try


                detplanilla.DefaultView.RowFilter = ""
                ' The filter selects the sheet rows of this cheque's provider that are not cash.
                ' The filter is cleared first so the new expression starts from the full table.
                detplanilla.DefaultView.RowFilter = " codproveedor = " & codproveedor & " and Efectivo = 0 "

                Dim auxi As String
                Dim j As Integer
                Dim reganterior As Integer
                Dim ordenpagocheque As Long

                reganterior = 0

                ' import2 is the whole cheque amount and auxi is the installment of the current
                ' sheet row, both in dot-decimal text.
                For j = 0 To detplanilla.DefaultView.Count - 1
                    'para cada detalle de la planilla se guarda el detalle de los cheques

                    auxi = detplanilla.DefaultView(j).Item("ImporteCuota")
                    auxi = auxi.Replace(".", "")
                    auxi = auxi.Replace(",", ".")


                    import2 = detDebitos.DefaultView(i).Item("ImporteCheque")
                    import2 = import2.Replace(".", "")
                    import2 = import2.Replace(",", ".")


                    sql = ""

                    ' Next CODAFECTADA for this link row, found as the table maximum plus one.
                    sql = "SELECT MAX(CODAFECTADA)AS MAXAFECTADA FROM ORDENPAGOCHEQUE WITH(NOLOCK) "
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader
                    Try
                        dr.Read()
                        ordenpagocheque = dr.Item("MAXAFECTADA") + 1
                    Catch ex As Exception
                    Finally
                        dr.Close()
                        ' If the read leaves the code at 0, for instance before it was ever
                        ' assigned, 1 is used instead.
                        If ordenpagocheque = 0 Then
                            ordenpagocheque = 1
                        End If
                    End Try
                    Dim codmonedacuenta, codmonedaorden As Long
                    Dim Descodmonedacuenta, Descodmonedaorden As String
                    Dim mon2, fechavalue As String

                    ' The order's currency and the bank account's currency are compared to choose
                    ' how the amounts are stored. The NUMMONEDA texts read here are not used later
                    ' in this loop.
                    codmonedaorden = sentFuncion.Validar_Tabla("CODMONEDA", "ORDENPAGO WITH(NOLOCK)", "NROORDEN", detplanilla.DefaultView(j).Item("nroorden"), codempresa)
                    codmonedacuenta = sentFuncion.Validar_Tabla("CODMONEDA", "CUENTABANCARIA ", "NUMCUENTA", detDebitos.DefaultView(i).Item("Cuenta"), codempresa)
                    Descodmonedacuenta = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", codmonedacuenta, codempresa)
                    Descodmonedaorden = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", codmonedaorden, codempresa)
                    fechavalue = detDebitos.DefaultView(i).Item("Fecha")
                    If codmonedaorden <> codmonedacuenta Then

                        ' Converts the cheque amount by the second rate, rounded to 3 decimals.
                        ' For example 7350000 / 7350 gives 1000. The result is then passed through
                        ' the same two replacements as the other amounts.
                        mon2 = CStr(Round((Val(import2) / Val(cotizacion2)), 3))
                        mon2 = mon2.Replace(".", "")
                        mon2 = mon2.Replace(",", ".")

                        sql = ""
                        ' In this branch, IMPORTE and IMPORTEPAGO both take the converted amount.
                        ' Both rate columns take @COTIZACION2.
                        sql = "INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, NROORDEN, CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO) " & _
                        "VALUES (" & ordenpagocheque & ", " & coddebito & ", @NROORDEN, " & "" & codempresa & ", " & codmonedacuenta & ", @COTIZACION2, @COTIZACION2, @IMPORTEPAGO, @IMPORTEPAGO)"


                        ' Only purchases whose MODALIDADPAGO reads 0 also get a
                        ' COMPRASCHEQUESEMITIDOS row, with @CODPAGO the purchase's cheque payment
                        ' entry as in the other branch.
                        If sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detplanilla.DefaultView(j).Item("CODCOMPRA"), codempresa) = 0 Then

                            sql = sql + _
                              " DECLARE @CODPAGO NUMERIC(18,0) " & _
                              vbCrLf & "set @CODPAGO =(select codpago from COMPRASFORMAPAGO WITH(NOLOCK) where codcompra = @CODCOMPRA AND codtipopago = (SELECT codtipopago FROM tipopago WHERE NUMTIPOPAGO = 'CHE') ) " & _
                              vbCrLf

                            sql = sql + _
                            vbCrLf & _
                            " INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2, FECHARETIRO) VALUES(@CODPAGO , @CODCOMPRA, " & coddebito & ", " & codmonedacuenta & ", @IMPORTEPAGO, @COTIZACION1, @COTIZACION2, @FECHARETIRO) "

                        End If

                    Else

                        ' Same currency: no conversion is done, so the whole cheque amount is
                        ' stored as IMPORTEPAGO.
                        mon2 = import2

                        sql = ""
                        ' Here IMPORTE takes the sheet row's installment and IMPORTEPAGO the whole
                        ' cheque amount. The two rates go to their own columns.
                        sql = "INSERT INTO ORDENPAGOCHEQUE(CODAFECTADA, CODDEBITO, NROORDEN, CODEMPRESA, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, IMPORTEPAGO) " & _
                        "VALUES (" & ordenpagocheque & ", " & coddebito & ", @NROORDEN, " & "" & codempresa & ", " & codmonedacuenta & ", @COTIZACION1, @COTIZACION2, @IMPORTECUOTA, @IMPORTEPAGO)"

                        If sentFuncion.Validar_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", detplanilla.DefaultView(j).Item("CODCOMPRA"), codempresa) = 0 Then
                            ' reganterior counts the rows of this cheque that take this branch.
                            ' The count appears only in a commented-out SQL line and is reset
                            ' after the inner loop.
                            reganterior = reganterior + 1

                            ' @CODPAGO is the purchase's payment entry whose type has NUMTIPOPAGO
                            ' 'CHE'. It ties the issued-cheque row to that payment.
                            sql = sql + _
                              " DECLARE @CODPAGO NUMERIC(18,0) " & _
                              vbCrLf & "-- set @CODPAGO =" & reganterior & _
                              vbCrLf & "set @CODPAGO =(select codpago from COMPRASFORMAPAGO WITH(NOLOCK) where codcompra = @CODCOMPRA AND codtipopago = (SELECT codtipopago FROM tipopago WHERE NUMTIPOPAGO = 'CHE') ) " & _
                              vbCrLf


                            sql = sql + _
                            vbCrLf & _
                            " INSERT INTO COMPRASCHEQUESEMITIDOS(CODPAGO, CODCOMPRA, CODDEBITO, CODMONEDA, IMPORTE, COTIZACION1, COTIZACION2, FECHARETIRO) " & _
                            vbCrLf & "VALUES(@CODPAGO , @CODCOMPRA, " & coddebito & ", " & codmonedacuenta & vbCrLf & ", @IMPORTEPAGO, @COTIZACION1, @COTIZACION2, @FECHARETIRO) "

                        End If

                    End If

                    ' Both branches bind the same seven parameters, even those the chosen batch
                    ' does not reference. The timeout of 6000 seconds stays set on the shared
                    ' command for the statements that follow.
                    cmd.CommandText = sql
                    cmd.CommandTimeout = 6000
                    AsignarParametro(cmd, "@NROORDEN", detplanilla.DefaultView(j).Item("nroorden"))
                    AsignarParametro(cmd, "@CODCOMPRA", detplanilla.DefaultView(j).Item("CODCOMPRA"))
                    AsignarParametro(cmd, "@COTIZACION1", cotizacion1)
                    AsignarParametro(cmd, "@COTIZACION2", cotizacion2)
                    AsignarParametro(cmd, "@IMPORTECUOTA", auxi)
                    AsignarParametro(cmd, "@IMPORTEPAGO", mon2)
                    ' The cheque's own date is stored as FECHARETIRO.
                    AsignarParametro(cmd, "@FECHARETIRO", fechavalue)
                    Try
                        cmd.ExecuteNonQuery()
                    Finally
                        QuitarParametros(cmd, "@NROORDEN", "@CODCOMPRA", "@COTIZACION1", "@COTIZACION2", "@IMPORTECUOTA", "@IMPORTEPAGO", "@FECHARETIRO")
                    End Try

                Next
                reganterior = 0
                ' The filter is cleared so the next cheque, and the caller, see every sheet row.
                detplanilla.DefaultView.RowFilter = ""

            Next

            ' Second pass: one audit movement per cheque, written only after every debit and link
            ' has been inserted.
            For i = 0 To detDebitos.DefaultView.Count - 1 'insertamos en debitos

                importe = detDebitos.DefaultView(i).Item("ImporteCheque")
                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")
                Dim Contador As Long
                Contador = 0

                aux = detDebitos.DefaultView(i).Item("Beneficiario")
                lg = aux.Length

                codproveedor = detDebitos.DefaultView(i).Item("CODPROVEEDOR")
                'leer el proveedor para acortar el nombre de beneficiario
                If lg > 60 Then
                    aux = aux.Remove(60, lg - 60)
                End If

                detplanilla.DefaultView.RowFilter = ""
                ' Unlike the first pass, this filter ignores Efectivo. Contador therefore counts
                ' all of the provider's sheet rows. With three rows, 3 is sent to the audit.
                detplanilla.DefaultView.RowFilter = " codproveedor = " & codproveedor & " "
                Dim K As Integer


                For K = 0 To detplanilla.DefaultView.Count - 1

                    Contador = Contador + 1

                Next K

                detplanilla.DefaultView.RowFilter = ""
                ' The detail text carries the debit type, beneficiary and cheque type
                ' descriptions. The cheque number, account currency name, both rates and the
                ' cheque date follow, with the date passed twice. Then come account and bank, the
                ' amount, the count and the user and company.
                auditoria.InsertarMovimiento("Carga de Cheques - Planilla Otros", SucDescripcionn, _
                                             "Tipo Débito = " & sentFuncion.Descripcion_Tabla("DESTIPODEBITO", "TIPODEBITO", "CODTIPODEBITO", detDebitos.DefaultView(i).Item("CodTipoDebito"), codempresa) & _
                                             " Beneficiario = " & aux & _
                                             " Tipo de Cheque = " & sentFuncion.Descripcion_Tabla("DESTIPOCHEQUE", "TIPOCHEQUE", "CODTIPOCHEQUE", detDebitos.DefaultView(i).Item("CodTipoCheque"), codempresa), _
                                              detDebitos.DefaultView(i).Item("Numero"), _
                                              sentFuncion.Descripcion_Tabla _
                                              ("DESMONEDA", "MONEDA", "CODMONEDA", sentFuncion.Validar_Tabla("CODMONEDA", "CUENTABANCARIA", "NUMCUENTA", detDebitos.DefaultView(i).Item("Cuenta"), codempresa), codempresa) _
                                              , cotizacion1, cotizacion2, detDebitos.DefaultView(i).Item("Fecha"), detDebitos.DefaultView(i).Item("Fecha"), " Cuenta = " & detDebitos.DefaultView(i).Item("Cuenta") & " Banco = " & sentFuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", detDebitos.DefaultView(i).Item("CodBANCO"), codempresa), _
                                              importe, Contador, 1, 0, 0, codusuario, codempresa, cmd)
            Next
            ' Resets the sort so the caller's view of the cheque table is left unordered.
            detDebitos.DefaultView.Sort = ""

            Return True

        Catch ex As Exception
            Return False
        Finally
        End Try

    End Function 'PLANILLA FORMA DE PAGO CHEQUE  

    ''' <summary>
    ''' Fills the shared dtDescripcion with the header of one sheet, joined to its branch, voucher
    ''' type and currency. The same table object is cleared and returned on each call, so results
    ''' from an earlier call do not survive. On error a message box is shown and the table stays
    ''' empty.
    ''' </summary>
    Public Function DsRecorrerDescripcionPlanillaFormaPago(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        sqlc = ser.Abrir()
        sql = ""
        ' Style 103 formats the sheet date as dd/mm/yyyy text. The totals are cast to float so the
        ' adapter types them as Double.
        sql = "SELECT P.CODSUCURSAL AS CODSUCURSAL,P.CODCOMPROBANTE AS CODCOMPROBANTE, RTRIM(P.NUMPLANILLA) AS NUMPLANILLA, CONVERT(VARCHAR(10),P.FECHAPLANILLA,103) AS FECHAPLANILLA, " & _
               "CAST(P.TOTALFACTURAS AS FLOAT) AS TOTALFACTURAS, " & _
               "CAST(P.TOTALRETENCION  AS FLOAT)AS TOTALRETENCION, " & _
               "CAST(P.TOTALPLANILLA  AS FLOAT) AS TOTALPLANILLA, " & _
               "P.CODMONEDA AS CODMONEDA, " & _
               "P.COTIZACION1 AS COTIZACION1, " & _
               "P.COTIZACION2 AS COTIZACION2, " & _
               "RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
               "RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
               "RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
               "RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
               " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
               "RTRIM(M.DESMONEDA) AS DESMONEDA " & _
               "FROM PLANILLA P, " & _
               " SUCURSAL S, " & _
               "TIPOCOMPROBANTE TC, " & _
               "MONEDA M " & _
               "WHERE P.CODSUCURSAL = S.CODSUCURSAL " & _
               "AND P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
               "AND P.CODMONEDA = M.CODMONEDA  " & _
               "AND P.CODPLANILLA =  " & codigo & "  "
        Try

            ' Uses the class-level command on the freshly opened connection. The connection is
            ' closed in Finally whether or not the fill succeeds.
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)

            da.Fill(dtDescripcion)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion
    End Function

    ''' <summary>
    ''' Replaces any parameter of the same name so the shared command never holds duplicates. The
    ''' value is sent as a string, and SQL Server converts it to the column type. That is why
    ''' amounts are first put into dot-decimal form.
    ''' </summary>
    Private Sub AsignarParametro(ByVal comando As SqlCommand, ByVal nombre As String, ByVal valor As Object)
        If comando.Parameters.Contains(nombre) Then comando.Parameters.RemoveAt(nombre)
        comando.Parameters.AddWithValue(nombre, "" & valor)
    End Sub

    ''' <summary>
    ''' Removes only the names present, so listing a name that was never added does nothing.
    ''' </summary>
    Private Sub QuitarParametros(ByVal comando As SqlCommand, ByVal ParamArray nombres() As String)
        For Each nombre As String In nombres
            If comando.Parameters.Contains(nombre) Then comando.Parameters.RemoveAt(nombre)
        Next
    End Sub

End Class
