Imports BD
Imports Funcion
Imports System.Data.SqlClient


Partial Public Class FacturaAPagarProveedores

    ''' <summary>
    ''' Uses the shared ser field, so it must already hold an ABD instance. Only drfaccob,
    ''' ComparaSaldo and DecimalPredeterminada assign it in this class.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()
        da = New SqlDataAdapter

        sql = ""
        sql = "select codcompra from compras where codempresa = " & codigo_empresa & " and estado = 5"
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()

        Return ds
    End Function

    ''' <summary>
    ''' Dates come back as dd/mm/yyyy text (style 103). Optional joins and columns are
    ''' ISNULL-wrapped, so a purchase without a cost centre, expense type or payment order still
    ''' returns one row with 0 or '' there.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()
        da = New SqlDataAdapter

        Try
            sql = ""
            ' @CODEMPRESA is declared once so the payment-order subquery and the outer WHERE
            ' filter on the same company.
            sql = " DECLARE @CODEMPRESA NUMERIC(9)  SET @CODEMPRESA = " & codigo_empresa & "  " & _
                  " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
                  " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, C.COTIZACION1, " & _
                  " C.COTIZACION2, C.NUMCOMPRA,ISNULL(C.CODCENTRO,0) AS CODCENTRO, " & _
                  " ISNULL(RTRIM(CC.NUMCENTRO),'') AS NUMCENTRO, ISNULL(RTRIM(CC.DESCENTRO),'') AS DESCENTRO, " & _
                  " CONVERT(VARCHAR(10),C.FECGRA,103) AS FECGRA, ISNULL(C.ESTADO,0) AS ESTADO, " & _
                  " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
                  " ISNULL(C.CODTIPOGASTODET,0) AS CODTIPOGASTODET, " & _
                  " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, (RTRIM(P.APELLIDO)+ ' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
                  " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
                  " ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS NUMTIPOGASTODET, ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS NUMTIPOGASTODET, " & _
                  " C.NROORDEN AS NUMORDENPAGO, " & _
                  " ISNULL((SELECT OP.IMPORTE FROM ORDENPAGO OP WHERE C.NROORDEN = OP.NROORDEN AND OP.CODEMPRESA = " & _
                   " @CODEMPRESA ),0) AS IMPORTEORDENPAGO, " & _
                  " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, ISNULL(C.MODALIDADPAGO,0) AS MODALIDADPAGO, " & _
                  " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE,ISNULL(C.NROTIMBRADO,'') AS TIMBRADO , " & _
                  " RTRIM(C.OBSERVACION) AS OBSERVACION, " & _
                  " ISNULL(CONVERT(VARCHAR(10),C.FECHAPROCESO,103),'') AS FECHAPROCESO, ISNULL(IMPORTERETENCION,0) AS IMPORTERETENCION, " & _
                  " RTRIM(US.DESUSUARIO) AS USUARIO " & _
                  " FROM COMPRAS C " & _
                  " INNER JOIN PROVEEDOR P " & _
                  " ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
                  " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
                  " INNER JOIN SUCURSAL S ON C.CODSUCURSAL  = S.CODSUCURSAL " & _
                  " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE =  TC.CODCOMPROBANTE " & _
                  " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
                  " INNER JOIN USUARIO US ON C.CODUSUARIO = US.CODUSUARIO " & _
                  " AND C.CODEMPRESA = US.CODEMPRESA " & _
                  " LEFT OUTER JOIN CENTROCOSTO CC ON CC.CODCENTRO = C.CODCENTRO " & _
                  " LEFT OUTER JOIN TIPOGASTODET TG ON TG.CODTIPOGASTODET = C.CODTIPOGASTODET " & _
                  " WHERE C.CODEMPRESA = " & _
                  " @CODEMPRESA  AND C.CODCOMPRA =  " & codigo_de_busqueda & " "

            da = New SqlDataAdapter(sql, cnn)
            ds = New DataSet
            da.Fill(ds)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Returns an open reader over the purchase's instalments. The connection in cnn stays open;
    ''' the caller must close the reader, and closing it does not close the connection.
    ''' </summary>
    Public Function drfaccob(ByVal codigo_compra As Long) As SqlDataReader
        ser = New ABD
        cnn = ser.Abrir()

        sql = ""
        sql = "select f.codcompra, f.numerocuota as cuota, f.importecuota as importe, CONVERT(VARCHAR(10), f.fechavcto,103) as vencimiento from facturapagar f " & _
                "where f.codcompra = " & codigo_compra & " "

        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Return dr
        Finally
        End Try
    End Function

    ''' <summary>
    ''' True when the outstanding balance of all instalments equals factotal. With no instalments
    ''' the ISNULL makes the balance 0, so only a total of 0 matches. The comparison is exact
    ''' decimal equality, so 1000.00 equals 1000.
    ''' </summary>
    Public Function ComparaSaldo(ByVal CodCompra As Long, ByVal factotal As Decimal, ByVal codempresa As Long) As Boolean
        ser = New ABD
        cnn = ser.Abrir()

        sql = ""
        sql = "SELECT ISNULL(SUM(SALDOCUOTA), 0) AS SALDO FROM FACTURAPAGAR WHERE CODEMPRESA = " & codempresa & " AND CODCOMPRA = " & CodCompra & ""

        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            If dr.Read Then
                Dim saldo As Decimal
                saldo = dr("SALDO")
                If saldo = factotal Then
                    ComparaSaldo = True
                Else
                    ComparaSaldo = False
                End If
            Else
                ComparaSaldo = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Any database or conversion error reports False, the same as a mismatch.
            ComparaSaldo = False
        Finally
            dr.Close()
            cnn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reads the DECIMALES flag of the company's currency with PRIORIDAD = 1. A value of 0 means no
    ''' decimals.
    ''' </summary>
    Public Function DecimalPredeterminada(ByVal Codigo_Empresa As Long) As Boolean
        ser = New ABD
        cnn = ser.Abrir()

        sql = ""
        sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = " & Codigo_Empresa & ""

        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            dr.Read()

            ' If no such currency exists, reading the column throws, the message is shown and the
            ' result stays False, the Boolean default.
            If dr("DECIMALES") = 0 Then
                DecimalPredeterminada = False
            Else
                DecimalPredeterminada = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            cnn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Inserts one MAGICIVA row per row of detalleMIVA, each linked to whichever code is non-empty.
    ''' The caller owns the connection, command and transaction: this method never opens, closes,
    ''' commits or rolls back.
    ''' </summary>
    Private Function InsertardetalleMIVA(ByVal detalleMIVA As DataTable, ByVal myTrans As SqlTransaction, ByVal cnn As SqlConnection, ByVal cmd As SqlCommand, Optional ByVal Codigo_ConCompras As String = "", Optional ByVal Codigo_ConVentas As String = "", Optional ByVal Codigo_Compras As String = "") As Boolean
        Try

            Dim i As Integer
            Dim Importe As String
            Dim Impuesto As String

            For i = 0 To detalleMIVA.Rows.Count - 1

                ' The amount arrives as text with "." for thousands and "," for decimals, so dots
                ' are removed before the comma becomes the decimal point: "1.234,56" becomes
                ' "1234.56". Swapping the two steps would also delete the decimal point.
                Importe = detalleMIVA.Rows.Item(i)("Importe")
                Importe = Importe.Replace(".", "")
                Importe = Importe.Replace(",", ".")

                Impuesto = detalleMIVA.Rows.Item(i)("Impuesto")
                Impuesto = Impuesto.Replace(".", "")
                Impuesto = Impuesto.Replace(",", ".")

                sql = ""
                ' Each later non-empty code overwrites the statement, so when several codes are
                ' given, Codigo_Compras wins, then Codigo_ConVentas, then Codigo_ConCompras.
                If Codigo_ConCompras <> "" Then
                    sql = "INSERT INTO MAGICIVA (codiva, importe, impuesto, codconcompra) VALUES (  @CODIVA, @IMPORTE, @IMPUESTO, @CODCONCOMPRA)"
                End If

                If Codigo_ConVentas <> "" Then
                    sql = "INSERT INTO MAGICIVA ( codiva, importe, impuesto, codconventas) VALUES (  @CODIVA, @IMPORTE, @IMPUESTO, @CODCONVENTAS)"
                End If

                If Codigo_Compras <> "" Then
                    sql = "INSERT INTO MAGICIVA ( codiva, importe, impuesto, codcompra) VALUES (  @CODIVA, @IMPORTE, @IMPUESTO, @CODCOMPRA)"
                End If

                cmd.CommandText = sql
                ' The caller's command is reused for every row, so earlier parameters are cleared
                ' first, or the second AddWithValue of @CODIVA would fail.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODIVA", detalleMIVA.Rows(i).Item("Codigo"))
                cmd.Parameters.AddWithValue("@IMPORTE", Importe)
                cmd.Parameters.AddWithValue("@IMPUESTO", Impuesto)
                ' All three parameters are bound on every row, so whichever statement was chosen
                ' finds the one it uses.
                cmd.Parameters.AddWithValue("@CODCONCOMPRA", Codigo_ConCompras)
                cmd.Parameters.AddWithValue("@CODCONVENTAS", Codigo_ConVentas)
                cmd.Parameters.AddWithValue("@CODCOMPRA", Codigo_Compras)
                cmd.ExecuteNonQuery()
            Next

        Catch ex As Exception
            ' Stops at the first failing row and returns False. Rows already inserted stay in
            ' place unless the caller rolls back.
            MsgBox(ex.Message)
            Return False
        Finally

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loads the tax-breakdown rows for one of three owner codes, using the same precedence as
    ''' InsertardetalleMIVA. The D columns come from the debit account and the H columns from the
    ''' credit account of each tax rate.
    ''' </summary>
    Public Function DsRecorrerDescripcionMIVA(Optional ByVal Codigo_ConCompras As String = "", Optional ByVal Codigo_ConVentas As String = "", Optional ByVal Codigo_Compras As String = "") As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()
        da = New SqlDataAdapter

        sql = ""
        If Codigo_ConCompras <> "" Then
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
                  " IVA.CUENTADEBE, " & _
                  " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
                  " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
                  " IVA.CUENTAHABER, " & _
                  " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
                  " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
                  " MagicIVA.importe, " & _
                  " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " & _
                  " FROM MagicIVA, IVA " & _
                  " WHERE MagicIVA.codiva = IVA.CODIVA AND " & _
                  " MagicIVA.CODCONCOMPRA = @CODCONCOMPRA "
        End If

        If Codigo_ConVentas <> "" Then
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
                  " IVA.CUENTADEBE, " & _
                  " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
                  " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
                  " IVA.CUENTAHABER, " & _
                  " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
                  " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
                  " MagicIVA.importe, " & _
                  " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " & _
                  " FROM MagicIVA, IVA " & _
                  " WHERE MagicIVA.codiva = IVA.CODIVA AND " & _
                  " MagicIVA.CODCONVENTAS = @CODCONVENTAS "
        End If

        If Codigo_Compras <> "" Then
            ' Only this variant also returns MagicIVA.codcompra.
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
                  " IVA.CUENTADEBE, " & _
                  " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
                  " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
                  " IVA.CUENTAHABER, " & _
                  " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
                  " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
                  " MagicIVA.importe, " & _
                  " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.codcompra, MagicIVA.IMPUESTO " & _
                  " FROM MagicIVA, IVA " & _
                  " WHERE MagicIVA.codiva = IVA.CODIVA " & _
                  " AND MagicIVA.CODCOMPRA  IS NOT NULL " & _
                  " AND " & _
                  " MagicIVA.CODCOMPRA = @CODCOMPRA "
        End If

        ' All three parameters are bound regardless of which statement was built, so each
        ' statement finds its parameter.
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@CODCONCOMPRA", Codigo_ConCompras)
        da.SelectCommand.Parameters.AddWithValue("@CODCONVENTAS", Codigo_ConVentas)
        da.SelectCommand.Parameters.AddWithValue("@CODCOMPRA", Codigo_Compras)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()

        Return ds
    End Function

    ''' <summary>
    ''' A new DETALLE table is created on every call, so callers never share the returned table with
    ''' an earlier result.
    ''' </summary>
    Public Function DsRecorrerDetalleTipoGasto(ByVal CodCompra As Long) As DataTable
        dtDetalle = New DataTable("DETALLE")
        dtDetalle.Rows.Clear()
        ' A local ABD is used here, so the shared ser field is left untouched.
        Dim ser As New ABD
        cnn = ser.Abrir()


        sql = ""

        sql = " SELECT CG.CODCOMPRA AS CODCOMPRA,ISNULL(CG.CODSUCURSAL,0) AS CODSUCURSAL, CG.CODLINEA AS CODLINEA, " & _
              " CG.IMPORTEEXENTA AS IMPORTEEXENTA, CG.IMPORTEGRAVADA AS IMPORTEGRAVADA, " & _
              " PL.CODPLANCUENTA AS CODPLANCUENTA, PL.NUMPLANCUENTA AS NUMPLANCUENTA, RTRIM(PL.DESPLANCUENTA) AS DESPLANCUENTA, " & _
              " ISNULL(TG.CODTIPOGASTODET, 0) AS CODTIPOGASTO, ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS NUMTIPOGASTO, " & _
              " ISNULL(RTRIM(S.NUMSUCURSAL),'') AS NUMSUCURSAL, ISNULL(TG.DESTIPOGASTODET, '') AS DESTIPOGASTO, " & _
              " CG.TIPOMOVIMIENTO AS MOVIMIENTO, " & _
              " CASE WHEN CG.TIPOMOVIMIENTO = 0 THEN 'DEBE' ELSE 'HABER' END AS DESMOVIMIENTO " & _
              " FROM COMPRASTIPOGASTO CG " & _
              " INNER JOIN PLANCUENTAS PL ON CG.CODPLANCUENTA = PL.CODPLANCUENTA " & _
              " LEFT OUTER JOIN SUCURSAL S  ON CG.CODSUCURSAL = S.CODSUCURSAL " & _
              " LEFT OUTER JOIN TIPOGASTODET TG ON CG.CODTIPOGASTODET = TG.CODTIPOGASTODET " & _
              " WHERE CG.CODCOMPRA = " & CodCompra & " "

        Try
            cmd = New SqlCommand(sql, cnn)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
            Dim cantdet As Long
            cantdet = dtDetalle.Rows.Count
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dtDetalle
    End Function

    ''' <summary>
    ''' The same dtFormaPago instance is returned on every call, so a caller holding an earlier
    ''' result sees it replaced. It must already be created before the first call.
    ''' </summary>
    Public Function DsRecorrerFormasPago(ByVal CodigoCompra As Long) As DataTable
        Dim ser As New ABD
        cnn = ser.Abrir()
        ' Cleared before filling so payment lines from a previously loaded purchase do not remain
        ' alongside the new ones.
        dtFormaPago.Rows.Clear()

        sql = ""
        sql = " SELECT CFP.CODPAGO AS LIN, CFP.CODTIPOPAGO AS CODTIPOPAGO, " & _
              " RTRIM(TP.NUMTIPOPAGO) AS NUMTIPOPAGO, " & _
              " CFP.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
              " CFP.IMPORTE AS IMPORTE, CFP.COTIZACION1 AS COTIZACION1, CFP.COTIZACION2 AS COTIZACION2, " & _
              " ISNULL(CE.CODTIPOEGRESO, 0) AS CODCONCEPTO, RTRIM(ISNULL(TE.NUMTIPOEGRESO, '')) AS NUMCONCEPTO, " & _
              " RTRIM(ISNULL(TE.DESTIPOEGRESO, '')) AS DESCONCEPTO, ISNULL(RTRIM(CE.CODEGRESO),'') AS NUMEROEGRESO, " & _
              " ISNULL(CE.NUMCAJA,'0') AS NUMCAJA , RTRIM(ISNULL(CA.NUMEROCAJA, '')) AS NUMEROCAJA " & _
              " FROM COMPRASFORMAPAGO CFP INNER JOIN TIPOPAGO TP ON CFP.CODTIPOPAGO = TP.CODTIPOPAGO " & _
              " INNER JOIN MONEDA M ON CFP.CODMONEDA = M.CODMONEDA " & _
              " LEFT OUTER JOIN CAJAEGRESOS CE ON CFP.CODEGRESO = CE.CODEGRESO " & _
              " LEFT OUTER JOIN TIPOEGRESO TE ON CE.CODTIPOEGRESO = TE.CODTIPOEGRESO " & _
              " LEFT OUTER JOIN CAJA CA ON CE.NUMCAJA = CA.NUMCAJA " & _
              " WHERE CFP.CODCOMPRA = " & CodigoCompra & " ORDER BY LIN "

        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtFormaPago)

        Catch ex As Exception
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dtFormaPago
    End Function

    ''' <summary>
    ''' Like DsRecorrerFormasPago, this returns the shared dtCheque instance, which must already
    ''' exist. It is cleared first so cheques from another purchase do not carry over.
    ''' </summary>
    Public Function DsRecorrerCheque(ByVal CodigoCompra As Long) As DataTable
        Dim ser As New ABD
        cnn = ser.Abrir()

        dtCheque.Rows.Clear()
        sql = ""
        sql = "SELECT C.CODPAGO AS LINEA, D.CODBANCO AS CODBANCO, " & _
                "RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS BANCO, " & _
                "RTRIM(D.NUMBOLETA) AS NUMERO, RTRIM(D.NUMCUENTA) AS CUENTA, TD.CODTIPODEBITO AS CODTIPODEBITO, " & _
                "RTRIM(TD.NUMTIPODEBITO) AS NUMTIPODEBITO, RTRIM(TD.DESTIPODEBITO) AS DESTIPODEBITO, " & _
                "TC.CODTIPOCHEQUE AS CODTIPOCHEQUE, RTRIM(TC.NUMTIPOCHEQUE) AS NUMTIPOCHEQUE, " & _
                "RTRIM(TC.DESTIPOCHEQUE) AS DESTIPOCHEQUE, RTRIM(D.NOMBREBENE) AS BENEFICIARIO, " & _
                "CONVERT(VARCHAR(10), D.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, D.CODDEBITO " & _
                "FROM COMPRASCHEQUESEMITIDOS C " & _
                "INNER JOIN DEBITOS D ON C.CODDEBITO = D.CODDEBITO " & _
                "INNER JOIN BANCO B ON D.CODBANCO = B.CODBANCO " & _
                "INNER JOIN TIPODEBITO TD ON D.CODTIPODEBITO = TD.CODTIPODEBITO " & _
                "INNER JOIN TIPOCHEQUE TC ON D.CODTIPOCHEQUE = TC.CODTIPOCHEQUE " & _
                "WHERE C.CODCOMPRA = " & CodigoCompra & " ORDER BY CODPAGO "

        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCheque)
        Catch ex As Exception
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dtCheque
    End Function

End Class
