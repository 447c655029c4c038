' Creates and reverses purchase vouchers for exchange-rate differences on payments, and checks
' whether any such voucher has reached the accounting entries.
' GenerarComrpobantesPorDiferenciaCambios reads each payment applied to a purchase instalment in a
' currency other than the company's configured moneda1. It values the applied amount at the
' payment rate and at the purchase rate, and for each nonzero gap inserts a COMPRAS row with
' ESTADO 5 plus a linked ORDENPAGO row, all in one transaction. Each generated row stores its
' source purchase and payment in CODCOMPRADIF and CODPAGODIF. Those links stop a later run from
' generating the same pair again, and they let RevertirComprobantesPorDiferenciaCambios and
' validarAsiento find exactly those rows.
Imports System.Data.SqlClient
Imports System.Data.DataRow
Imports BD
Imports Funcion.Funcion
Imports SentAuditoria.Auditoria
Imports System.Math
Public Class DiferenciaCambio

    Dim SentFuncion As New Funcion.Funcion
    Dim sentAuditoria As New SentAuditoria.Auditoria

    ''' <summary>
    ''' These fields are shared by all three methods, and each call reassigns cnn, sql, da and dr,
    ''' so calls on one instance must not run at the same time.
    ''' </summary>
    Dim ser As New ABD
    Dim sql As String
    Dim cmd As SqlClient.SqlCommand
    Dim ds As DataSet
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim cnn As New SqlClient.SqlConnection
    Dim a, b, c, strFecha As String
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha, bb As Date

#Region "DIFERENCIA CAMBIO"

