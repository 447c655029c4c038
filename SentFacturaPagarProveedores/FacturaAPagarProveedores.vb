' Reads a purchase from COMPRAS together with its related rows (instalments in FACTURAPAGAR, VAT
' lines in MAGICIVA, expense-type lines, payment forms and issued cheques) and inserts MAGICIVA
' rows inside a transaction the caller owns. Each reading method opens a connection, runs one
' SELECT, and then fills a DataSet or DataTable, reduces the result to a Boolean, or returns a
' reader. Every method except drfaccob closes its connection before returning; drfaccob leaves its
' reader open for the caller. Connection, command, adapter and reader are class fields that each
' method overwrites. The payment-form and cheque tables are shared fields, cleared before every
' fill, so callers get the same table instance back each time.
Imports System.Data.SqlClient
Partial Public Class FacturaAPagarProveedores
    ''' <summary>
    ''' Scratch fields reused by the methods below. Each method assigns them afresh before use, so a
    ''' value left by one call is not read by the next.
    ''' </summary>
    Private sql As String
    Private cmd As SqlCommand
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private cnn As SqlConnection
    Private ds As DataSet
    Private myTrans As SqlTransaction
    ''' <summary>
    ''' Replaced by a new table named DETALLE on every DsRecorrerDetalleTipoGasto call, so a table
    ''' returned earlier is not changed by a later call.
    ''' </summary>
    Private dtDetalle As DataTable

#Region "Metodo de Recorrer Codigo"
    ''' <summary>
    ''' Returns one table with the codcompra of every purchase of the company whose estado is 5. An
    ''' empty table means no such purchase. Errors are not caught here and reach the caller.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection()
        ' The connection actually used is the one returned by Abrir, which replaces the object
        ' created on the line above. This relies on ser having been assigned beforehand; within
        ' this file, drfaccob, ComparaSaldo and DecimalPredeterminada assign it.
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

#End Region

#Region "Metodo de Recorrer Descripcion"
    ''' <summary>
    ''' Returns at most one header row for the purchase, with codes resolved to numbers and
    ''' descriptions and nullable columns defaulted to 0 or ''. The inner joins to proveedor,
    ''' moneda, sucursal, comprobante, responsable and usuario mean a purchase lacking any of those
    ''' matches yields an empty table.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir

        da = New SqlDataAdapter
        Try
            sql = ""
            ' The company code is put into the T-SQL variable @CODEMPRESA once, so the outer WHERE
            ' and the order-payment subquery filter on the same value. Dates are converted with
            ' style 103, giving dd/mm/yyyy text; for example, 5 March 2024 becomes '05/03/2024'.
            sql = " DECLARE @CODEMPRESA NUMERIC(9) " & _
                  " SET @CODEMPRESA = " & codigo_empresa & "  " & _
                  " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10), C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
                  " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, C.COTIZACION1, " & _
                  " C.COTIZACION2, C.NUMCOMPRA,ISNULL(C.CODCENTRO,0) AS CODCENTRO, " & _
                  " ISNULL(RTRIM(CC.NUMCENTRO),'') AS NUMCENTRO, ISNULL(RTRIM(CC.DESCENTRO),'') AS DESCENTRO, " & _
                  " CONVERT(VARCHAR(10),C.FECGRA,103) AS FECGRA, ISNULL(C.ESTADO,0) AS ESTADO, " & _
                  " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
                  " ISNULL(C.CODTIPOGASTODET,0) AS CODTIPOGASTODET, " & _
                  " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, (RTRIM(P.APELLIDO)+ ' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
                  " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
                  " ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS NUMTIPOGASTODET, ISNULL(RTRIM(TG.DESTIPOGASTODET),'') AS DESTIPOGASTODET, " & _
                  " C.NROORDEN AS NUMORDENPAGO, " & _
                  " ISNULL((SELECT OP.IMPORTE FROM ORDENPAGO OP WHERE C.NROORDEN = OP.NROORDEN AND OP.CODEMPRESA = " & _
                  " @CODEMPRESA ),0) AS IMPORTEORDENPAGO, " & _
                  " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, ISNULL(C.MODALIDADPAGO,0) AS MODALIDADPAGO, " & _
                  " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE,ISNULL(C.NROTIMBRADO,'') AS TIMBRADO , " & _
                  " RTRIM(C.OBSERVACION) AS OBSERVACION, " & _
                  " ISNULL(CONVERT(VARCHAR(10),C.FECHAPROCESO,103),'') AS FECHAPROCESO, ISNULL(IMPORTERETENCION,0) AS IMPORTERETENCION, " & _
                  " RTRIM(US.DESUSUARIO) AS USUARIO, " & _
                  " ISNULL(C.CODPLANCUENTADEBE,0) AS CODDEBE, ISNULL(RTRIM(PD.NUMPLANCUENTA),'') AS NUMDEBE, ISNULL(RTRIM(PD.DESPLANCUENTA),'') AS DESDEBE, " & _
                  " ISNULL(C.CODPLANCUENTAHABER,0) AS CODHABER, ISNULL(RTRIM(PH.NUMPLANCUENTA),'') AS NUMHABER, ISNULL(RTRIM(PH.DESPLANCUENTA),'') AS DESHABER, " & _
                  " ISNULL(C.CODHABERPROVEEDOR,0) AS CODHABERPROVEEDOR, ISNULL(RTRIM(PP.NUMPLANCUENTA),'') AS NUMHABERPROVEEDOR, " & _
                  " ISNULL(RTRIM(PP.DESPLANCUENTA),'') AS DESHABERPROVEEDOR, ISNULL(C.HECHAUKA,0) AS HECHAUKA, ISNULL(C.ACCION,0) AS ACCION, " & _
                  " ISNULL(C.CODGASTO,0) AS CODGASTO, ISNULL(RTRIM(TG2.NUMTIPOGASTODET),'') AS NUMGASTO, ISNULL(RTRIM(TG2.DESTIPOGASTODET),'') AS DESGASTO " & _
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
                  " LEFT OUTER JOIN TIPOGASTODET TG2 ON TG2.CODTIPOGASTODET = C.CODGASTO " & _
                  " LEFT OUTER JOIN PLANCUENTAS PD ON PD.CODPLANCUENTA = C.CODPLANCUENTADEBE " & _
                  " LEFT OUTER JOIN PLANCUENTAS PH ON PH.CODPLANCUENTA = C.CODPLANCUENTAHABER " & _
                  " LEFT OUTER JOIN PLANCUENTAS PP ON PP.CODPLANCUENTA = C.CODHABERPROVEEDOR " & _
                  " WHERE C.CODEMPRESA = " & _
                  " @CODEMPRESA " & _
                  " AND C.CODCOMPRA =  " & codigo_de_busqueda & " "
            ' IMPORTEORDENPAGO is the ORDENPAGO amount for the purchase's NROORDEN in the same
            ' company, or 0 when no such order exists.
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
#End Region

