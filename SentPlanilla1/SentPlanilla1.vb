' Records payment sheets and undoes them in SQL Server: Insertar writes a PLANILLA header and its
' PLANILLADETALLE rows, Eliminar and Eliminar2 remove a whole sheet or one provider's share along
' with its retention, payment-form, cheque, debit and cash-out rows, modifica recomputes the
' header totals from the detail sums, and the remaining functions load header, detail and debit
' data. Every method shares the class-level connection, command, transaction, reader and adapter
' fields, so one instance must not run two methods at once. Each write method opens through
' ser.Abrir, binds cmd to that connection and transaction, and releases it through ser.Cerrar in
' Finally. The delete methods gather values per detail row into one batch and run it before a
' second batch that removes the parent rows.
Imports System.Data.SqlClient
Imports BD
Imports Funcion
Public Class SentPlanilla1

    Dim ser As New BD.ABD
    Dim sentFuncion As New Funcion.Funcion
    Dim cmd As New SqlClient.SqlCommand
    Dim sqlc As New SqlClient.SqlConnection
    ''' <summary>
    ''' Set by each write method and rolled back by the same name it was begun with, so the name
    ''' passed to Rollback must match the one given to BeginTransaction.
    ''' </summary>
    Dim myTrans As SqlTransaction
    ''' <summary>
    ''' Shared reader: Insertar closes it only when the batch returned rows, and CargarDetalle hands
    ''' it to the caller still open.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim sql As String
    ''' <summary>
    ''' These two tables are reused across calls and only their rows are cleared before each fill,
    ''' so a reference returned earlier shows the data of the latest call.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")

    ''' <summary>
    ''' Parses with invariant culture and Integer style, which allows surrounding blanks and a
    ''' leading sign, then prints the value back; " 0042" becomes "42". Non-numeric text throws
    ''' FormatException and values beyond Int64 throw OverflowException, which the callers' Catch
    ''' turns into a rollback and a False. The result is always plain digits before it is joined
    ''' into SQL text.
    ''' </summary>
    Private Function NumeroPlanilla(ByVal codigo As String) As String
        Return Int64.Parse(codigo, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function


    ''' <summary>
    ''' Returns the new CODPLANILLA, or 0 when anything fails and the transaction is rolled back.
    ''' The amount strings arrive with "." as thousands separator and "," as decimal mark.
    ''' </summary>
    Public Function Insertar(ByVal codusuario As Int64, ByVal codempresa As Int64, ByVal codmoneda As Int64, ByVal codcomprobante As Int64, ByVal numplanilla As String, ByVal fechaplanilla As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalfacturas As String, ByVal totalretencion As String, ByVal totalplanilla As String, ByVal codsucursal As Int64, ByVal Ip As String, ByVal detalles As DataTable) As Int64
        sqlc = ser.Abrir
        ' ReadCommitted keeps the header, detail rows and the DETPC counter update in one unit
        ' that is committed or rolled back together.
        myTrans = sqlc.BeginTransaction(iso:=IsolationLevel.ReadCommitted, transactionName:="Insertar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim codigo As Int64 = 0

        ' Dots must be removed before commas are turned into dots: "1.234,56" becomes "1234,56"
        ' and then "1234.56". Reversing the two steps would give "1.234.56" and then "123456".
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
            sql = ""
            ' The new key is MAX(CODPLANILLA)+1, or 1 on an empty table. The sheet number starts
            ' at DETPC.ULTIMO+1 for this company, branch, IP and voucher type, and the loop raises
            ' it until no PLANILLA row with that voucher type and branch holds it. For example,
            ' with ULTIMO 7 and numbers 8 and 9 already taken, 10 is used. DETPC.ULTIMO is then
            ' set to the chosen number, and the batch ends by selecting the new key.
            sql = "DECLARE @EXISTE INTEGER, @CONDICION INTEGER, @NUMEROCOMPROBANTE NUMERIC(18,0), " & _
             "@NUMORDEN NUMERIC(18,0), @CODIGO AS NUMERIC(18) " & _
             "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLA), 0) + 1 FROM PLANILLA) " & _
             "SET  @CONDICION = 10 " & _
             "SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " & _
             "WHERE D.CODEMPRESA = " & codempresa & " AND D.CODSUCURSAL = " & codsucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & codcomprobante & ") " & _
             "WHILE @CONDICION = 10 " & _
             "	BEGIN " & _
             "		SELECT @EXISTE=ISNULL(MAX(CODPLANILLA),0) FROM PLANILLA      WHERE NUMPLANILLA = @NUMORDEN AND CODCOMPROBANTE = " & codcomprobante & " AND CODSUCURSAL = " & codsucursal & " " & _
             "		IF @EXISTE = 0 " & _
             "			BEGIN " & _
             "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
             "				SET @CONDICION=20 " & _
             "			END " & _
             "		ELSE " & _
             "			BEGIN " & _
             "				SET @NUMORDEN=@NUMORDEN + 1 " & _
             "	 		END " & _
             "		END " & _
             "INSERT INTO PLANILLA(CODPLANILLA,CODCOMPROBANTE,NUMPLANILLA,FECHAPLANILLA,CODMONEDA, CODSUCURSAL, COTIZACION1, COTIZACION2,TOTALFACTURAS,TOTALRETENCION,TOTALPLANILLA,CODUSUARIO,CODEMPRESA,FECGRA) " & _
             " VALUES (@CODIGO," & codcomprobante & ",@NUMEROCOMPROBANTE, @FECHAPLANILLA, " & codmoneda & "," & codsucursal & ", @COTIZACION1, @COTIZACION2, @TOTALFACTURAS, @TOTALRETENCION, " & _
             "@TOTALPLANILLA, " & codusuario & ", " & codempresa & ", GETDATE()) UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @IP AND CODEMPRESA = " & codempresa & " AND CODSUCURSAL = " & codsucursal & " AND CODCOMPROBANTE = " & codcomprobante & " SELECT @CODIGO AS CODIGO  "
            cmd.Parameters.Clear()
            ' A Nothing IP or date is sent as an empty string, so both parameters always carry a
            ' value.
            cmd.Parameters.AddWithValue("@IP", If(Ip, ""))
            cmd.Parameters.AddWithValue("@FECHAPLANILLA", If(fechaplanilla, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@TOTALFACTURAS", totalfacturas)
            cmd.Parameters.AddWithValue("@TOTALRETENCION", totalretencion)
            cmd.Parameters.AddWithValue("@TOTALPLANILLA", totalplanilla)
            cmd.CommandText = sql

            ' The final SELECT of the batch yields one row with the key. The reader must be closed
            ' before cmd runs the detail inserts on the same connection.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codigo = dr("CODIGO")
                dr.Close()
            End If

            Dim cuota, codcompra, importecuota, porcenreten, importeretencion, saldo, reten As String
            ' Each detail row gets the same separator conversion as the header. Its key is MAX+1
            ' read inside the same transaction, so successive rows see the row inserted before
            ' them and receive consecutive keys.
            For i As Integer = 0 To detalles.Rows.Count - 1
                ' Each cell is converted to String implicitly, so a DBNull cell throws and the
                ' Catch rolls back the header and every detail row written so far.
                cuota = detalles.Rows(i).Item("Cuota")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")
                importecuota = detalles.Rows(i).Item("ImporteCuota")
                importecuota = importecuota.Replace(".", "")
                importecuota = importecuota.Replace(",", ".")
                importeretencion = detalles.Rows(i).Item("ImporteRetencion")
                importeretencion = importeretencion.Replace(".", "")
                importeretencion = importeretencion.Replace(",", ".")
                saldo = detalles.Rows(i).Item("Saldo")
                saldo = saldo.Replace(".", "")
                saldo = saldo.Replace(",", ".")
                reten = detalles.Rows(i).Item("Reten")
                reten = reten.Replace(".", "")
                reten = reten.Replace(",", ".")
                ' The Reten column is stored in PORCENRETEN, and the header key read above links
                ' every detail row to the new sheet.
                sql = "DECLARE @CODIGO NUMERIC(18,0) " & _
                "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLADET),0) + 1 FROM PLANILLADETALLE)" & _
                " INSERT INTO PLANILLADETALLE(CODPLANILLADET,CODPLANILLA,CODCOMPRA,NUMEROCUOTA,IMPORTE,IMPORTERETENCION,SALDO, PORCENRETEN)" & _
                 " VALUES (@CODIGO," & codigo & ", @CODCOMPRA, @CUOTA, @IMPORTECUOTA, @IMPORTERETENCION, @SALDO, @RETEN) " & vbCrLf
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODCOMPRA", detalles.Rows(i).Item("CodCompra"))
                cmd.Parameters.AddWithValue("@CUOTA", cuota)
                cmd.Parameters.AddWithValue("@IMPORTECUOTA", importecuota)
                cmd.Parameters.AddWithValue("@IMPORTERETENCION", importeretencion)
                cmd.Parameters.AddWithValue("@SALDO", saldo)
                cmd.Parameters.AddWithValue("@RETEN", reten)
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
            ' Commits only after every detail row has been inserted, so a sheet is never stored
            ' with only part of its details.
            myTrans.Commit()
            Return codigo
        Catch ex As Exception

            Try
                ' If Rollback itself throws a SqlException, the function returns 0 without the
                ' message box. Any other exception type raised by Rollback leaves the method after
                ' Finally has closed the connection.
                myTrans.Rollback("Insertar")

            Catch exRollback As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return 0
                End If
            End Try
            MsgBox(ex.ToString)
            Return 0
        Finally
            ' Runs on success and on failure. Clearing the parameters stops later methods that
            ' reuse cmd with concatenated SQL from carrying leftover parameters.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function


    ''' <summary>
    ''' Removes a whole sheet. Per purchase, it deletes the retention, cheque and payment-form rows
    ''' in the first batch, then the details, debits and header in a second batch. Both batches run
    ''' in one transaction and the method returns True only after the commit.
    ''' </summary>
    Public Function Eliminar(ByVal Codigo As String, ByVal detalles As DataTable, ByVal CODEMPRESA As Int64) As Boolean
        sqlc = ser.Abrir
        myTrans = sqlc.BeginTransaction(iso:=IsolationLevel.ReadCommitted, transactionName:="Eliminar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim codcompra, codproveedor, coddebito, codigodebito, retencion, coddetret, codCheque2, cheque As Int64
        Dim Ret As String
        Dim codretencion As Int64
        ' Both payment-type codes are fetched through Validar_Tabla with the keys "RET" and "CHE"
        ' before the Try, so a failure here is not caught by this method.
        Dim codRtipopagoRet As Int64 = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "RET", CODEMPRESA)
        Dim codRtipopagoChe As Int64 = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "CHE", CODEMPRESA)

        Try
            Codigo = NumeroPlanilla(Codigo)
            sql = ""
            sql = "DECLARE @CODRETEN NUMERIC(18,5) "
            ' Nothing runs inside the loop except the sentFuncion lookups. Statements for every
            ' purchase are appended to sql and run together at the ExecuteNonQuery after the loop.
            For i As Integer = 0 To detalles.Rows.Count - 1
                codcompra = detalles.Rows(i).Item("CODCOMPRA")

                ' Ret comes from a COUNT(DISTINCT PD.CODPLANILLA) over this company's detail rows
                ' for the purchase. Only when it converts to 1, so that this sheet is the
                ' purchase's only one, is FACTURAPAGAR.RET set back to 1. Text that CDec cannot
                ' convert throws and leads to a rollback.
                Ret = sentFuncion.Descripcion_Tabla("'') AS NADA, COUNT(DISTINCT(PD.CODPLANILLA)", "PLANILLADETALLE PD INNER JOIN PLANILLA P ON PD.CODPLANILLA = P.CODPLANILLA", _
                               "PD.CODCOMPRA = " & codcompra & " AND P.CODEMPRESA = " & CODEMPRESA & " --------", "FULANO", 1)
                codproveedor = sentFuncion.Validar_Tabla("codproveedor", "planilladetalle", "codcompra = " & codcompra & " and codplanilla = " & Codigo & " --", Codigo, CODEMPRESA)
                ' coddebito, codigodebito and codCheque2 are overwritten on each pass. The test at
                ' the second batch therefore uses the printing state of the debit found for the
                ' last detail row.
                coddebito = sentFuncion.Validar_Tabla("CODDEBITO", "debitos", "codplanilla = " & Codigo & " and codproveedor", codproveedor, CODEMPRESA)
                codigodebito = sentFuncion.Validar_Tabla("ESTADOIMPRESION", "DEBITOS", "CODDEBITO", coddebito, CODEMPRESA)
                codCheque2 = sentFuncion.Validar_Tabla("coddebito", "COMPRASCHEQUESEMITIDOS", "CODDEBITO ", coddebito)

                codretencion = CType(sentFuncion.Descripcion_Tabla("'') AS NADA, ISNULL(P.CODRETEN,0", "PAGORETENCION P INNER JOIN PAGORETENFACTURA F ON P.CODRETEN = F.CODRETEN ", _
                                                               "F.CODCOMPRA = " & codcompra & " AND P.CODEMPRESA = " & CODEMPRESA & " --------", "FULANO", 1), Int64)

                If CDec(Ret) = 1 Then
                    sql = sql & "UPDATE FACTURAPAGAR SET RET = 1 " & _
                    "WHERE CODCOMPRA = " & codcompra & " " & vbCrLf & "" & ""
                End If

                ' Retention rows are deleted from the most dependent table up to PAGORETENCION
                ' itself, all keyed by the retention code found for the purchase.
                sql = sql & "DELETE FROM PAGORETENFACTURA " & _
              "WHERE CODRETEN=  " & codretencion & " " & vbCrLf & "" & ""
                sql = sql & "DELETE FROM PAGOTIPORETEN " & _
                        "WHERE CODRETEN= " & codretencion & vbCrLf & " "
                sql = sql & "DELETE PAGORETENCION " & _
                        "WHERE CODRETEN= " & codretencion & " " & vbCrLf & "" & ""
                sql = sql & "DELETE FROM OrdenPagoCheque " & _
                       "WHERE codDebito =  " & coddebito & " "
                Dim codPagoCheque As Int64 = sentFuncion.Validar_Tabla_Sin_Empresa("CODPAGO", "COMPRASCHEQUESEMITIDOS", "CODDEBITO = " & coddebito & " AND CODCOMPRA", codcompra)


                ' CODPAGO of the issued-cheque row for this debit and purchase. It selects the
                ' cheque-type COMPRASFORMAPAGO row to delete when a cheque exists.
                Dim codPagoPago As Int64 = sentFuncion.Validar_Tabla_Sin_Empresa("CODPAGO", "COMPRASCHEQUESEMITIDOS", "CODDEBITO = " & coddebito & " AND CODCOMPRA", codcompra)
                If codCheque2 > 0 Then
                    sql = sql & " delete COMPRASCHEQUESEMITIDOS " & _
                                   "WHERE codDebito =  " & coddebito & " "
                    sql = sql & " delete COMPRASFORMAPAGO " & _
                                   "WHERE codpago =  " & codPagoPago & " AND Codcompra = " & codcompra & " AND codtipopago = " & codRtipopagoChe & " "
                End If

                sql = sql & "DELETE COMPRASFORMAPAGO " & _
                          "WHERE CODCOMPRA= " & codcompra & " AND CODTIPOPAGO = " & codRtipopagoRet & " " & vbCrLf & "" & ""

                ' For each distinct non-cheque payment type on this sheet's PLANILLAFORMAPAGO that
                ' still has a COMPRASFORMAPAGO row for the purchase, a delete is appended. The
                ' code is read from the NUMCODIGO column of the returned "Table".
                For Each dr2 As DataRow In sentFuncion.DsRecorrerTablaDistinct("P.CODTIPOPAGO", "PLANILLAFORMAPAGO P", "P.CODTIPOPAGO <>" & codRtipopagoChe & " AND (SELECT COUNT(CODTIPOPAGO) FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & codcompra & " AND CODTIPOPAGO = P.CODTIPOPAGO)>0 AND CODPLANILLA", Codigo, CODEMPRESA).Tables("Table").Rows
                    sql = sql & "DELETE COMPRASFORMAPAGO WHERE CODCOMPRA= " & codcompra & " AND CODTIPOPAGO = " & dr2("NUMCODIGO") & " " & vbCrLf
                Next

            Next
            ' Cash-out rows and sheet payment forms are deleted once for the whole sheet. With an
            ' empty detalles these two deletes are the only statements in the batch.
            sql = sql & vbCrLf & "DELETE CAJAEGRESOS WHERE CODPLANILLA = " & Codigo
            sql = sql & vbCrLf & " DELETE FROM PLANILLAFORMAPAGO " & _
                   "WHERE CODPLANILLA =  " & Codigo & " "

            ' The first batch runs before the details and header are deleted in the second one.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = ""

            sql = "DELETE FROM PLANILLADETALLE " & _
                 "WHERE CODPLANILLA = " & Codigo & " " & vbCrLf & " "
            ' A debit whose ESTADOIMPRESION is 1 is kept and unlinked from the sheet; otherwise
            ' the sheet's debits are deleted. With no detail rows codigodebito stays 0, so the
            ' debits are deleted.
            If codigodebito = 1 Then
                sql = sql & "update DEBITOS set CODPLANILLA = null where CODPLANILLA = " & Codigo & " " & vbCrLf & "" & ""
            Else
                sql = sql & "DELETE FROM DEBITOS " & _
                "WHERE CODPLANILLA = " & Codigo & " " & vbCrLf & " "
            End If


            ' The header is deleted last, after every row that refers to it by CODPLANILLA.
            sql = sql & "DELETE FROM PLANILLA " & _
                     "WHERE CODPLANILLA = " & Codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Unlike Insertar, the error is shown before the rollback is attempted, and any
            ' rollback SqlException is shown too.
            MsgBox(ex.ToString)

            Try
                myTrans.Rollback("Eliminar")
            Catch exRollback As SqlException
                MsgBox(exRollback.ToString)
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same two-batch flow as Eliminar with these differences: the retention
    ''' payment-form row is deleted before the cheque rows, and the cheque payment-form delete uses
    ''' codPagoCheque. The per-type COMPRASFORMAPAGO, CAJAEGRESOS and PLANILLAFORMAPAGO deletes are
    ''' not in the batch.
    ''' </summary>
    Public Function Eliminar_29112021_bkp(ByVal Codigo As String, ByVal detalles As DataTable, ByVal CODEMPRESA As Int64) As Boolean
        sqlc = ser.Abrir
        myTrans = sqlc.BeginTransaction(iso:=IsolationLevel.ReadCommitted, transactionName:="Eliminar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim codcompra, codproveedor, coddebito, codigodebito, retencion, coddetret, codCheque2, cheque As Int64
        Dim Ret As String
        Dim codretencion As Int64
        Dim codRtipopagoRet As Int64 = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "RET", CODEMPRESA)
        Dim codRtipopagoChe As Int64 = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "CHE", CODEMPRESA)

        Try
            Codigo = NumeroPlanilla(Codigo)
            sql = ""
            sql = "DECLARE @CODRETEN NUMERIC(18,5) "
            For i As Integer = 0 To detalles.Rows.Count - 1
                codcompra = detalles.Rows(i).Item("CODCOMPRA")

                Ret = sentFuncion.Descripcion_Tabla("'') AS NADA, COUNT(DISTINCT(PD.CODPLANILLA)", "PLANILLADETALLE PD INNER JOIN PLANILLA P ON PD.CODPLANILLA = P.CODPLANILLA", _
                               "PD.CODCOMPRA = " & codcompra & " AND P.CODEMPRESA = " & CODEMPRESA & " --------", "FULANO", 1)
                codproveedor = sentFuncion.Validar_Tabla("codproveedor", "planilladetalle", "codcompra = " & codcompra & " and codplanilla = " & Codigo & " --", Codigo, CODEMPRESA)
                coddebito = sentFuncion.Validar_Tabla("CODDEBITO", "debitos", "codplanilla = " & Codigo & " and codproveedor", codproveedor, CODEMPRESA)
                codigodebito = sentFuncion.Validar_Tabla("ESTADOIMPRESION", "DEBITOS", "CODDEBITO", coddebito, CODEMPRESA)
                codCheque2 = sentFuncion.Validar_Tabla("coddebito", "COMPRASCHEQUESEMITIDOS", "CODDEBITO ", coddebito)

                codretencion = CType(sentFuncion.Descripcion_Tabla("'') AS NADA, ISNULL(P.CODRETEN,0", "PAGORETENCION P INNER JOIN PAGORETENFACTURA F ON P.CODRETEN = F.CODRETEN ", _
                                                               "F.CODCOMPRA = " & codcompra & " AND P.CODEMPRESA = " & CODEMPRESA & " --------", "FULANO", 1), Int64)

                If CDec(Ret) = 1 Then
                    sql = sql & "UPDATE FACTURAPAGAR SET RET = 1 " & _
                    "WHERE CODCOMPRA = " & codcompra & " " & vbCrLf & "" & ""
                End If

                sql = sql & "DELETE FROM PAGORETENFACTURA " & _
              "WHERE CODRETEN=  " & codretencion & " " & vbCrLf & "" & ""
                sql = sql & "DELETE FROM PAGOTIPORETEN " & _
                        "WHERE CODRETEN= " & codretencion & vbCrLf & " "
                sql = sql & "DELETE PAGORETENCION " & _
                        "WHERE CODRETEN= " & codretencion & " " & vbCrLf & "" & ""
                sql = sql & "DELETE COMPRASFORMAPAGO " & _
                          "WHERE CODCOMPRA= " & codcompra & " AND CODTIPOPAGO = " & codRtipopagoRet & " " & vbCrLf & "" & ""

                sql = sql & "DELETE FROM OrdenPagoCheque " & _
                       "WHERE codDebito =  " & coddebito & " "
                Dim codPagoCheque As Int64 = sentFuncion.Validar_Tabla_Sin_Empresa("CODPAGO", "COMPRASCHEQUESEMITIDOS", "CODDEBITO = " & coddebito & " AND CODCOMPRA", codcompra)



                ' Issued-cheque and cheque payment-form rows are deleted only when a cheque row
                ' exists for the debit.
                If codCheque2 > 0 Then
                    sql = sql & " delete COMPRASCHEQUESEMITIDOS " & _
                                   "WHERE codDebito =  " & coddebito & " "
                    sql = sql & " delete COMPRASFORMAPAGO " & _
                                   "WHERE codpago =  " & codPagoCheque & " AND Codcompra = " & codcompra & " AND codtipopago = " & codRtipopagoChe & " "
                End If

            Next

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = ""
            ' Same second batch as Eliminar: details, then the debits unlinked or deleted
            ' according to the last debit's printing state, then the header.
            sql = "DELETE FROM PLANILLADETALLE " & _
                 "WHERE CODPLANILLA = " & Codigo & " " & vbCrLf & " "
            If codigodebito = 1 Then
                sql = sql & "update DEBITOS set CODPLANILLA = null where CODPLANILLA = " & Codigo & " " & vbCrLf & "" & ""
            Else
                sql = sql & "DELETE FROM DEBITOS " & _
                "WHERE CODPLANILLA = " & Codigo & " " & vbCrLf & " "
            End If



            sql = sql & "DELETE FROM PLANILLA " & _
                     "WHERE CODPLANILLA = " & Codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)

            Try
                myTrans.Rollback("Eliminar")
            Catch exRollback As SqlException
                MsgBox(exRollback.ToString)
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Removes only the given provider's share of a sheet and leaves the PLANILLA header in place.
    ''' Its totals can be recomputed through modifica. Text that does not parse as Int64 returns
    ''' False before any connection is opened.
    ''' </summary>
    Public Function Eliminar2(ByVal Codigo As String, ByVal codproveedor As Int64, ByVal detalles As DataTable, ByVal CODEMPRESA As Int64) As Boolean
        Dim codPlanilla As Int64
        If Not Int64.TryParse(Codigo, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, codPlanilla) Then
            Return False
        End If
        Codigo = codPlanilla.ToString(Globalization.CultureInfo.InvariantCulture)
        Dim imprimirCheques As Boolean
        imprimirCheques = True
        ' Counted before the transaction opens. When no DEBITOS row references the sheet, the
        ' cheque-order and cheque deletes are skipped and the sheet's payment-form rows for the
        ' provider are removed instead.
        If sentFuncion.ExecuteScalar("SELECT COUNT(CODPLANILLA) FROM DEBITOS WHERE CODPLANILLA =" & Codigo) = 0 Then
            imprimirCheques = False
        End If
        sqlc = ser.Abrir
        myTrans = sqlc.BeginTransaction(iso:=IsolationLevel.ReadCommitted, transactionName:="Eliminar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim codcompra, codproveedor1, coddebito, codigodebito, retencion, coddetret, codCheque2, cheque As Int64
        Dim Ret As String
        Dim codretencion As Int64
        Dim codRtipopagoRet As Int64 = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "RET", CODEMPRESA)
        Dim codRtipopagoChe As Int64 = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "CHE", CODEMPRESA)

        Try
            sql = ""
            sql = "DECLARE @CODRETEN NUMERIC(18,5) "
            For i As Integer = 0 To detalles.Rows.Count - 1
                ' Rows of other providers are skipped entirely. If none match, only the cash-out
                ' delete runs in the first batch and codigodebito stays 0.
                If codproveedor = detalles.Rows(i).Item("CODPROVEEDOR") Then
                    codcompra = detalles.Rows(i).Item("CODCOMPRA")

                    Ret = sentFuncion.Descripcion_Tabla("'') AS NADA, COUNT(DISTINCT(PD.CODPLANILLA)", "PLANILLADETALLE PD INNER JOIN PLANILLA P ON PD.CODPLANILLA = P.CODPLANILLA", _
                                   "PD.CODCOMPRA = " & codcompra & " AND P.CODEMPRESA = " & CODEMPRESA & " --------", "Mengano", 1)
                    ' The debit is looked up by sheet and provider, so every matching row of this
                    ' provider resolves to the same debit.
                    coddebito = sentFuncion.Validar_Tabla("CODDEBITO", "debitos", "codplanilla = " & Codigo & " and codproveedor", codproveedor, CODEMPRESA)
                    codigodebito = sentFuncion.Validar_Tabla("ESTADOIMPRESION", "DEBITOS", "CODDEBITO", coddebito, CODEMPRESA)
                    codCheque2 = sentFuncion.Validar_Tabla("coddebito", "COMPRASCHEQUESEMITIDOS", "CODDEBITO ", coddebito)

                    codretencion = CType(sentFuncion.Descripcion_Tabla("'') AS NADA, ISNULL(P.CODRETEN,0", "PAGORETENCION P INNER JOIN PAGORETENFACTURA F ON P.CODRETEN = F.CODRETEN ", _
                                                                   "F.CODCOMPRA = " & codcompra & " AND P.CODEMPRESA = " & CODEMPRESA & " --------", "FULANO", 1), Int64)

                    If CDec(Ret) = 1 Then
                        sql = sql & "UPDATE FACTURAPAGAR SET RET = 1 " & _
                        "WHERE CODCOMPRA = " & codcompra & " " & vbCrLf & "" & ""
                    End If


                    sql = sql & "DELETE FROM PAGORETENFACTURA " & _
                  "WHERE CODRETEN=  " & codretencion & " " & vbCrLf & "" & ""
                    sql = sql & "DELETE FROM PAGOTIPORETEN " & _
                            "WHERE CODRETEN= " & codretencion & vbCrLf & " "
                    sql = sql & "DELETE PAGORETENCION " & _
                            "WHERE CODRETEN= " & codretencion & " " & vbCrLf & "" & ""

                    sql = sql & "DELETE COMPRASFORMAPAGO " & _
                              "WHERE CODCOMPRA= " & codcompra & " AND CODTIPOPAGO = " & codRtipopagoRet & " " & vbCrLf & "" & ""

                    ' With debits, cheque orders and issued cheques go first. The purchase's
                    ' non-cheque payment forms are then deleted only if the sheet still has
                    ' PLANILLAFORMAPAGO rows.
                    If imprimirCheques Then

                        sql = sql & "DELETE FROM OrdenPagoCheque " & _
                               "WHERE codDebito =  " & coddebito & " "
                        Dim codPagoCheque As Int64 = sentFuncion.Validar_Tabla_Sin_Empresa("CODPAGO", "COMPRASCHEQUESEMITIDOS", "CODDEBITO = " & coddebito & " AND CODCOMPRA", codcompra)
                        If codCheque2 > 0 Then
                            sql = sql & "delete COMPRASCHEQUESEMITIDOS " & _
                                           "WHERE codDebito =  " & coddebito & " "
                            sql = sql & " delete COMPRASFORMAPAGO " & _
                                           "WHERE codpago =  " & codPagoCheque & " AND Codcompra = " & codcompra & " AND codtipopago = " & codRtipopagoChe & " "
                        End If
                        ' Runs through sentFuncion for each matching row. The count is therefore
                        ' read apart from this batch, and so before any delete in it has run.
                        If sentFuncion.ExecuteScalar("SELECT COUNT(CODPLANILLA) FROM PLANILLAFORMAPAGO WHERE CODPLANILLA =" & Codigo) > 0 Then

                            sql = sql & " delete COMPRASFORMAPAGO " & _
                                                            "WHERE Codcompra = " & codcompra & " AND codtipopago <> " & codRtipopagoChe & " "
                        End If
                    Else
                        sql = sql & " delete COMPRASFORMAPAGO " & _
                                                                                    "WHERE Codcompra = " & codcompra & " AND codtipopago <> " & codRtipopagoChe & " "

                        ' Appended once per matching detail row. After the first copy has run, the
                        ' repeats find nothing left to delete.
                        sql = sql & "delete PLANILLAFORMAPAGO WHERE CODPLANILLA =  " & Codigo & " AND CODPROVEEDOR = " & codproveedor
                    End If

                End If
            Next

            ' Removes only those cash-out rows of this sheet whose purchase belongs to the given
            ' provider.
            sql &= vbCrLf & " DELETE CAJAEGRESOS WHERE EXISTS (SELECT 1 FROM COMPRAS C WHERE C.CODCOMPRA = CAJAEGRESOS.CODCOMPRA " & vbCrLf & _
                   "AND CAJAEGRESOS.CODPLANILLA = " & Codigo & " and c.CODPROVEEDOR  = " & codproveedor & ")"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = ""
            ' The second batch is limited to the provider. A printed debit (state 1) is unlinked
            ' by its own CODDEBITO; otherwise the provider's debits on the sheet are deleted.
            sql = "DELETE FROM PLANILLADETALLE " & _
                 "WHERE CODPLANILLA = " & Codigo & " AND CODPROVEEDOR = " & codproveedor & " " & vbCrLf & " "
            If codigodebito = 1 Then
                sql = sql & "update DEBITOS set CODPLANILLA = null where coddebito = " & coddebito & " AND CODPROVEEDOR = " & codproveedor & " " & vbCrLf & " "
            Else
                sql = sql & "DELETE FROM DEBITOS " & _
                "WHERE CODPLANILLA = " & Codigo & " AND CODPROVEEDOR = " & codproveedor & " " & vbCrLf & " "
            End If

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)

            Try
                myTrans.Rollback("Eliminar")
            Catch exRollback As SqlException
                MsgBox(exRollback.ToString)
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Same per-provider flow as Eliminar2, with three differences. The code is normalised inside
    ''' the Try through NumeroPlanilla, and cheque orders and issued cheques are always deleted
    ''' without the debit-count check. No per-sheet payment-form or cash-out rows are deleted.
    ''' </summary>
    Public Function Eliminar2_29112021_bkp(ByVal Codigo As String, ByVal codproveedor As Int64, ByVal detalles As DataTable, ByVal CODEMPRESA As Int64) As Boolean
        sqlc = ser.Abrir
        myTrans = sqlc.BeginTransaction(iso:=IsolationLevel.ReadCommitted, transactionName:="Eliminar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim codcompra, codproveedor1, coddebito, codigodebito, retencion, coddetret, codCheque2, cheque As Int64
        Dim Ret As String
        Dim codretencion As Int64
        Dim codRtipopagoRet As Int64 = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "RET", CODEMPRESA)
        Dim codRtipopagoChe As Int64 = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "CHE", CODEMPRESA)

        Try
            Codigo = NumeroPlanilla(Codigo)
            sql = ""
            sql = "DECLARE @CODRETEN NUMERIC(18,5) "
            For i As Integer = 0 To detalles.Rows.Count - 1
                If codproveedor = detalles.Rows(i).Item("CODPROVEEDOR") Then
                    codcompra = detalles.Rows(i).Item("CODCOMPRA")

                    Ret = sentFuncion.Descripcion_Tabla("'') AS NADA, COUNT(DISTINCT(PD.CODPLANILLA)", "PLANILLADETALLE PD INNER JOIN PLANILLA P ON PD.CODPLANILLA = P.CODPLANILLA", _
                                   "PD.CODCOMPRA = " & codcompra & " AND P.CODEMPRESA = " & CODEMPRESA & " --------", "Mengano", 1)
                    coddebito = sentFuncion.Validar_Tabla("CODDEBITO", "debitos", "codplanilla = " & Codigo & " and codproveedor", codproveedor, CODEMPRESA)
                    codigodebito = sentFuncion.Validar_Tabla("ESTADOIMPRESION", "DEBITOS", "CODDEBITO", coddebito, CODEMPRESA)
                    codCheque2 = sentFuncion.Validar_Tabla("coddebito", "COMPRASCHEQUESEMITIDOS", "CODDEBITO ", coddebito)

                    codretencion = CType(sentFuncion.Descripcion_Tabla("'') AS NADA, ISNULL(P.CODRETEN,0", "PAGORETENCION P INNER JOIN PAGORETENFACTURA F ON P.CODRETEN = F.CODRETEN ", _
                                                                   "F.CODCOMPRA = " & codcompra & " AND P.CODEMPRESA = " & CODEMPRESA & " --------", "FULANO", 1), Int64)

                    If CDec(Ret) = 1 Then
                        sql = sql & "UPDATE FACTURAPAGAR SET RET = 1 " & _
                        "WHERE CODCOMPRA = " & codcompra & " " & vbCrLf & "" & ""
                    End If


                    sql = sql & "DELETE FROM PAGORETENFACTURA " & _
                  "WHERE CODRETEN=  " & codretencion & " " & vbCrLf & "" & ""
                    sql = sql & "DELETE FROM PAGOTIPORETEN " & _
                            "WHERE CODRETEN= " & codretencion & vbCrLf & " "
                    sql = sql & "DELETE PAGORETENCION " & _
                            "WHERE CODRETEN= " & codretencion & " " & vbCrLf & "" & ""

                    sql = sql & "DELETE COMPRASFORMAPAGO " & _
                              "WHERE CODCOMPRA= " & codcompra & " AND CODTIPOPAGO = " & codRtipopagoRet & " " & vbCrLf & "" & ""

                    sql = sql & "DELETE FROM OrdenPagoCheque " & _
                           "WHERE codDebito =  " & coddebito & " "
                    Dim codPagoCheque As Int64 = sentFuncion.Validar_Tabla_Sin_Empresa("CODPAGO", "COMPRASCHEQUESEMITIDOS", "CODDEBITO = " & coddebito & " AND CODCOMPRA", codcompra)
                    If codCheque2 > 0 Then
                        sql = sql & "delete COMPRASCHEQUESEMITIDOS " & _
                                       "WHERE codDebito =  " & coddebito & " "
                        sql = sql & " delete COMPRASFORMAPAGO " & _
                                       "WHERE codpago =  " & codPagoCheque & " AND Codcompra = " & codcompra & " AND codtipopago = " & codRtipopagoChe & " "
                    End If

                End If
            Next

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = ""
            sql = "DELETE FROM PLANILLADETALLE " & _
                 "WHERE CODPLANILLA = " & Codigo & " AND CODPROVEEDOR = " & codproveedor & " " & vbCrLf & " "
            If codigodebito = 1 Then
                sql = sql & "update DEBITOS set CODPLANILLA = null where coddebito = " & coddebito & " AND CODPROVEEDOR = " & codproveedor & " " & vbCrLf & " "
            Else
                sql = sql & "DELETE FROM DEBITOS " & _
                "WHERE CODPLANILLA = " & Codigo & " AND CODPROVEEDOR = " & codproveedor & " " & vbCrLf & " "
            End If

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)

            Try
                myTrans.Rollback("Eliminar")
            Catch exRollback As SqlException
                MsgBox(exRollback.ToString)
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the three header totals from the sums of the sheet's detail rows in a single batch,
    ''' with no transaction. Errors are shown in a message box and the caller is not told of them.
    ''' </summary>
    Public Sub modifica(ByVal Codigo As String, ByVal CODEMPRESA As Int64)
        sqlc = ser.Abrir
        cmd.Connection = sqlc

        Try
            Codigo = NumeroPlanilla(Codigo)
            Dim codpagorenglon As Int64
            Dim codproveedor As Int64

            ' Each sum is converted with Convert.ToInt64, so no fractional part of a total reaches
            ' the header.
            Dim importecuota As Int64 = Convert.ToInt64(sentFuncion.TraeImporte("SUM(IMPORTE)", "PLANILLADETALLE", "CODPLANILLA = " & Codigo & " --", " ", CODEMPRESA))
            Dim reten As Int64 = Convert.ToInt64(sentFuncion.TraeImporte("SUM(IMPORTERETENCION)", "PLANILLADETALLE", "CODPLANILLA= " & Codigo & " --", " ", CODEMPRESA))
            Dim saldo As Int64 = Convert.ToInt64(sentFuncion.TraeImporte("SUM(SALDO)", "PLANILLADETALLE", "CODPLANILLA = " & Codigo & " --", " ", CODEMPRESA))
            sql = ""
            ' TOTALPLANILLA takes the SALDO sum, TOTALRETENCION the IMPORTERETENCION sum and
            ' TOTALFACTURAS the IMPORTE sum.
            sql = " UPDATE PLANILLA  SET TOTALPLANILLA = " & saldo & " WHERE CODPLANILLA =  " & Codigo
            sql = sql & " UPDATE PLANILLA  SET TOTALRETENCION = " & reten & " WHERE CODPLANILLA =  " & Codigo
            sql = sql & " UPDATE PLANILLA  SET TOTALFACTURAS = " & importecuota & " WHERE CODPLANILLA =  " & Codigo
            cmd.CommandText = sql
            ' The timeout is set on the shared command, so it stays in force for every later call
            ' on this instance.
            cmd.CommandTimeout = 900000000
            cmd.ExecuteNonQuery()
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter is matched against CODEMPRESA, so the table lists every sheet code of that
    ''' company. Errors are swallowed and the table may come back empty.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Int64) As DataTable
        dtCodigo.Rows.Clear()
        sqlc = ser.Abrir
        sql = ""
        sql = "SELECT CODPLANILLA FROM PLANILLA WHERE CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Int64) As DataTable
        dtDescripcion.Rows.Clear()
        sqlc = ser.Abrir
        sql = ""
        ' Inner joins through the WHERE clause drop a header whose branch, voucher type or
        ' currency row is missing. The date is formatted with SQL Server style 103, dd/mm/yyyy.
        sql = "SELECT P.CODSUCURSAL AS CODSUCURSAL,  " & _
              " P.CODCOMPROBANTE AS CODCOMPROBANTE, RTRIM(P.NUMPLANILLA) AS NUMPLANILLA, " & _
              " CONVERT(VARCHAR(10),P.FECHAPLANILLA,103) AS FECHAPLANILLA, P.TOTALFACTURAS AS TOTALFACTURAS," & _
              " P.TOTALRETENCION AS TOTALRETENCION, P.TOTALPLANILLA AS TOTALPLANILLA, P.CODMONEDA AS CODMONEDA," & _
              " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL," & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL," & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA" & _
              " FROM PLANILLA P, SUCURSAL S, TIPOCOMPROBANTE TC, MONEDA M" & _
              " WHERE P.CODPLANILLA =  " & codigo & " AND P.CODSUCURSAL = S.CODSUCURSAL" & _
              " AND P.CODCOMPROBANTE = TC.CODCOMPROBANTE AND P.CODMONEDA = M.CODMONEDA "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    ''' <summary>
    ''' The reader is returned open, and closing it also closes its connection. If
    ''' execution fails, the exception is dropped and dr is returned with whatever it last held.
    ''' </summary>
    Public Function CargarDetalle(ByVal codigo As Int64) As SqlClient.SqlDataReader
        sqlc = ser.Abrir
        sql = ""
        ' Only detail rows whose purchase and provider both exist are returned, ordered by the
        ' provider's surname and name joined with a space.
        sql = "SELECT C.CODCOMPRA AS CODCOMPRA,P.CODPROVEEDOR AS CODPROVEEDOR," & _
        " RTRIM(C.NUMCOMPRA) AS NUMCOMPRA,RTRIM(P.APELLIDO)+ ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR," & _
        " PLA.NUMEROCUOTA AS NUMEROCUOTA, PLA.IMPORTE AS IMPORTECUOTA, PLA.IMPORTERETENCION AS IMPORTERETENCION," & _
        " PLA.SALDO AS SALDO, PLA.PORCENRETEN AS PORCENRETEN" & _
        " FROM COMPRAS C, PLANILLADETALLE PLA , PROVEEDOR P" & _
        " WHERE PLA.CODPLANILLA = " & codigo & " AND PLA.CODCOMPRA = C.CODCOMPRA AND C.CODPROVEEDOR=P.CODPROVEEDOR ORDER BY PROVEEDOR "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The Finally does not close the connection here; it stays open until the caller
            ' closes the returned reader.
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
        Finally

        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Unlike the other loaders, this one rethrows errors after Finally has closed the connection.
    ''' </summary>
    Public Function CargarDebito(ByVal codigo As Int64) As DataTable

        Dim dt As DataTable = New DataTable("Debitos")
        dt.Rows.Clear()
        sqlc = ser.Abrir
        sql = ""
        ' A debit is listed only when its provider and bank rows exist and the sheet's branch and
        ' currency resolve. SUCURSAL is joined only to filter, with none of its columns selected.
        sql = " SELECT P.CODSUCURSAL AS CODSUCURSAL, D.IMPORTE AS IMPORTECHEQUE, D.COTIZACION1, P.CODMONEDA AS CODMONEDA, " & _
              " D.COTIZACION2, rtrim(B.DESBANCO) AS BANCO, B.NUMBANCO, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " ISNULL(D.CODDEBITO, 0) AS CODDEBITO, ISNULL(RTRIM(D.NOMBREBENE) ,' ') AS BENEFICIARIO, " & _
              " ISNULL(D.CODBANCO, 0) AS CODBANCO, ISNULL(D.NUMBOLETA, 0) AS NROCHEQUE, PRO.CODPROVEEDOR, " & _
              " CONVERT(VARCHAR(10), D.FECHA, 103) AS FECHA, CONVERT(VARCHAR(10), D.FECHAVENCIMIENTO, 103) AS FECHAVENCIMIENTO, " & _
              " ISNULL(RTRIM(D.NUMCUENTA), ' ') AS CUENTA, ISNULL(D.CODTIPOCHEQUE, 0) AS CODTIPOCHEQUE " & _
              " FROM DEBITOS D, PLANILLA P, PROVEEDOR PRO, SUCURSAL S, MONEDA M, " & _
              " BANCO B " & _
              " WHERE D.CODPLANILLA = " & codigo & " " & _
              " AND P.CODSUCURSAL = S.CODSUCURSAL  " & _
              " AND P.CODMONEDA = M.CODMONEDA  " & _
              " AND D.CODPLANILLA = P.CODPLANILLA " & _
              " AND D.CODPROVEEDOR = PRO.CODPROVEEDOR " & _
              " AND B.CODBANCO = D.CODBANCO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dt

    End Function


    Public Function CargarDetalleTable(ByVal codigo As Int64) As DataTable
        Dim dt As DataTable = New DataTable("Planilla")
        dt.Rows.Clear()
        sqlc = ser.Abrir
        sql = ""
        ' The column names CODCOMPRA, CUOTA, IMPORTECUOTA, IMPORTERETENCION, SALDO and RETEN match
        ' the names Insertar and Eliminar read from detalles, since DataTable column lookup falls
        ' back to case-insensitive matching. Eliminar2 also needs CODPROVEEDOR, which this table
        ' lacks. Errors are swallowed and an empty table is returned.
        sql = "SELECT C.CODCOMPRA AS CODCOMPRA," & _
        " RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, PLA.NUMEROCUOTA AS CUOTA, " & _
        " PLA.IMPORTE AS IMPORTECUOTA, PLA.IMPORTERETENCION AS IMPORTERETENCION," & _
        " PLA.SALDO AS SALDO, PLA.PORCENRETEN AS RETEN" & _
        " FROM COMPRAS C, PLANILLADETALLE PLA WHERE PLA.CODPLANILLA = " & codigo & " AND PLA.CODCOMPRA = C.CODCOMPRA "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function
End Class