#Region "GENERAR DIFERENCIA CAMBIO"
    ''' <summary>
    ''' Returns True after committing every generated row, or False after showing the error and
    ''' rolling back, so a failure on any row leaves none of the run's rows behind. condiciones is
    ''' raw SQL appended after the other predicates, so it must begin with a connective such as AND;
    ''' every occurrence of FECHA in it is rewritten to the payment date column.
    ''' </summary>
    Public Function GenerarComrpobantesPorDiferenciaCambios(ByVal MONEDA2 As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal condiciones As String, ByVal ip As String, ByVal CodSucursalIP As String) As Boolean

        Dim MaxOrden As Long
        Dim dtGenerarMovimiento As New DataTable("PAGOSCAMBIO")
        '-----OBTENER COMPROBANTE DE DIFERENCIA CAMBIO
        cnn = New SqlClient.SqlConnection

        cnn = ser.Abrir()

        Dim cont As Integer
        Dim NumCompra, CodCompra, CodUsuarioCompra, NumSucursal, CodSucursal, CodSucursalIn, NumeroCuota As String
        Dim CodProveedor, CodPagoAnzas As String
        Dim CotizacionPA, ImporteAfectado, TotalOperacion, TotalOperacionPagado, CotizacionCOM, DifTotalOperacion As Decimal
        Dim ConceptoDetPC, ConceptoDet, CodConceptoDetPC, CodConcepDet, CodCentroCosto As String
        Dim ObervacionDetPC, CodTipoComp As String
        Dim ImporteDetalle As String
        '---sql command
        Dim cmdGenerarMovimiento As SqlClient.SqlCommand = cnn.CreateCommand()
        'TRANSACCION
        Dim trGenerarMovimiento As SqlClient.SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "DiferenciaCambio")
        cmdGenerarMovimiento.Connection = cnn
        cmdGenerarMovimiento.Transaction = trGenerarMovimiento

        Try
            sql = ""
            ' Produces one row per payment, purchase and instalment, with MAX picking the single
            ' value of each joined column inside the group. The NOT EXISTS-style count excludes
            ' pairs that already have a COMPRAS row pointing back at them through CODCOMPRADIF and
            ' CODPAGODIF. Purchases with ESTADO 5 are also excluded, so generated rows are never
            ' used as a source.
            sql = "SELECT MAX(ISNULL(LTRIM(RTRIM(C.NUMCOMPRA)),'')) AS NUMCOMPRA, MAX(ISNULL(LTRIM(RTRIM(PA.NUMCOMPROBANTE)),'')) AS COMPROBANTEPAGO, " & vbNewLine &
                  " MAX(P.NUMPROVEEDOR) AS NUMPROVEEDOR, MAX(ISNULL(LTRIM(RTRIM( P.APELLIDO)) + ' ' + LTRIM(RTRIM( P.NOMBRE)) ,'')) AS PROVEEDOR , " & vbNewLine &
                  " MAX(ISNULL (CONVERT(VARCHAR(10), PA.FECHAPAGO, 103) , '')) AS FECHAPAGO,   " & vbNewLine &
                  " MAX(PA.COTIZACION1MR) AS COTIZAPAGO, MAX(C.COTIZACION1) AS COTIZACOMPRA, " & vbNewLine &
                  " MAX(FA.IMPORTE) AS IMPORTEAFECTADO, SUM(PA.IMPORTE) IMPORTEPAGO, " & vbNewLine &
                  " MAX(ISNULL(LTRIM(RTRIM(C.NUMRESPONSABLE)),'')) AS NUMRESPONSABLE, MAX(S.NUMSUCURSAL) AS NUMSUCURSAL,  " & vbNewLine &
                  " MAX(S.CODSUCURSAL) AS CODSUCURSAL, MAX(P.CODPROVEEDOR) AS CODPROVEEDOR, C.CODCOMPRA AS CODCOMPRA, " &
                  " PA.CODRALTETIX AS CODRALTETIX, FP.NUMEROCUOTA  " &
                  " FROM FACTURAPAGOAFECTADA FA " & vbNewLine &
                  " INNER JOIN RALTETIX PA ON PA.CODRALTETIX = FA.CODRALTETIX " & vbNewLine &
                  " INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = PA.CODPROVEEDOR " & vbNewLine &
                  " INNER JOIN TIPOPAGO TP ON TP.CODTIPOPAGO = PA.CODTIPOPAGO " & vbNewLine &
                  " INNER JOIN COMPRAS C ON C.CODCOMPRA = FA.CODCOMPRA " & vbNewLine &
                  " INNER JOIN FACTURAPAGAR FP ON FP.NUMEROCUOTA = FA.NUMEROCUOTA AND C.CODCOMPRA = FP.CODCOMPRA" & vbNewLine &
                  " INNER JOIN SUCURSAL  S ON S.CODSUCURSAL = PA.CODSUCURSAL " & vbNewLine &
                  "  WHERE FP.NUMEROCUOTA = FA.NUMEROCUOTA " &
                  " and FA.CODEMPRESA = " & codEmpresa & vbNewLine &
                  " AND C.CODMONEDA <> (SELECT moneda1 FROM CONFIGURACION c2 WHERE c2.CODEMPRESA = " & codEmpresa & " ) " & vbNewLine &
                  " AND C.MODALIDADPAGO = 1 " & vbNewLine &
                  condiciones.Replace("FECHA", "PA.FECHAPAGO") & " AND ISNULL(C.ESTADO,0) <> 5 " &
                  " AND (SELECT COUNT(CODCOMPRA) FROM COMPRAS WHERE" &
                  " ISNULL(CODCOMPRADIF,0) = C.CODCOMPRA" &
                  " AND ISNULL(CODPAGODIF,0)= PA.CODRALTETIX) = 0 " &
                  " GROUP BY PA.CODRALTETIX , C.CODCOMPRA, FP.NUMEROCUOTA " & vbNewLine &
                  " ORDER BY FECHAPAGO " & vbNewLine

            ser.Abrir(cnn)
            cmdGenerarMovimiento.Connection = cnn
            cmdGenerarMovimiento.CommandText = sql
            ' The timeout is in seconds, so this query can run for a very long time before it is
            ' abandoned.
            cmdGenerarMovimiento.CommandTimeout = 3000000
            da = New SqlClient.SqlDataAdapter(cmdGenerarMovimiento)
            da.Fill(dtGenerarMovimiento)

            ' These lookups run once before the loop, and every generated row reuses the returned
            ' codes, which are spliced into the SQL as literals.
            CodTipoComp = SentFuncion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "DC", codEmpresa)
            CodCentroCosto = SentFuncion.Descripcion_Tabla("CODCENTRO", "CENTROCOSTO", "prioridad", "1", codEmpresa)
            ConceptoDet = SentFuncion.Descripcion_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", "DCN", codEmpresa)
            ConceptoDetPC = SentFuncion.Descripcion_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", "DCP", codEmpresa)
            Dim codMonedaDet = SentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "GS", codEmpresa)
            For cont = 0 To dtGenerarMovimiento.Rows.Count - 1
                CodProveedor = dtGenerarMovimiento.Rows(cont).Item("CODPROVEEDOR")
                CodSucursal = dtGenerarMovimiento.Rows(cont).Item("CODSUCURSAL")
                CotizacionPA = dtGenerarMovimiento.Rows(cont).Item("COTIZAPAGO")
                CotizacionCOM = dtGenerarMovimiento.Rows(cont).Item("COTIZACOMPRA")
                ImporteAfectado = dtGenerarMovimiento.Rows(cont).Item("IMPORTEAFECTADO")
                ' Worked case: an applied amount of 100 at a payment rate of 7300 and a purchase
                ' rate of 7200 gives 730000 - 720000 = 10000, a positive difference; at a payment
                ' rate of 7100 the result is -10000.
                TotalOperacionPagado = ImporteAfectado * CotizacionPA
                TotalOperacion = ImporteAfectado * CotizacionCOM
                DifTotalOperacion = TotalOperacionPagado - TotalOperacion

                ' Pairs whose two valuations match produce no voucher and no order.
                If DifTotalOperacion <> 0 Then
                    ' A negative gap is stored as its absolute value, and its sign is kept only in
                    ' the concept code and the "(-)" or "(+)" text. In the example, -10000 becomes
                    ' 10000 with ConceptoDet.
                    If DifTotalOperacion < 0 Then
                        DifTotalOperacion = DifTotalOperacion * (-1)
                        CodConceptoDetPC = ConceptoDet
                        ObervacionDetPC = "(-) FAC " & dtGenerarMovimiento.Rows(cont).Item("NUMCOMPRA") & " REC " & dtGenerarMovimiento.Rows(cont).Item("COMPROBANTEPAGO") & " DIF DE CAMBIO NEGATIVA - GENERADO POR SISTEMA -  "
                    Else
                        CodConceptoDetPC = ConceptoDetPC
                        ObervacionDetPC = "(+) FAC " & dtGenerarMovimiento.Rows(cont).Item("NUMCOMPRA") & " REC " & dtGenerarMovimiento.Rows(cont).Item("COMPROBANTEPAGO") & " DIF DE CAMBIO POSITIVA - GENERADO POR SISTEMA -"
                    End If

                    ' Math.Round on a Decimal rounds half to even, so 2.5 becomes 2. Assigning to
                    ' a String formats the number with the current culture. The two Replace calls
                    ' then drop dots and turn a comma decimal mark into a dot, so the text can be
                    ' spliced into the INSERT as a numeric literal.
                    ImporteDetalle = Round(CDec(DifTotalOperacion), 0)
                    ImporteDetalle = ImporteDetalle.Replace(".", "")
                    ImporteDetalle = ImporteDetalle.Replace(",", ".")
                    CodCompra = dtGenerarMovimiento.Rows(cont).Item("CODCOMPRA")
                    CodPagoAnzas = dtGenerarMovimiento.Rows(cont).Item("CODRALTETIX")
                    sql = ""
                    ' This single batch does several things in order. It takes the next CODCOMPRA
                    ' as MAX+1 over all purchases. It takes the next voucher number from the DETPC
                    ' counter kept per IP, voucher type and branch. It inserts the voucher in the
                    ' looked-up currency with both rates set to 1, the whole amount as gravada and
                    ' total, and ESTADO 5. It advances the DETPC counter and returns the new code
                    ' and number. Running inside the transaction keeps the counter and the insert
                    ' together.
                    sql = "   DECLARE @CODIGO NUMERIC (18,0) , @NUMERO VARCHAR (25)  " &
                        " SET @CODIGO = (SELECT ISNULL(MAX(CODCOMPRA),0) + 1 FROM COMPRAS )  " &
                        " SET @NUMERO = (SELECT ULTIMO + 1 FROM DETPC WHERE IP = @IP AND CODCOMPROBANTE = " & CodTipoComp & " AND CODSUCURSAL = @CODSUCURSALIP ) " &
                        " INSERT INTO COMPRAS(CODCOMPRA, CODMONEDA, CODUSUARIO, CODEMPRESA, CODSUCURSAL, " &
                        " CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPRA, FECHACOMPRA, NUMRESPONSABLE, RES_CODEMPRESA, " &
                        " COTIZACION1, COTIZACION2, " &
                        " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALCOMPRA,TOTALDESCUENTO, FECGRA, ESTADO, " &
                        " CODTIPOGASTODET, MODALIDADPAGO,CODCENTRO, CODPLANCUENTADEBE, CODPLANCUENTAHABER, OBSERVACION, CODCOMPRADIF, CODPAGODIF) " &
                        " VALUES (@CODIGO, " & codMonedaDet & ", " & codUsuario & ", " &
                        " " & codEmpresa & ", " & CodSucursal & ", " & CodProveedor & ", " &
                        " " & CodTipoComp & ", " &
                        " @NUMERO " & " , @FECHAPAGO, " &
                        " @NUMRESPONSABLE, " & codEmpresa & ", " &
                        " " &
                        " 1 , " &
                        " 1 , " & ImporteDetalle & ", " &
                        " 0 , " &
                        " 0, " & ImporteDetalle & ", " &
                        " 0 , GETDATE(), '5', " &
                        CodConceptoDetPC & ", " &
                        "  0 ," & CodCentroCosto & ", NULL , NULL, @OBSERVACION, " & CodCompra & ", " & CodPagoAnzas & " ) " &
                        " UPDATE DETPC SET ULTIMO = @NUMERO WHERE IP = @IP AND CODCOMPROBANTE = " & CodTipoComp & " AND CODSUCURSAL = @CODSUCURSALIP " &
                        " SELECT @CODIGO AS CODIGO, @NUMERO AS NUMERO"

                    cmdGenerarMovimiento.CommandText = sql
                    cmdGenerarMovimiento.Parameters.Clear()
                    ' A Nothing IP or branch is sent as an empty string, so it can only match
                    ' DETPC rows stored with an empty value.
                    cmdGenerarMovimiento.Parameters.AddWithValue("@IP", If(ip, ""))
                    cmdGenerarMovimiento.Parameters.AddWithValue("@CODSUCURSALIP", If(CodSucursalIP, ""))
                    cmdGenerarMovimiento.Parameters.AddWithValue("@FECHAPAGO", dtGenerarMovimiento.Rows(cont).Item("FECHAPAGO"))
                    cmdGenerarMovimiento.Parameters.AddWithValue("@NUMRESPONSABLE", dtGenerarMovimiento.Rows(cont).Item("NUMRESPONSABLE"))
                    cmdGenerarMovimiento.Parameters.AddWithValue("@OBSERVACION", ObervacionDetPC)
                    dr = cmdGenerarMovimiento.ExecuteReader
                    Dim CodCompraNueva As String
                    Dim NUMEROCOMPRA As String
                    ' The batch returns a single row, and only its CODIGO is used afterwards, to
                    ' link the payment order.
                    While dr.Read
                        CodCompraNueva = dr("CODIGO")
                        NUMEROCOMPRA = dr("NUMERO")
                    End While
                    dr.Close()

                    sql = ""
                    Dim Obs, Concepto As String
                    Dim vuelto As Long
                    Dim maxNroOrden As Long
                    Obs = ObervacionDetPC
                    Concepto = Obs
                    vuelto = 0
                    '---orden de pago
                    sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & codEmpresa & ""
                    cmdGenerarMovimiento.CommandText = sql
                    dr = cmdGenerarMovimiento.ExecuteReader
                    ' If the read throws, for example because MAX returns NULL when the company
                    ' has no orders yet, the exception is swallowed. The Finally block then turns
                    ' a zero result into 1, so a company's first order gets number 1.
                    Try

                        dr.Read()
                        maxNroOrden = dr("MAXORDEN") + 1
                    Catch ex As Exception

                    Finally
                        dr.Close()
                        If maxNroOrden = 0 Then
                            maxNroOrden = 1
                        End If
                    End Try

                    sql = ""
                    ' The payment order repeats the voucher's currency, supplier, branch, date and
                    ' amount, and it points at the new voucher through CODCOMPRA. That link is
                    ' what the reversal query joins on. The ESTADO column receives vuelto, which
                    ' is 0 here.
                    sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO, " &
                    " IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA) " &
                    " VALUES (" & maxNroOrden & ", " & codMonedaDet & ", " & CodProveedor & ", " & CodSucursal & ", " &
                    " @FECHAPAGO, " &
                    " @CONCEPTO, " &
                    ImporteDetalle & ", " &
                    " " & codUsuario & "," & codEmpresa & ", " &
                    "getdate (), 1, 1, " & vuelto & ", " & CodCompraNueva & ")"

                    cmdGenerarMovimiento.CommandText = sql
                    cmdGenerarMovimiento.Parameters.Clear()
                    cmdGenerarMovimiento.Parameters.AddWithValue("@FECHAPAGO", dtGenerarMovimiento.Rows(cont).Item("FECHAPAGO"))
                    cmdGenerarMovimiento.Parameters.AddWithValue("@CONCEPTO", Concepto)
                    cmdGenerarMovimiento.ExecuteNonQuery()

                End If


            Next cont
            ' The commit happens only after the loop, so every voucher and order from this run
            ' becomes visible together.
            trGenerarMovimiento.Commit()
            GenerarComrpobantesPorDiferenciaCambios = True

        Catch ex As Exception
            ' Rollback can itself throw, for example when the connection is already broken. That
            ' SqlException is swallowed, and the method returns False in every failure path.
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                trGenerarMovimiento.Rollback("DiferenciaCambio")
            Catch ex2 As SqlException
                If Not trGenerarMovimiento.Connection Is Nothing Then
                    GenerarComrpobantesPorDiferenciaCambios = False
                End If
            End Try
            GenerarComrpobantesPorDiferenciaCambios = False
        Finally
            ' The connection opened at the start is closed on success and on failure alike.
            cnn.Close()
        End Try
    End Function