#Region "Metodo para el ingreso en java"
    'Metodo para el JAVA
    Public Function drfaccob(ByVal codigo_compra As Long) As SqlDataReader

        ser = New BD.ABD
        cnn = ser.Abrir

        sql = ""
        sql = "select f.codcompra, f.numerocuota as cuota, f.importecuota as importe, CONVERT(VARCHAR(10), f.fechavcto,103) as vencimiento " & _
        "from facturapagar f " & _
        "where f.codcompra = " & codigo_compra & " "
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Return dr
        Finally
        End Try
    End Function
#End Region

#Region "COMPARA SALDOS CUOTAS CON FACTORES"
    ''' <summary>
    ''' Compares the sum of SALDOCUOTA for the purchase with factotal and returns True only when
    ''' they are exactly equal. ISNULL(SUM(...),0) always produces one row, so the loop returns on
    ''' its first pass. For example, cuotas with balances 100000 and 50000 against factotal 150000
    ''' give True, and against 149999 give False.
    ''' </summary>
    Public Function ComparaSaldo(ByVal CodCompra As Long, ByVal factotal As Decimal, ByVal codempresa As Long) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir

        sql = ""
        sql = "SELECT ISNULL(SUM(SALDOCUOTA), 0) AS SALDO FROM FACTURAPAGAR " & _
        "WHERE CODEMPRESA = " & codempresa & " " & _
        "AND CODCOMPRA = " & CodCompra & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            While dr.Read = True
                Dim SD As Decimal
                SD = dr("SALDO")
                ' With no instalments the sum is 0, so factotal 0 returns True and any other value
                ' returns False.
                If SD = factotal Then
                    Return True
                Else
                    Return False
                End If
            End While
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' A query failure is shown and reported as False, the same result as a mismatch.
            Return False
        Finally
            dr.Close()
            cnn.Close()

        End Try
    End Function
