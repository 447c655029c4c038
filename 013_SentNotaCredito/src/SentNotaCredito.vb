Imports System.Data.SqlClient

Public Class SentNotaCredito

    Private sql As String
    Dim cmd As SqlCommand
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Dim cnn As SqlConnection
    Private ser As New BD.ABD
    Private max As New Funcion.Funcion
    Private sentAuditorias As New SentAuditoria.Auditoria
    Private sentFuncion As New Funcion.Funcion
    Private sentFuncion2 As New Funcion.Cadenas
    Private ds As DataSet
    Private myTrans As SqlTransaction
    '--------------------------------- Inicio Formato -------------------------------
    Private formato As New System.Globalization.CultureInfo("es-PY", True)
    '--------------------------------- Fin Formato ----------------------------------

    Public Function insertar(ByVal codsucursal As Long, ByVal codproveedor As Long, _
        ByVal codcomprobante As Long, _
        ByVal codusuario As Long, ByVal codempresa As Long, ByVal codmoneda As Long, _
        ByVal numcomprobante As Long, ByVal estado As String, ByVal codconcepto As Long, _
        ByVal totalexenta As String, ByVal totalgravada As String, ByVal totaldescuento As String, _
        ByVal totaliva As String, ByVal totalcomprobante As String, ByVal cotizacion1 As String, _
        ByVal cotizacion2 As String, ByVal codcompra As Long, ByVal coddevolucion As String, ByVal observacion As String, _
        ByVal detalle_tabla_iva As DataTable, ByVal detFactura As DataTable, _
        ByVal tipopago As String, ByVal condicion_saldo As Boolean, ByVal condicion_grabar As Boolean, ByVal fechapago As String, ByVal detpaganza As DataTable, ByVal detSaldo As DataTable, ByVal modalidad_pago As Long, ByVal vuelto As String) As Long
        cnn = New SqlConnection
        cnn = ser.Abrir()

        'cod_raltetix
        Dim codraltetix As Long
        Dim codncredito As Long
        Dim codafectada As Long

        Dim correcto As Integer
        Dim importe As Decimal
        Dim imp As Decimal
        Dim imp_temp As Decimal
        Dim ivacotizacion As Decimal
        Dim aux_importe As Decimal
        Dim aux_cuota As Long

        Dim i As Integer = 0
        Dim ii As Integer = 0
        Dim calculo As Integer = 0
        Dim indicador_pago As Integer = 0

        Dim cmd As SqlCommand = cnn.CreateCommand()
        Dim myTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "NotaCredito")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Dim ifa As Integer
        Dim importef As Decimal
        Dim importe_recibo As Decimal
        Dim cant_fact As Integer
        Dim importefTOTALf As Decimal
        Dim importe_tempf As Decimal
        Dim importeletraf As String
        Dim modnumericof As String
        Dim correctof As Integer
        Dim importe_cot As Decimal
        Dim importetemp, importe_tempMP As String
        Dim codmonedaf As String
        Dim aux_cuotaf As Long

        Dim importe_temporal As String
        Dim factura As Integer
        Dim a As String
        Dim correctos As Integer

        Try
            Dim codpais As Long = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "NC", codempresa)

            Dim comprobante As Long
            comprobante = max.Maximo(" CODRALTETIX", "RALTETIX")
            If comprobante = 0 Then
                comprobante = 1
            Else
                comprobante = comprobante + 1
            End If

            Dim monto_vuelto As String
            If modalidad_pago = 0 Then
                monto_vuelto = totalcomprobante

            Else
                monto_vuelto = "0"
            End If

            sql = ""
            sql = "INSERT INTO RALTETIX(CODRALTETIX,CODUSUARIO,CODEMPRESA,CODTIPOPAGO,CODMONEDA,CODSUCURSAL,MON_CODMONEDA,CODCOMPROBANTE,TOTALDESCUENTO,IMPORTE,FECHAPAGO,COTIZACION1,COTIZACION2,NUMCOMPROBANTE,FECGRA,CODPROVEEDOR,TIPPAGO,COTIZACION1MR,COTIZACION2MR,SALDO,VUELTOMR,IMPORTERECIBO,SALDORECIBO) VALUES(" & comprobante & "," & codusuario & "," & codempresa & "," & codpais & "," & codmoneda & "," & codsucursal & "," & codmoneda & "," & codcomprobante & ",@TOTALDESCUENTO,@TOTALCOMPROBANTE,@FECHAPAGO,@COTIZACION1,@COTIZACION2," & numcomprobante & ", GETDATE()," & codproveedor & "," & modalidad_pago & ",@COTIZACION1,@COTIZACION2,@TOTALCOMPROBANTE,0,@TOTALCOMPROBANTE,@VUELTO)"

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@TOTALDESCUENTO", ValorParametro(totaldescuento))
            cmd.Parameters.AddWithValue("@TOTALCOMPROBANTE", ValorParametro(totalcomprobante))
            cmd.Parameters.AddWithValue("@FECHAPAGO", If(fechapago, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", ValorParametro(cotizacion1))
            cmd.Parameters.AddWithValue("@COTIZACION2", ValorParametro(cotizacion2))
            cmd.Parameters.AddWithValue("@VUELTO", ValorParametro(monto_vuelto))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            codncredito = max.Maximo("CODNCREDITO", "PAGONOTACREDITO")
            If codncredito = 0 Then
                codncredito = 1
            Else
                codncredito = codncredito + 1
            End If

            sql = ""
            sql = "INSERT INTO PAGONOTACREDITO(CODNCREDITO, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE," & _
                    "CODUSUARIO, CODEMPRESA, CODMONEDA, NUMCOMPROBANTE, ESTADO," & _
                    "CODCONCEPTO,TOTALEXENTA, TOTALGRAVADA,TOTALDESCUENTO, TOTALIVA, TOTALCOMPROBANTE," & _
                    "COTIZACION1,COTIZACION2,CODCOMPRA,CODDEVOLUCION,OBSERVACION,CODRALTETIX,CODTIPOPAGO,MON_CODMONEDA,FECHACOMPROBANTE) " & _
                    " VALUES (" & codncredito & ", " & codsucursal & ", " & codproveedor & ", " & _
                    codcomprobante & ", " & codusuario & ", " & codempresa & ", " & codmoneda & ", " & _
                    numcomprobante & ",@ESTADO, " & codconcepto & ", @TOTALEXENTA, " & _
                    "@TOTALGRAVADA, @TOTALDESCUENTO, @TOTALIVA, " & _
                    "@TOTALCOMPROBANTE, @COTIZACION1, @COTIZACION2, " & _
                    codcompra & ",@CODDEVOLUCION, @OBSERVACION," & comprobante & "," & codpais & "," & codmoneda & ",@FECHAPAGO)"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@ESTADO", ValorParametro(estado))
            cmd.Parameters.AddWithValue("@TOTALEXENTA", If(totalexenta, ""))
            cmd.Parameters.AddWithValue("@TOTALGRAVADA", If(totalgravada, ""))
            cmd.Parameters.AddWithValue("@TOTALDESCUENTO", If(totaldescuento, ""))
            cmd.Parameters.AddWithValue("@TOTALIVA", If(totaliva, ""))
            cmd.Parameters.AddWithValue("@TOTALCOMPROBANTE", If(totalcomprobante, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@CODDEVOLUCION", ValorParametro(coddevolucion))
            cmd.Parameters.AddWithValue("@FECHAPAGO", If(fechapago, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'FACTURAPAGOAFECTADA
            If condicion_saldo = False Then
                codafectada = max.Maximo("CODPAGOAFECTADA", "FACTURAPAGOAFECTADA")
                If codafectada = 0 Then
                    codafectada = 1
                Else
                    codafectada = codafectada + 1
                End If
                If condicion_grabar = False Then
                    If detFactura.Rows.Count > 0 Then
                        If i = 0 Then
                        Else
                            If cant_fact > 0 Then
                                cant_fact = cant_fact - 1
                            End If
                        End If
                        Dim o As Integer
                        For o = 0 To detFactura.Rows.Count - 1
                            importe_recibo = detFactura.Rows(o).Item("impRecibo")

                            cant_fact = o
                            If importe_recibo > 0 Then
                                i = 0
                                ivacotizacion = detFactura.Rows(o).Item("COTIZACIONDEBITO")
                                importefTOTALf = detFactura.Rows(o).Item("Importe")
                                aux_cuotaf = detFactura.Rows(o).Item("CUOTA")
                                If importefTOTALf > 0 Then
                                    importef = importefTOTALf
                                    If importef > importe_recibo Then
                                        importef = importe_recibo
                                        importe_recibo = 0
                                    ElseIf importef <= importe_recibo Then
                                        importe_recibo = importe_recibo - importef
                                        calculo = 1
                                    End If
                                    importe_tempf = importef
                                    If calculo = 1 Then
                                        If importefTOTALf < importe_tempf Then
                                            importe_tempf = importefTOTALf
                                            importef = importefTOTALf
                                        End If
                                    End If

                                    codmonedaf = detFactura.Rows(o).Item("CodMoneda")
                                    importeletraf = importef
                                    modnumericof = importe_tempf
                                    importetemp = importef
                                    importe_tempMP = importe_tempf

                                    importetemp = importetemp.Replace(".", "")
                                    importetemp = importetemp.Replace(",", ".")
                                    importe_tempMP = importe_tempMP.Replace(".", "")
                                    importe_tempMP = importe_tempMP.Replace(",", ".")
                                    sql = ""
                                    sql = ""

                                    sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, CODCOMPRA, CODRALTETIX, CODTIPOPAGO, CODMONEDA, IMPORTE, FECGRA) VALUES(" & codafectada & ", " & codusuario & ", " & codempresa & ", " & detFactura.Rows(o).Item("Cuota") & ", " & detFactura.Rows(o).Item("CodCompra") & " , " & comprobante & ", " & " " & codpais & ", " & codmoneda & ", " & importetemp & ", Getdate())"

                                    cmd.CommandText = sql
                                    cmd.ExecuteNonQuery()

                                    sql = ""
                                    sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " & importe_tempMP & " WHERE CODCOMPRA = " & detFactura.Rows(o).Item("CodCompra") & " AND NUMEROCUOTA = " & detFactura.Rows(o).Item("Cuota") & ""
                                    cmd.CommandText = sql
                                    cmd.ExecuteNonQuery()
                                    detFactura.Rows(o).Item("Importe") = detFactura.Rows(o).Item("Importe") - importe_tempf
                                    codafectada = codafectada + 1
                                End If
                            Else
                                i = 1
                                Exit For
                            End If
                        Next
                    End If

                Else
                    If detSaldo.Rows.Count > 0 Then

                        Dim o As Integer
                        For o = 0 To detSaldo.Rows.Count - 1
                            importe_recibo = detSaldo.Rows(o).Item("impRecibo")
                            cant_fact = o
                            If importe_recibo > 0 Then
                                i = 0
                                ivacotizacion = detSaldo.Rows(o).Item("CotizacionDebito")
                                importefTOTALf = detSaldo.Rows(o).Item("Importe")
                                aux_cuotaf = detSaldo.Rows(o).Item("Cuota")
                                If importefTOTALf > 0 Then
                                    importef = importefTOTALf
                                    If importef > importe_recibo Then
                                        importef = importe_recibo
                                        importe_recibo = 0
                                    ElseIf importef <= importe_recibo Then
                                        importe_recibo = importe_recibo - importef
                                        calculo = 1
                                    End If
                                    importe_tempf = importef
                                    If calculo = 1 Then
                                        If importefTOTALf < importe_tempf Then
                                            importe_tempf = importefTOTALf
                                            importef = importefTOTALf
                                        End If
                                    End If

                                    codmonedaf = detSaldo.Rows(o).Item("CodMoneda")
                                    importeletraf = importef
                                    modnumericof = importe_tempf
                                    importetemp = importef
                                    importe_tempMP = importe_tempf
                                    importetemp = importetemp.Replace(".", "")
                                    importetemp = importetemp.Replace(",", ".")
                                    importe_tempMP = importe_tempMP.Replace(".", "")
                                    importe_tempMP = importe_tempMP.Replace(",", ".")

                                    sql = ""
                                    sql = ""
                                    sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, CODCOMPRA, CODRALTETIX, CODTIPOPAGO, CODMONEDA, IMPORTE, FECGRA) VALUES(" & codafectada & ", " & codusuario & ", " & codempresa & ", " & detSaldo.Rows(o).Item("Cuota") & ", " & detSaldo.Rows(o).Item("CodCompra") & " , " & comprobante & ", " & " " & codpais & ", " & codmoneda & ", " & importetemp & ", Getdate())"
                                    cmd.CommandText = sql
                                    cmd.ExecuteNonQuery()

                                    sql = ""
                                    sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " & importe_tempMP & " WHERE CODCOMPRA = " & detSaldo.Rows(o).Item("CodCompra") & " AND NUMEROCUOTA = " & detSaldo.Rows(o).Item("Cuota") & ""
                                    cmd.CommandText = sql
                                    cmd.ExecuteNonQuery()
                                    detSaldo.Rows(o).Item("Importe") = detSaldo.Rows(o).Item("Importe") - importe_tempf
                                    codafectada = codafectada + 1
                                End If
                            Else
                                i = 1
                                Exit For
                            End If
                        Next
                    End If
                End If

            End If

            If InsertardetalleMIVA(detalle_tabla_iva, myTrans, cnn, cmd, codncredito) = True Then

                'AUDITORIA
                sentAuditorias.InsertarMovimiento("Nota de Crédito", _
                sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codsucursal, codempresa), _
                sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codcomprobante, codempresa) & " Proveedor = " & _
                sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codproveedor, codempresa), _
                numcomprobante, _
                sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codempresa), _
                cotizacion1, _
                cotizacion2, _
                fechapago, _
                fechapago, _
                "", _
                totalcomprobante, _
                detFactura.Rows.Count, _
                1, _
                0, _
                0, _
                codusuario, _
                codempresa, _
                cmd)

                myTrans.Commit()
            Else

                myTrans.Rollback("NotaCredito")
            End If
            Return codncredito
        Catch ex As Exception
            Try
                myTrans.Rollback("NotaCredito")
            Catch exRoll As SqlException
                If Not (myTrans.Connection Is Nothing) Then
                    Return Nothing
                End If
            End Try
            Return Nothing
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function


    Public Function Validar_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As Long
        ser = New BD.ABD
        cnn = ser.Abrir()
        Dim validacion As Long
        sql = ""
        sql = "SELECT MAX(" & nombre_campo & ") AS maximo " &
                "FROM " & nombre_tabla & " " &
                "where " & campo_buscado & " = " & variable_ingresada & " "
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                validacion = dr.Item("maximo")
                Return validacion
            Catch ex As Exception
                Return Nothing
            Finally
                dr.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try
    End Function

    Public Function Validar_Saldo(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As Decimal
        ser = New BD.ABD
        cnn = ser.Abrir()
        Dim validacion_saldo As Decimal
        sql = ""
        sql = "SELECT SUM(" & nombre_campo & ") AS SALDO " &
                "FROM " & nombre_tabla & " " &
                "where " & campo_buscado & " = " & variable_ingresada & " "
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                validacion_saldo = dr.Item("SALDO")
                Return validacion_saldo
            Catch ex As Exception
                Return Nothing
            Finally
                dr.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try
    End Function

    Public Function Debitos_Proveedor(ByVal CodProveedor As Long, _
            ByVal CodEmpresa As Long, _
            ByVal codcomprobante As Long, _
            ByVal MonedaRecibo As Long, _
            ByVal Codcompra As Long) As SqlDataReader

        cnn = New SqlConnection
        cnn = ser.Abrir()
        sql = " "

        sql = "DECLARE @EMPRE NUMERIC(9), @CODPROVEEDOR  NUMERIC(18), @CODCOMPRA NUMERIC(18) " & _
        " SET @EMPRE =  " & CodEmpresa & " " & _
        " SET @CODCOMPRA =  " & Codcompra & " " & _
        " SET @CODPROVEEDOR =  " & CodProveedor & " " & _
        " select 'D' as DEBITO, FA.CODCOMPRA, FA.IMPORTECUOTA, FA.SALDOCUOTA, C.CODMONEDA, " & _
        " C.COTIZACION1, C.COTIZACION2, C.CODPROVEEDOR, " & _
        "CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
        "CONVERT(VARCHAR(10),FA.FECHAVCTO,103) AS FECHAVCTO, " & _
        "CONVERT(DATETIME, FA.FECHAVCTO, 103) AS FECHA, " & _
        "FA.NUMEROCUOTA, C.NUMCOMPRA, C.CODCOMPROBANTE," & _
        "CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHAEMISION, " & _
        "CONVERT(VARCHAR(10),FA.FECHAVCTO,103) AS FECHAVENCIMIENTO, " & _
        "ISNULL(FA.SALDOCUOTA*C.COTIZACION1,0) AS SALDOMONEDAPRINCIPAL, " & _
        "isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA " & _
        "FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDA, " & _
        "isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA " & _
        "FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDA, " & _
        "isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO " & _
        "FROM TIPOCOMPROBANTE T WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO, " & _
        "isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE " & _
        "FROM TIPOCOMPROBANTE T WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCOMPROBANTE " & _
        " FROM FACTURAPAGAR FA, COMPRAS C " & _
        " WHERE FA.CODCOMPRA = C.CODCOMPRA " & _
        " AND FA.SALDOCUOTA <> 0 " & _
        " AND C.CODCOMPROBANTE =" & codcomprobante & " " & _
        " AND C.CODMONEDA = " & MonedaRecibo & " " & _
        " AND C.CODPROVEEDOR = @CODPROVEEDOR AND C.CODCOMPRA = @CODCOMPRA " & _
        " AND C.CODEMPRESA = @EMPRE " & _
        " ORDER BY FECHA "

        cmd = New SqlCommand(sql, cnn)

        dr = cmd.ExecuteReader

        Return dr

    End Function

    Public Function eliminar(ByVal codncredito As Long, ByVal codraltetix As Long, ByVal DetFactura As DataTable, ByVal codcompra As Long, ByVal codproveedor As Long, ByVal totalcomprobante As String, ByVal codcomprobante As Long, _
    ByVal numcomprobante As String, ByVal codmoneda As Long, ByVal fechapago As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
    ByVal modalidadpago As String, ByVal detpaganza As DataTable, ByVal codusuario As Long, ByVal codsucursal As Long, ByVal codEmpresa As Long) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        Dim myTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarNotaCredito")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try

            sql = ""
            sql = "DELETE FROM MAGICIVA WHERE CODNCREDITO = " & codncredito & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGONOTACREDITO WHERE CODNCREDITO = " & codncredito & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            If DetFactura.Rows.Count > 0 Then
                Dim i As Integer
                For i = 0 To DetFactura.Rows.Count - 1
                    Dim importef As Decimal
                    Dim importeMRC As Decimal
                    Dim impMaRC As Decimal
                    Dim importefMRC As String
                    importef = DetFactura.Rows(i).Item("Importe")
                    impMaRC = DetFactura.Rows(i).Item("CotizacionDebito")
                    importeMRC = DetFactura.Rows(i).Item("Importe")
                    importefMRC = importef
                    importefMRC = importefMRC.Replace(".", "")
                    importefMRC = importefMRC.Replace(",", ".")
                    sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA+ " & importefMRC & " WHERE CODCOMPRA = " & DetFactura.Rows(i).Item("CodCompra") & " AND NUMEROCUOTA = " & DetFactura.Rows(i).Item("Cuota") & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next

            End If

            sql = ""
            sql = "DELETE FROM FACTURAPAGOAFECTADA WHERE CODRALTETIX  =" & codraltetix & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM RALTETIX WHERE CODRALTETIX =" & codraltetix & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sentAuditorias.InsertarMovimiento("Nota de Crédito", _
                sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codsucursal, codEmpresa), _
                sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codcomprobante, codEmpresa) & " Proveedor= " & _
                sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codproveedor, codEmpresa), _
                numcomprobante, _
                sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), _
                cotizacion1, _
                cotizacion2, _
                fechapago, _
                fechapago, _
                "", _
                totalcomprobante, _
                detpaganza.Rows.Count, _
                0, _
                0, _
                1, _
                codusuario, _
                codEmpresa, _
                cmd)

            myTrans.Commit()


            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("EliminarNotaCredito")
            Catch exRoll As SqlException
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return Nothing
        Finally

            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    Public Function Modificar(ByVal codncredito As Long, ByVal codsucursal As Long, ByVal codproveedor As Long, _
    ByVal codcomprobante As Long, ByVal codusuario As Long, ByVal codempresa As Long, ByVal codmoneda As Long, _
    ByVal numcomprobante As Long, ByVal estado As String, ByVal codconcepto As Long, _
    ByVal totalexenta As String, ByVal totalgravada As String, ByVal totaldescuento As String, _
    ByVal totaliva As String, ByVal totalcomprobante As String, _
    ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
    ByVal codcompra As Long, ByVal coddevolucion As String, ByVal observacion As String) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        Dim myTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarNotaCredito")

        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try


            sql = ""
            sql = "UPDATE PAGONOTACREDITO SET CODUSUARIO = " & codusuario & ", CODSUCURSAL = " & codsucursal & ", CODPROVEEDOR = " & codproveedor & ", " & _
               "CODCOMPROBANTE = " & codcomprobante & ", CODEMPRESA = " & codempresa & ", CODMONEDA = " & codmoneda & ", NUMCOMPROBANTE =" & numcomprobante & ", " & _
               "ESTADO = @ESTADO, CODCONCEPTO =" & codconcepto & ", " & _
               "COTIZACION1 = @COTIZACION1, " & _
               "COTIZACION2 = @COTIZACION2, TOTALEXENTA = @TOTALEXENTA, " & _
               "TOTALGRAVADA = @TOTALGRAVADA, " & _
               "TOTALIVA = @TOTALIVA, " & _
               "TOTALDESCUENTO = @TOTALDESCUENTO, " & _
               " TOTALCOMPROBANTE = @TOTALCOMPROBANTE, " & _
               "CODCOMPRA = " & codcompra & ", " & _
               "CODDEVOLUCION = @CODDEVOLUCION, OBSERVACION = @OBSERVACION WHERE CODNCREDITO = " & codncredito & ""
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@ESTADO", ValorParametro(estado))
            cmd.Parameters.AddWithValue("@COTIZACION1", ValorParametro(cotizacion1))
            cmd.Parameters.AddWithValue("@COTIZACION2", ValorParametro(cotizacion2))
            cmd.Parameters.AddWithValue("@TOTALEXENTA", ValorParametro(totalexenta))
            cmd.Parameters.AddWithValue("@TOTALGRAVADA", ValorParametro(totalgravada))
            cmd.Parameters.AddWithValue("@TOTALIVA", ValorParametro(totaliva))
            cmd.Parameters.AddWithValue("@TOTALDESCUENTO", ValorParametro(totaldescuento))
            cmd.Parameters.AddWithValue("@TOTALCOMPROBANTE", ValorParametro(totalcomprobante))
            cmd.Parameters.AddWithValue("@CODDEVOLUCION", ValorParametro(coddevolucion))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.ExecuteNonQuery()

            myTrans.Commit()


            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Try
                myTrans.Rollback("ModificarNotaCredito")
            Catch exRoll As SqlException
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return Nothing
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    Private Function ValorParametro(ByVal valor As String) As Object
        If valor Is Nothing OrElse String.Equals(valor.Trim(), "NULL", StringComparison.OrdinalIgnoreCase) Then
            Return DBNull.Value
        End If
        Return valor
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CODNCREDITO AS CODNCREDITO FROM PAGONOTACREDITO " & _
                "WHERE CODEMPRESA =" & codigo_empresa & " "
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds

    End Function

    Public Function drfaccob(ByVal codigo_compra As Long) As SqlDataReader
        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""

        sql = "select f.codcompra, f.numerocuota as cuota, f.importecuota as importe, CONVERT(VARCHAR(10), f.fechavcto,103) as vencimiento from facturapagar f where f.codcompra = " & codigo_compra & " "

        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Return dr
        Finally
        End Try
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT RTRIM(NC.CODSUCURSAL) AS CODSUCURSAL," & _
        "RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL," & _
        "RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
        "RTRIM(NC.CODCOMPROBANTE) AS CODCOMPROBANTE, " & _
        "RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE," & _
        "RTRIM(NC.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
        "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(NC.CODPROVEEDOR) AS CODPROVEEDOR, " & _
        "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR," & _
        "RTRIM(NC.ESTADO) AS ESTADO, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(NC.CODMONEDA) AS CODMONEDA," & _
        "RTRIM(M.DESMONEDA) AS DESMONEDA," & _
        "RTRIM(NC.COTIZACION1) AS COTIZACION1, " & _
        "RTRIM(NC.COTIZACION2) AS COTIZACION2, " & _
        "RTRIM(NC.TOTALEXENTA) AS TOTALEXENTA, " & _
        "RTRIM(NC.TOTALGRAVADA) AS TOTALGRAVADA, " & _
        "RTRIM(NC.TOTALDESCUENTO) AS TOTALDESCUENTO, " & _
        "RTRIM(NC.TOTALIVA) AS TOTALIVA, " & _
        "RTRIM(NC.TOTALCOMPROBANTE) AS TOTALCOMPROBANTE, " & _
        "RTRIM(NC.CODCONCEPTO) AS CODCONCEPTO,RTRIM(PC.NUMCONCEPTO) AS NUMCONCEPTO, " & _
        "RTRIM(PC.DESCONCEPTO) AS DESCONCEPTO, " & _
        "RTRIM(NC.OBSERVACION) AS OBSERVACION, " & _
        "RTRIM(C.CODCOMPRA) AS CODCOMPRA, " & _
        "RTRIM(CONVERT(VARCHAR(10),C.FECHACOMPRA,103)) AS FECHACOMPRA," & _
        "RTRIM(C.CODCOMPROBANTE) AS CODCOMPROBANTEREFERENCIA, " & _
        "RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " & _
        "NC.CODRALTETIX AS CODRALTETIX, CONVERT(VARCHAR(10),NC.FECHACOMPROBANTE,103) AS FECHACOMPROBANTE " & _
        " FROM SUCURSAL S, PAGONOTACREDITO NC, TIPOCOMPROBANTE T, " & _
        "PROVEEDOR P, MONEDA M , PAGONCCONCEPTO PC, COMPRAS C" & _
        " WHERE S.CODSUCURSAL = NC.CODSUCURSAL " & _
        "And T.CODCOMPROBANTE = NC.CODCOMPROBANTE " & _
        " And P.CODPROVEEDOR = NC.CODPROVEEDOR " & _
        " AND M.CODMONEDA=NC.CODMONEDA " & _
        " AND NC.CODEMPRESA =" & codigo_empresa & "" & _
        " AND NC.CODNCREDITO =" & codigo_de_busqueda & "" & _
        " AND PC.CODCONCEPTO=NC.CODCONCEPTO" & _
        " AND C.CODCOMPRA=NC.CODCOMPRA "
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

    Public Function DetallesFactura(ByVal codproveedor As Long, ByVal codcomprobante As Long, ByVal codempresa As Long, ByVal numcompra As String) As DataSet
        ser = New BD.ABD
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA,C.CODCOMPRA AS CODCOMPRA, M.DESMONEDA AS DESMONEDA, C.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, C.COTIZACION1 AS COTIZACION1, C.COTIZACION2 AS COTIZACION2 FROM COMPRAS C, MONEDA M WHERE M.CODMONEDA=C.CODMONEDA AND C.CODCOMPROBANTE =" & codcomprobante & " AND CODPROVEEDOR =" & codproveedor & " AND  C.CODEMPRESA =" & codempresa & " AND C.NUMCOMPRA = @NUMCOMPRA "
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@NUMCOMPRA", If(numcompra, ""))
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function


    Public Function DetallesSaldo(ByVal codproveedor As Long, ByVal codempresa As Long, ByVal codcompra As Long, ByVal numerocuota As Long) As DataSet
        ser = New BD.ABD
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        sql = " SELECT FP.SALDOCUOTA AS SALDO, FP.FECHAVCTO AS FECHAVENCIMIENTO, " & _
                "FP.IMPORTECUOTA AS IMPORTECUOTA, " & _
                " isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M " & _
                "WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA =1) AS VARCHAR(40))),'') AS NUMMONEDA, " & _
                " isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA " & _
                "FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = 1) AS VARCHAR(40))),'') AS DESMONEDA, " & _
                "C.CODMONEDA AS CODMONEDA, C.COTIZACION1 AS COTIZACION1, C.COTIZACION2 AS COTIZACION2 " & _
                " FROM FACTURAPAGAR FP, COMPRAS C " & _
                " WHERE FP.CODCOMPRA = C.CODCOMPRA And C.CODEMPRESA = " & codempresa & " And FP.NUMEROCUOTA =" & numerocuota & "" & _
                " And C.CODPROVEEDOR =" & codproveedor & " And C.CODCOMPRA =" & codcompra & " " & _
                " AND FP.CODCOMPRA =" & codcompra & " "
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

    Public Function ComparaSaldo(ByVal CodCompra As Long, ByVal factotal As Decimal, ByVal codempresa As Long) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT ISNULL(SUM(SALDOCUOTA), 0) AS SALDO FROM FACTURAPAGAR " & _
        "WHERE CODEMPRESA = " & codempresa & " AND CODCOMPRA = " & CodCompra & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            While dr.Read
                Dim impsaldo As Decimal
                impsaldo = dr.Item("SALDO")
                If impsaldo = factotal Then
                    Return True
                Else
                    Return False
                End If
            End While
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally
            dr.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    Public Function DecimalPredeterminada(ByVal Codigo_Empresa As Long) As Boolean
        Dim CodDecimal As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT DECIMALES AS DECIMALES " & _
        "FROM MONEDA WHERE PRIORIDAD = 1 " & _
        "AND CODEMPRESA = " & Codigo_Empresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            dr.Read()

            If dr.Item("DECIMALES") = 0 Then
                CodDecimal = False
                Return CodDecimal
            Else
                CodDecimal = True
                Return CodDecimal
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

    End Function

    Private Function InsertardetalleMIVA(ByVal detalleMIVA As DataTable, ByVal myTrans As SqlTransaction, ByVal cnn As SqlConnection, ByVal cmd As SqlCommand, ByVal codigo_buscar As String) As Boolean
        Dim i As Integer
        Dim importe As String
        Dim impuesto As String
        Dim codtemporal As Long
        Try
            For i = 0 To detalleMIVA.Rows.Count - 1

                importe = detalleMIVA.Rows(i).Item("Importe")
                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")

                impuesto = detalleMIVA.Rows(i).Item("Impuesto")
                impuesto = impuesto.Replace(".", "")
                impuesto = impuesto.Replace(",", ".")

                sql = ""
                sql = "INSERT INTO MAGICIVA ( codiva, " & _
                            "importe, " & _
                            "codconcompra," & _
                            "codconventas,codcompra," & _
                            "impuesto,codventa,codncredito) " & _
                            "VALUES (  " & detalleMIVA.Rows(i).Item("Codigo") & ", " & _
                            importe & _
                            ",NULL,NULL,NULL, " & _
                            impuesto & ",NULL, " & codigo_buscar & ")"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception

            MsgBox(ex.Message)
            Return False
        Finally

        End Try
        Return True
    End Function

    Public Function DsRecorrerDescripcionMIVA(ByVal codigo_buscar As String) As DataSet

        cnn = New SqlConnection
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""

        If codigo_buscar <> "" Then
            'cuenta mi iva para debe
            sql = " SELECT MagicIVA.codmagiciva, " & _
            "MagicIVA.codiva, " & _
            "RTRIM(IVA.NUMIVA) AS NUMIVA, " & _
            "RTRIM(IVA.DESIVA) AS DESIVA, " & _
            "IVA.PORCENTAJEIVA, " & _
            "IVA.COHEFICIENTE, " & _
            "  IVA.CUENTADEBE, " & _
            "  (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
            " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
            " IVA.CUENTAHABER, " & _
            "  (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
            " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
            " MagicIVA.importe, " & _
            "  MagicIVA.IMPUESTO " & _
            " FROM MagicIVA, IVA " & _
            " WHERE MagicIVA.codiva = IVA.CODIVA AND " & _
            " MagicIVA.CODNCREDITO = @CODNCREDITO "


        End If
        da = New SqlDataAdapter(sql, cnn)
        If codigo_buscar <> "" Then
            da.SelectCommand.Parameters.AddWithValue("@CODNCREDITO", ValorParametro(codigo_buscar))
        End If
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds

    End Function


    Public Function Raltetix_FacturaAfectada(ByVal codraltetix As Long, ByVal CodEmpresa As Long) As SqlDataReader

        cnn = New SqlConnection
        cnn = ser.Abrir()
        sql = " "

        sql = " DECLARE @EMPRE NUMERIC(9) " & _
        " SET @EMPRE =  " & CodEmpresa & "  " & _
        "   SELECT ISNULL(MAX(FA.CODPAGOAFECTADA),0) AS CODAFECTADA, ISNULL(MAX(FA.CODRALTETIX),0) AS CODRALTETIX, " & _
        " ISNULL(MAX(FA.CODMONEDA),0) AS CODMONEDA, ISNULL(MAX(FA.CODTIPOPAGO),0) AS CODTIPOPAGO,  " & _
        " ISNULL(MAX(FA.NUMEROCUOTA),0) AS NUMEROCUOTA, ISNULL(MAX(FA.CODCOMPRA),0) AS CODCOMPRA,  " & _
        " ISNULL(SUM(FA.IMPORTE),0) AS IMPORTEDEBITO,  " & _
        " isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T, COMPRAS C " & _
        "WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,  " & _
        "  isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T, COMPRAS C " & _
        "WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESCOMPROBANTE,  " & _
        " isnull(rtrim(cast((SELECT C.NUMCOMPRA  FROM COMPRAS C " & _
        "WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMCOMPRA,  " & _
        "  isnull(rtrim(cast((SELECT C.COTIZACION1  FROM COMPRAS C " & _
        "WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION1DEBITO, " & _
        " isnull(rtrim(cast((SELECT C.COTIZACION2  FROM COMPRAS C " & _
        "WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION2DEBITO, " & _
        "isnull(rtrim(cast((SELECT C.CODMONEDA  FROM COMPRAS C " & _
        "WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDADEBITO,  " & _
        " isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M, COMPRAS C " & _
        "WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMMONEDADEB,  " & _
        "  isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M, COMPRAS C " & _
        "WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESMONEDADEB,  " & _
        "  isnull(rtrim(cast((SELECT MAX(CO.CODMONEDA) AS MONEDARECIBO FROM RALTETIX CO " & _
        "WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS CODMONEDARECIBO," & _
        "   isnull(rtrim(cast((SELECT MAX(CO.COTIZACION1MR) AS COTIZACIONRECIBO FROM RALTETIX CO " & _
        "WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS COTIZACIONRECIBO  " & _
        "  FROM FACTURAPAGOAFECTADA FA  " & _
        "  WHERE FA.CODRALTETIX =" & codraltetix & "" & _
        " GROUP BY CODRALTETIX, CODCOMPRA, NUMEROCUOTA "

        cmd = New SqlCommand(sql, cnn)

        dr = cmd.ExecuteReader

        Return dr

    End Function

    Public Function Raltetix_FacturaSaldo(ByVal codraltetix As Long, ByVal CodEmpresa As Long) As SqlDataReader

        cnn = New SqlConnection
        cnn = ser.Abrir()
        sql = " "

        sql = " DECLARE @EMPRE NUMERIC(9) " & _
        " SET @EMPRE =  " & CodEmpresa & "  " & _
        "   SELECT ISNULL(MAX(FA.CODPAGOAFECTADA),0) AS CODAFECTADA, ISNULL(MAX(FA.CODRALTETIX),0) AS CODRALTETIX, " & _
        " ISNULL(MAX(FA.CODMONEDA),0) AS CODMONEDA, ISNULL(MAX(FA.CODTIPOPAGO),0) AS CODTIPOPAGO,  " & _
        " ISNULL(MAX(FA.NUMEROCUOTA),0) AS NUMEROCUOTA, ISNULL(MAX(FA.CODCOMPRA),0) AS CODCOMPRA,  " & _
        " ISNULL(SUM(FA.IMPORTE),0) AS IMPORTEDEBITO,  " & _
        " isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T, COMPRAS C " & _
        "WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,  " & _
        "  isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T, COMPRAS C " & _
        "WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESCOMPROBANTE,  " & _
        " isnull(rtrim(cast((SELECT C.NUMCOMPRA  FROM COMPRAS C " & _
        "WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMCOMPRA,  " & _
        "  isnull(rtrim(cast((SELECT C.COTIZACION1  FROM COMPRAS C " & _
        "WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION1DEBITO, " & _
        " isnull(rtrim(cast((SELECT C.COTIZACION2  FROM COMPRAS C " & _
        "WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION2DEBITO, " & _
        "isnull(rtrim(cast((SELECT C.CODMONEDA  FROM COMPRAS C " & _
        "WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDADEBITO,  " & _
        " isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M, COMPRAS C " & _
        "WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMMONEDADEB,  " & _
        "  isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M, COMPRAS C " & _
        "WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESMONEDADEB,  " & _
        "  isnull(rtrim(cast((SELECT MAX(CO.CODMONEDA) AS MONEDARECIBO FROM RALTETIX CO " & _
        "WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS CODMONEDARECIBO," & _
        "   isnull(rtrim(cast((SELECT MAX(CO.COTIZACION1MR) AS COTIZACIONRECIBO FROM RALTETIX CO " & _
        "WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS COTIZACIONRECIBO  " & _
        "  FROM FACTURAPAGOAFECTADA FA  " & _
        "  WHERE FA.CODRALTETIX =" & codraltetix & "" & _
        " GROUP BY CODRALTETIX, CODCOMPRA, NUMEROCUOTA "

        cmd = New SqlCommand(sql, cnn)

        dr = cmd.ExecuteReader

        Return dr

    End Function
End Class