#End Region

#Region "Revertir Diferencia Cambio"
    ''' <summary>
    ''' Deletes every generated voucher that matches the filter, together with its payment order, in
    ''' one transaction. condiciones follows the same rules as in generation, but FECHA maps to the
    ''' voucher date. Returns True on commit and False after a rollback.
    ''' </summary>
    Public Function RevertirComprobantesPorDiferenciaCambios(ByVal CodUsuario As Long, ByVal CodEmpresa As Long, ByVal condiciones As String) As Boolean

        Dim cont As Integer
        Dim Diferencia As New DataTable("DIFERENCIA")
        '-----
        cnn = New SqlClient.SqlConnection

        cnn = ser.Abrir()

        Dim Compra, OrdenPago As String
        '---sql command
        Dim cmdDiferencia As SqlClient.SqlCommand = cnn.CreateCommand()
        'TRANSACCION
        Dim trDiferencia As SqlClient.SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "REVERTIRDIFCAMBIO")
        cmdDiferencia.Connection = cnn
        cmdDiferencia.Transaction = trDiferencia

        Try

            sql = ""
            ' Only vouchers with ESTADO 5 that carry both back-links are selected, so ordinary
            ' purchases are never deleted here. The inner join with ORDENPAGO means a voucher with
            ' no order is not selected either.
            sql = " SELECT ISNULL(C.CODCOMPRA, 0) AS COMPRA, ISNULL(OP.NROORDEN, 0) AS ORDENPAGO " &
            " FROM  COMPRAS C  " &
            " INNER JOIN ORDENPAGO OP ON OP.CODCOMPRA = C.CODCOMPRA   " &
            " INNER JOIN SUCURSAL S ON S.CODSUCURSAL = C.CODSUCURSAL  " &
            " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " &
            " INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA   " &
            " WHERE C.CODEMPRESA = " & CodEmpresa & vbNewLine &
            condiciones.Replace("FECHA", "C.FECHACOMPRA") & " AND ISNULL(C.ESTADO,0) = 5    " &
            "  AND C.CODCOMPRADIF IS NOT NULL " &
            " And C.CODPAGODIF Is NOT NULL "

            ser.Abrir(cnn)
            cmdDiferencia.Connection = cnn
            cmdDiferencia.CommandText = sql
            ' A timeout of 0 lets the query wait without limit.
            cmdDiferencia.CommandTimeout = 0
            da = New SqlClient.SqlDataAdapter(cmdDiferencia)
            da.Fill(Diferencia)

            For cont = 0 To Diferencia.Rows.Count - 1
                Compra = Diferencia.Rows(cont).Item("COMPRA")
                OrdenPago = Diferencia.Rows(cont).Item("ORDENPAGO")

                ' Each order row points at its voucher through CODCOMPRA, so the order is deleted
                ' first and the voucher second.
                sql = ""
                sql = "DELETE FROM ORDENPAGO WHERE CODCOMPRA = " & Compra & " AND NROORDEN = " & OrdenPago
                cmdDiferencia.CommandText = sql
                cmdDiferencia.ExecuteNonQuery()

                ' A failed voucher delete is only shown to the user. The loop continues, and the
                ' transaction still commits the deletes that did succeed, including this voucher's
                ' order.
                Try
                    sql = ""
                    sql = "DELETE FROM COMPRAS WHERE CODCOMPRA = " & Compra & "  "
                    cmdDiferencia.CommandText = sql
                    cmdDiferencia.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Next cont

            ' Commits all deletions together. Any exception outside the inner Try undoes every
            ' delete from this call.
            trDiferencia.Commit()
            RevertirComprobantesPorDiferenciaCambios = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                trDiferencia.Rollback("REVERTIRDIFCAMBIO")
            Catch ex2 As SqlException
                If Not trDiferencia.Connection Is Nothing Then
                    RevertirComprobantesPorDiferenciaCambios = False
                End If
            End Try

            RevertirComprobantesPorDiferenciaCambios = False
        Finally
            cnn.Close()
        End Try

    End Function
#End Region

#Region "COMPROBAR ASIENTO"
    ''' <summary>
    ''' Returns True as soon as one generated voucher (ESTADO 5 with both back-links) has a
    ''' MOVIASIENTOMOVI row with a non-null CODASIENTO. It returns False when no such row exists or
    ''' when reading fails. condicion is appended directly after the company number, so it must
    ''' begin with a space, and FECHA in it becomes the voucher date.
    ''' </summary>
    Public Function validarAsiento(ByVal codempresa As Long, ByVal condicion As String) As Boolean
        '*** Declaracion de objetos para conexiones, etc 
        ser = New ABD
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT CC.CODCOMPRA AS  CODCOMPRA " &
              " FROM MOVIASIENTOMOVI CC" &
              " INNER JOIN COMPRAS C ON C.CODCOMPRA= CC.CODCOMPRA  WHERE ESTADO = 5 And CODCOMPRADIF Is Not NULL And CODPAGODIF Is Not NULL AND CC.CODASIENTO IS NOT NULL   AND C.CODEMPRESA = " & codempresa & condicion.Replace("FECHA", "C.FECHACOMPRA")
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Dim codcompra As Long
            Try

                ' Exit Function inside this Try still runs the Finally block, so the reader and
                ' connection are closed on the early True return as well.
                While dr.Read
                    If Not IsDBNull(dr("CODCOMPRA")) Or dr("CODCOMPRA") > 0 Then
                        validarAsiento = True
                        Exit Function
                    End If
                End While
            Catch ex As Exception
                validarAsiento = False
                Exit Function
            Finally
                dr.Close()
                ser.Cerrar(cnn)
            End Try
        Catch ex As Exception
            ' Errors while building or executing the command are only displayed, and execution
            ' falls through to the False result.
            MsgBox(ex.ToString)
        Finally

        End Try
        validarAsiento = False
    End Function
#End Region

#End Region


End Class