#End Region

#Region "COMPRUEBA SI LA MONEDA PREDETERMINADA PERMITE DECIMALES"
    ''' <summary>
    ''' Reads DECIMALES of the moneda with PRIORIDAD = 1 for the company. A value of 0 gives False
    ''' and any other value gives True.
    ''' </summary>
    Public Function DecimalPredeterminada(ByVal Codigo_Empresa As Long) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir

        sql = ""
        sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA " & _
        "WHERE PRIORIDAD = 1 AND CODEMPRESA = " & Codigo_Empresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            ' If no row matches, reading the column throws. The message is shown, and the function
            ' then ends without an explicit return, so it yields False, the Boolean default.
            dr.Read()
            If dr("DECIMALES") = 0 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            cnn.Close()

        End Try
    End Function
#End Region

#Region "Metodos para la insercion del MIVA"

    ''' <summary>
    ''' Inserts one MAGICIVA row per row of detalleMIVA through the caller's command. The command
    ''' must already carry the connection and transaction, because only its text and parameters are
    ''' set here. The passed cnn and cmd shadow the class fields. An empty table inserts nothing and
    ''' returns True.
    ''' </summary>
    Private Function InsertardetalleMIVA(ByVal detalleMIVA As DataTable, ByVal myTrans As SqlTransaction, ByVal cnn As SqlConnection, _
                                   ByVal cmd As SqlCommand, Optional ByVal Codigo_ConCompras As String = "", _
                                   Optional ByVal Codigo_ConVentas As String = "", Optional ByVal Codigo_Compras As String = "") As Boolean
        Try
            Dim i As Integer
            Dim cant As Integer = detalleMIVA.Rows.Count - 1


            For i = 0 To cant

                ' Importe and Impuesto arrive as text using '.' for thousands and ',' for
                ' decimals. Removing dots and then turning the comma into a dot gives
                ' invariant-culture text; for example, '1.234,56' becomes '1234,56', then
                ' '1234.56', parsed as 1234.56.
                Dim importe As String = detalleMIVA.Rows(i).Item("Importe")

                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")

                Dim impuesto As String = detalleMIVA.Rows(i).Item("Impuesto")
                impuesto = impuesto.Replace(".", "")
                impuesto = impuesto.Replace(",", ".")

                Dim codigo As String = ""

                sql = ""

                ' The three checks run in order and each overwrites sql and codigo. When several
                ' codes are given, the last non-empty one wins: Codigo_Compras over
                ' Codigo_ConVentas over Codigo_ConCompras. The chosen code decides which MAGICIVA
                ' column receives @CODIGO.
                If Codigo_ConCompras <> "" Then
                    sql = "INSERT INTO MAGICIVA " & _
                    "(codiva, importe, impuesto, codconcompra) " & _
                    "VALUES (  @CODIVA, @IMPORTE, @IMPUESTO, @CODIGO)"
                    codigo = Codigo_ConCompras
                End If

                If Codigo_ConVentas <> "" Then
                    sql = "INSERT INTO MAGICIVA " & _
                    "( codiva, importe, impuesto, codconventas) " & _
                    "VALUES (  @CODIVA, @IMPORTE, @IMPUESTO, @CODIGO)"
                    codigo = Codigo_ConVentas
                End If

                If Codigo_Compras <> "" Then
                    sql = "INSERT INTO MAGICIVA " & _
                    "( codiva, importe, impuesto, codcompra) " & _
                    "VALUES (  @CODIVA, @IMPORTE, @IMPUESTO, @CODIGO)"
                    codigo = Codigo_Compras
                End If

                cmd.CommandText = sql
                ' Parameters are cleared before and after each row because the same command object
                ' is reused for every insert and by the caller afterwards.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODIVA", detalleMIVA.Rows(i).Item("Codigo"))
                cmd.Parameters.AddWithValue("@IMPORTE", Decimal.Parse(importe, Globalization.CultureInfo.InvariantCulture))
                cmd.Parameters.AddWithValue("@IMPUESTO", Decimal.Parse(impuesto, Globalization.CultureInfo.InvariantCulture))
                cmd.Parameters.AddWithValue("@CODIGO", codigo)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()

            Next

        Catch ex As Exception

            ' Rows inserted before the failing one have already run on the caller's transaction.
            ' The False result leaves the commit or rollback decision to the caller.
            MsgBox(ex.Message)

            Return False

        Finally

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns the VAT lines linked to one code, with the debit and credit accounts of each IVA
    ''' rate resolved from PLANCUENTAS by subqueries. As in the insert, the last non-empty argument
    ''' chooses the column matched. The code is passed as a parameter rather than concatenated, and
    ''' errors are not caught here.
    ''' </summary>
    Public Function DsRecorrerDescripcionMIVA(Optional ByVal Codigo_ConCompras As String = "", _
    Optional ByVal Codigo_ConVentas As String = "", Optional ByVal Codigo_Compras As String = "") As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir


        da = New SqlDataAdapter
        sql = ""
        Dim codigo As String = ""

        If Codigo_ConCompras <> "" Then
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, " & _
                    " IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
                    "  IVA.CUENTADEBE, " & _
                    "  (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
                    " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
                    " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
                    " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
                    " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
                    " IVA.CUENTAHABER, " & _
                    "  (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
                    " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
                    " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
                    " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
                    " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS" & _
                    " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
                    " MagicIVA.importe, " & _
                    "  MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " & _
                    " FROM MagicIVA, IVA " & _
                    " WHERE MagicIVA.codiva = IVA.CODIVA AND " & _
                    " MagicIVA.CODCONCOMPRA = @CODIGO "
            codigo = Codigo_ConCompras

        End If

        If Codigo_ConVentas <> "" Then
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, " & _
                   " IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
                   "  IVA.CUENTADEBE, " & _
                   "  (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
                   " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
                   " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
                   " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
                   " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
                   " IVA.CUENTAHABER, " & _
                   "  (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
                   " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
                   " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
                   " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
                   " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
                   " MagicIVA.importe, " & _
                   "  MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " & _
                   " FROM MagicIVA, IVA " & _
                   " WHERE MagicIVA.codiva = IVA.CODIVA AND " & _
                   " MagicIVA.CODCONVENTAS = @CODIGO "
            codigo = Codigo_ConVentas
        End If

        If Codigo_Compras <> "" Then

            ' Unlike the other two variants, this one also returns MagicIVA.codcompra and
            ' explicitly excludes rows whose CODCOMPRA is null.
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, " & _
                   " IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
                   "  IVA.CUENTADEBE, " & _
                   "  (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
                   " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
                   " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
                   " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
                   " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
                   " IVA.CUENTAHABER, " & _
                   "  (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
                   " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
                   " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
                   " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
                   " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS" & _
                   " WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
                   " MagicIVA.importe, " & _
                   "  MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.codcompra, MagicIVA.IMPUESTO" & _
                   " FROM MagicIVA, IVA " & _
                   " WHERE MagicIVA.codiva = IVA.CODIVA " & _
                   " AND MagicIVA.CODCOMPRA  IS NOT NULL " & _
                   " AND " & _
                   " MagicIVA.CODCOMPRA = @CODIGO "
            codigo = Codigo_Compras
        End If

        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@CODIGO", codigo)
        ds = New DataSet
        da.Fill(ds)

        cnn.Close()
        Return ds

    End Function
