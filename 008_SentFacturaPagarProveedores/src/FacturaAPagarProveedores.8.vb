Imports System.Data.SqlClient
Partial Public Class FacturaAPagarProveedores
    '********************************************
    '           VARIABLES GLOBALES
    '********************************************

    Public Function DsRecorrerTarjeta(ByVal CodigoCompra As Long) As DataTable
        Dim ab As New BD.ABD
        cnn = ab.Abrir
        dtTarjeta.Rows.Clear()
        sql = ""
        ' Lines come back in CODPAGO order under the alias LINEA.
        sql = "SELECT CT.CODPAGO AS LINEA, CT.CODTARJETA AS CODTARJETA, RTRIM(T.DESTARJETA) AS TIPOTARJETA, " & _
               "RTRIM(CT.NUMTARJETA) AS NUMERO  FROM COMPRASTARJETAS CT " & _
               "INNER JOIN TIPOTARJETA T ON CT.CODTARJETA = T.CODTARJETA WHERE CT.CODCOMPRA = " & CodigoCompra & _
               " ORDER BY CODPAGO "
        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' A failure here shows no message. The caller gets the cleared table.
            da.Fill(dtTarjeta)
        Catch ex As Exception
        Finally
            ab.Cerrar(cnn)
        End Try
        DsRecorrerTarjeta = dtTarjeta
    End Function
    Public Function DsRecorrerNotaCredito(ByVal CodigoCompra As Long) As DataTable
        Dim ab As New BD.ABD
        cnn = ab.Abrir
        dtNotaCredito.Rows.Clear()
        sql = ""
        ' Credit notes are returned in CODPAGO order. On error a message is shown and the cleared
        ' table is returned.
        sql = "SELECT NC.CODPAGO AS LINEA, NC.NUMNOTACREDITO AS NUMERO FROM COMPRASNOTACREDITO " & _
            "NC WHERE NC.CODCOMPRA = " & CodigoCompra & " ORDER BY CODPAGO"
        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtNotaCredito)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ab.Cerrar(cnn)
        End Try
        DsRecorrerNotaCredito = dtNotaCredito
    End Function
    Public Function DsRecorrerRetencion(ByVal CodigoCompra As Long) As DataTable
        Dim ab As New BD.ABD
        cnn = ab.Abrir
        dtRetencion.Rows.Clear()
        sql = ""
        ' Each withholding joins its payment record and voucher type. FECHARET is dd/mm/yyyy text.
        sql = " SELECT CR.CODPAGO AS LINEA, " & _
                " TC.CODCOMPROBANTE AS CODCOMPROBANTERET, " & _
                " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTERET, " & _
                " RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTERET, " & _
                " CR.CODRETEN AS CODIGORET, " & _
                " RTRIM(PR.NUMRETEN) AS NUMERORET, " & _
                " CONVERT(VARCHAR(10),PR.FECHA,103) AS FECHARET " & _
                " FROM COMPRASRETENCION CR " & _
                " INNER JOIN PAGORETENCION PR ON PR.CODRETEN = CR.CODRETEN " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = PR.CODCOMPROBANTE " & _
                " WHERE CR.CODCOMPRA = " & CodigoCompra & "  " & _
                " ORDER BY CODPAGO "
        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtRetencion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ab.Cerrar(cnn)
        End Try
        DsRecorrerRetencion = dtRetencion
    End Function
    Public Function ExisteCierre(ByVal numCaja As Long, ByVal codEmpresa As Long, ByVal fechaMovimiento As String, ByVal nivel As Integer) As Boolean
        'Verifica la existencia del cierre de la caja
        Dim Resultado As Boolean
        ' Level 1 skips the lookup and always reports no closure.
        If nivel = 1 Then
            'Solo verifica si no es administrador
            Return False
        End If
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = ""
        ' Any CAJACIERRE row for this register, company and date counts as a closure.
        sql = "SELECT CC.NUMCIERRE FROM CAJACIERRE CC WHERE CC.FECCIERRE = CAST(@FECHAMOVIMIENTO AS DATETIME)" & _
              " AND CC.NUMCAJA = " & numCaja & " AND CC.CODEMPRESA = " & codEmpresa & " "
        cmd.Connection = cnn
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        ' A Nothing date is sent as an empty string.
        cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))
        Try
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                Resultado = True
            Else
                Resultado = False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            ser.Cerrar(cnn)
        End Try
        ' Resultado stays False when the query throws.
        Return Resultado
    End Function

    Public Function DsAcumuladoFacturasContado(ByVal CodProveedor As Long, ByVal FechaCompra As String, ByVal codMoneda As Long, ByVal codCompra As Long) As DataTable
        Dim FechaInicional As String
        Dim Mes As String
        Dim Ano As String
        Dim ab As New BD.ABD
        cnn = ab.Abrir
        dtAcumulado.Rows.Clear()
        ' CDate reads FechaCompra with the current culture. The month is not zero-padded, so month
        ' 3 gives "01/3/" followed by the year.
        Mes = CDate(FechaCompra).Month
        Ano = CDate(FechaCompra).Year
        FechaInicional = "01" & "/" & Mes & "/" & Ano
        sql = ""
        ' Returns one row for the month up to FechaCompra inclusive. It counts only cash purchases
        ' (MODALIDADPAGO = 0) from non-exempt suppliers, leaving out codCompra itself.
        sql = " SELECT ISNULL(SUM(C.TOTALGRAVADA * C.COTIZACION1),0) AS TOTALGRAVADAOTRAMONEDA, " & _
              " ISNULL((SELECT SUM(C.TOTALGRAVADA) " & _
              " FROM COMPRAS C " & _
              " INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & _
              " WHERE C.CODPROVEEDOR =  " & CodProveedor & " " & _
              " AND C.MODALIDADPAGO = 0 AND ISNULL(PR.EXENTO,0) = 0  " & _
              " AND C.CODMONEDA = " & codMoneda & " " & _
              " AND C.FECHACOMPRA BETWEEN CAST('" & FechaInicional & "'  AS DATETIME) " & _
              " AND CAST('" & FechaCompra & "' AS DATETIME) " & _
              " AND C.CODCOMPRA <> " & codCompra & "),0) AS TOTALGRAVADAMONEDACOMPRA " & _
              " FROM COMPRAS C INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & _
              " WHERE C.CODPROVEEDOR =  " & CodProveedor & " " & _
              " AND C.MODALIDADPAGO = 0 AND ISNULL(PR.EXENTO,0) = 0  " & _
              " AND C.CODMONEDA <> " & codMoneda & "  " & _
              " AND C.FECHACOMPRA BETWEEN CAST('" & FechaInicional & "'  AS DATETIME) " & _
              " AND CAST('" & FechaCompra & "' AS DATETIME) " & _
              " AND C.CODCOMPRA <> " & codCompra & " "
        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtAcumulado)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ab.Cerrar(cnn)
        End Try
        DsAcumuladoFacturasContado = dtAcumulado
    End Function

    Public Function ReemplazarOrdenPago(ByVal codCompra As Long, ByVal codSucursal As Long, ByVal codComprobante As Long, _
    ByVal codProveedor As String, ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
    ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
    ByVal importe As String, ByVal nroOrdenPago As Long, ByVal importeOrdenPago As String, _
    ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim dtNumComprobante As New DataTable
        Dim dtNumComprobanteRet As New DataTable
        Dim dtTipoCambioDiario As New DataTable
        Dim dtTipoCambioDiarioAnt As New DataTable
        Dim ab As New BD.ABD
        cnn = ab.Abrir
        ab.Abrir(cnn)
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ReemplazarOrdenPago")
        Dim myCommandCab As SqlClient.SqlCommand = cnn.CreateCommand
        myCommandCab.Connection = cnn
        myCommandCab.Transaction = myTrans

        Try
            'Elimina la orden de la compra actual
            sql = ""
            ' The purchase's current order number is read into @NROORDEN before the UPDATE
            ' overwrites it; that saved value is how the old order's balance is restored and how
            ' the old order is found for deletion.
            sql = "DECLARE @NROORDEN NUMERIC(25) " & _
                  " SET @NROORDEN = (SELECT NROORDEN FROM COMPRAS WHERE CODCOMPRA = " & codCompra & ") " & vbCrLf & _
                  " UPDATE COMPRAS SET NROORDEN = " & nroOrdenPago & " WHERE CODCOMPRA = " & codCompra & " " & vbCrLf & _
                  " UPDATE ORDENPAGO SET SALDO = SALDO - @IMPORTE  WHERE NROORDEN = " & nroOrdenPago & " AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  " UPDATE ORDENPAGO SET SALDO = SALDO + @IMPORTE  WHERE NROORDEN = @NROORDEN AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  " IF NOT EXISTS(SELECT CODCOMPRA FROM COMPRAS " & vbCrLf & _
                  " WHERE NROORDEN  = @NROORDEN AND CODEMPRESA = " & codEmpresa & " AND CODCOMPRA <> " & codCompra & ") " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "   DELETE FROM ORDENPAGO WHERE NROORDEN = @NROORDEN AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  " END "
            myCommandCab.CommandText = sql
            ' The amount is sent as a string, and SQL Server converts it where it meets SALDO.
            myCommandCab.Parameters.AddWithValue("@IMPORTE", If(importe, ""))
            myCommandCab.ExecuteNonQuery()
            ' The same command object is passed to the audit insert below, so its parameters are
            ' cleared first.
            myCommandCab.Parameters.Clear()
            'INSERTA LA AUDITORIA
            auditoria.InsertarMovimiento("Reemplazo de Orden Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", _
            "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", _
            "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), numero & " Proveedor  = " & _
           sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", codProveedor, codEmpresa), sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", _
           "CODMONEDA", codmoneda, codEmpresa), cotizacion1, cotizacion2, fechaMovimiento, Now.ToShortDateString, _
           "NºOP= " & nroOrdenPago & "", _
           "Importe Compra= " & importe & " Importe OP= " & importeOrdenPago, 0, 0, 1, 0, codUsuario, codEmpresa, myCommandCab)
            ' True is returned only after the commit. Any exception from the update or the audit
            ' returns False after a rollback attempt.
            myTrans.Commit()
            ReemplazarOrdenPago = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ReemplazarOrdenPago")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    ReemplazarOrdenPago = False
                End If
            End Try
            ReemplazarOrdenPago = False
        Finally
            myCommandCab.Parameters.Clear()
            ab.Cerrar(cnn)
        End Try
    End Function
    Public Function DsRecorrerDatosCompra(ByVal CodigoCompra As Long, ByVal codEmpresa As Long) As DataTable
        Dim ab As New BD.ABD
        cnn = ab.Abrir
        dtDatosCompra.Rows.Clear()
        sql = ""
        ' @CODEMPRESA is declared once so the outer filter and the order subquery use the same
        ' company.
        sql = " DECLARE @CODEMPRESA NUMERIC(9) " & _
              " SET @CODEMPRESA = " & codEmpresa & "  " & _
              " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, CONVERT(VARCHAR(10)," & _
              " C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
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
              " ISNULL((SELECT OP.IMPORTE FROM ORDENPAGO OP WHERE C.NROORDEN = OP.NROORDEN AND OP.CODEMPRESA =  @CODEMPRESA ),0) AS IMPORTEORDENPAGO, " & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, ISNULL(C.MODALIDADPAGO,0) AS MODALIDADPAGO, " & _
              " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE,ISNULL(C.NROTIMBRADO,'') AS TIMBRADO , " & _
              " RTRIM(C.OBSERVACION) AS OBSERVACION, " & _
              " ISNULL(CONVERT(VARCHAR(10),C.FECHAPROCESO,103),'') AS FECHAPROCESO, ISNULL(IMPORTERETENCION,0) AS IMPORTERETENCION, " & _
              " RTRIM(US.DESUSUARIO) AS USUARIO " & _
              " FROM COMPRAS C " & _
              " INNER JOIN PROVEEDOR P  ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN SUCURSAL S ON C.CODSUCURSAL  = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE =  TC.CODCOMPROBANTE " & _
              " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
              " INNER JOIN USUARIO US ON C.CODUSUARIO = US.CODUSUARIO " & _
              " AND C.CODEMPRESA = US.CODEMPRESA " & _
              " LEFT OUTER JOIN CENTROCOSTO CC ON CC.CODCENTRO = C.CODCENTRO " & _
              " LEFT OUTER JOIN TIPOGASTODET TG ON TG.CODTIPOGASTODET = C.CODTIPOGASTODET " & _
              " WHERE C.CODEMPRESA =  @CODEMPRESA " & _
              " AND C.CODCOMPRA =  " & CodigoCompra & " "
        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosCompra)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ab.Cerrar(cnn)
        End Try
        DsRecorrerDatosCompra = dtDatosCompra
    End Function
End Class