#End Region

#Region "Recorremos el Detalle del Tipo de Gasto"
    ''' <summary>
    ''' Returns the expense-type lines of the purchase with account and branch data. DESMOVIMIENTO
    ''' is 'DEBE' when TIPOMOVIMIENTO is 0 and 'HABER' for any other value. Branch and expense type
    ''' are outer-joined, so missing ones come back as 0 or '', while a line whose account has no
    ''' PLANCUENTAS row is dropped.
    ''' </summary>
    Public Function DsRecorrerDetalleTipoGasto(ByVal CodCompra As Long) As DataTable
        dtDetalle = New DataTable("DETALLE")
        dtDetalle.Rows.Clear()

        Dim obj As New BD.ABD
        cnn = obj.Abrir()

        sql = ""

        sql = " SELECT CG.CODCOMPRA AS CODCOMPRA,ISNULL(CG.CODSUCURSAL,0) AS CODSUCURSAL, CG.CODLINEA AS CODLINEA, " & _
        " CG.IMPORTEEXENTA AS IMPORTEEXENTA, CG.IMPORTEGRAVADA AS IMPORTEGRAVADA, " & _
        " PL.CODPLANCUENTA AS CODPLANCUENTA, PL.NUMPLANCUENTA AS NUMPLANCUENTA, RTRIM(PL.DESPLANCUENTA) AS DESPLANCUENTA, " & _
        " ISNULL(TG.CODTIPOGASTODET, 0) AS CODTIPOGASTO, ISNULL(RTRIM(TG.NUMTIPOGASTODET),'') AS NUMTIPOGASTO, " & _
        " ISNULL(RTRIM(S.NUMSUCURSAL),'') AS NUMSUCURSAL, ISNULL(TG.DESTIPOGASTODET, '') AS DESTIPOGASTO, CG.TIPOMOVIMIENTO AS MOVIMIENTO, " & _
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
            Dim cant1 As Long = dtDetalle.Rows.Count

        Catch ex As Exception
            ' On failure the message is shown and the table returned holds whatever rows were
            ' filled, possibly none.
            MsgBox(ex.ToString)
        Finally
            ' This method and the two below close their connection through the same helper object
            ' that opened it, rather than through cnn.Close.
            obj.Cerrar(cnn)
        End Try

        Return dtDetalle
    End Function

#End Region

#Region "Recorremos el Detalle de la Forma de Pago"
    ''' <summary>
    ''' Fills the shared dtFormaPago table with the payment forms of the purchase, ordered by
    ''' CODPAGO (returned as LIN). Cash-outflow, outflow-type and cash-box data are outer-joined, so
    ''' payments without an outflow get 0, '0' or ''. Because the same table object is cleared and
    ''' refilled, references obtained from earlier calls see the new rows.
    ''' </summary>
    Public Function DsRecorrerFormasPago(ByVal CodigoCompra As Long) As DataTable
        Dim obj As New BD.ABD
        cnn = obj.Abrir()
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
            ' Errors are swallowed without a message, so a failure returns the cleared table,
            ' empty or partly filled.
            da.Fill(dtFormaPago)
        Catch ex As Exception
        Finally
            obj.Cerrar(cnn)
        End Try
        Return dtFormaPago
    End Function
#End Region

#Region "Recorremos el Detalle de las Formas de Pago - Sección Cheques"
    ''' <summary>
    ''' Fills the shared dtCheque table with the cheques issued for the purchase, ordered by CODPAGO
    ''' (returned as LINEA), including the due date as dd/mm/yyyy text. All joins are inner, so a
    ''' cheque lacking its debit, bank, debit-type or cheque-type row is left out.
    ''' </summary>
    Public Function DsRecorrerCheque(ByVal CodigoCompra As Long) As DataTable
        Dim obj As New BD.ABD
        cnn = obj.Abrir()
        dtCheque.Rows.Clear()

        sql = ""
        sql = "SELECT C.CODPAGO AS LINEA, D.CODBANCO AS CODBANCO, RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS BANCO, RTRIM(D.NUMBOLETA) AS NUMERO," & _
        " RTRIM(D.NUMCUENTA) AS CUENTA, TD.CODTIPODEBITO AS CODTIPODEBITO, RTRIM(TD.NUMTIPODEBITO) AS NUMTIPODEBITO, RTRIM(TD.DESTIPODEBITO) AS DESTIPODEBITO," & _
        " TC.CODTIPOCHEQUE AS CODTIPOCHEQUE, RTRIM(TC.NUMTIPOCHEQUE) AS NUMTIPOCHEQUE, RTRIM(TC.DESTIPOCHEQUE) AS DESTIPOCHEQUE, RTRIM(D.NOMBREBENE) AS BENEFICIARIO," & _
        " CONVERT(VARCHAR(10), D.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, D.CODDEBITO " & _
        " FROM COMPRASCHEQUESEMITIDOS C INNER JOIN DEBITOS D ON C.CODDEBITO = D.CODDEBITO" & _
        " INNER JOIN BANCO B ON D.CODBANCO = B.CODBANCO" & _
        " INNER JOIN TIPODEBITO TD ON D.CODTIPODEBITO = TD.CODTIPODEBITO" & _
        " INNER JOIN TIPOCHEQUE TC ON D.CODTIPOCHEQUE = TC.CODTIPOCHEQUE WHERE C.CODCOMPRA = " & CodigoCompra & " ORDER BY CODPAGO "
        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' As with the payment forms, failures are silent and the returned table is the cleared
            ' shared instance.
            da.Fill(dtCheque)
        Catch ex As Exception
        Finally
            obj.Cerrar(cnn)
        End Try
        Return dtCheque
    End Function
#End Region


End Class
