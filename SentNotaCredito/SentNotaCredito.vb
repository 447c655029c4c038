Imports System.Data.SqlClient
Imports System.Globalization

Public Class SentNotaCredito
    Dim sql As String
    Dim cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection
    Dim ser As BD.ABD = New BD.ABD
    Dim max As Funcion.Funcion = New Funcion.Funcion
    Dim sentAuditorias As SentAuditoria.Auditoria = New SentAuditoria.Auditoria
    Dim sentFuncion As Funcion.Funcion = New Funcion.Funcion
    Dim sentFuncion2 As Funcion.Cadenas = New Funcion.Cadenas
    Dim ds As DataSet
    Dim myTrans As SqlTransaction
    Dim formato As New CultureInfo("es-PY", True)

    Public Function insertar(ByVal codsucursal As Long, ByVal codproveedor As Long, ByVal codcomprobante As Long, ByVal codusuario As Long, _
                  ByVal codempresa As Long, ByVal codmoneda As Long, ByVal numcomprobante As Long, ByVal estado As String, ByVal codconcepto As Long, _
                  ByVal totalexenta As String, ByVal totalgravada As String, ByVal totaldescuento As String, ByVal totaliva As String, ByVal totalcomprobante As String, _
                  ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                  ByVal codcompra As Long, ByVal coddevolucion As String, ByVal observacion As String, _
                  ByVal detalle_tabla_iva As DataTable, ByVal detFactura As DataTable, ByVal tipopago As String, _
                  ByVal condicion_saldo As Boolean, ByVal condicion_grabar As Boolean, ByVal fechapago As String, _
                  ByVal detpaganza As DataTable, ByVal detSaldo As DataTable, ByVal modalidad_pago As Long, ByVal vuelto As String) As Long
        Dim maxcod As Long
        Dim PAGONC As Long
        Dim pagoafectada As Long
        Dim CodPaganza As Long
        Dim CodModaPago As Long
        Dim CodSancion As Long
        Dim variable_aux_debitos As Integer
        Dim tocando_minimos As Integer
        Dim saldo_guia As Decimal
        Dim debe As Decimal
        Dim pago As Decimal
        Dim Cod_Corp_Afect As Long
        Dim impRecibo As Decimal
        Dim Cotizacion_Debito As Decimal
        Dim SaldoDeb As Decimal
        Dim ImporteDeb As Decimal
        Dim Cuota As Long
        Dim z As Integer
        Dim vuelto_item As Decimal = 0
        Dim pagoItem As Decimal = 0
        Dim z2 As Integer = 0
        Dim CantidadFactura As Long = 0

        cnn = New SqlConnection
        cnn = ser.Abrir

        Dim etiqueta_pago_recibo As String
        Dim saldoRecibo As String

        Dim comando As SqlCommand = cnn.CreateCommand
        Dim transaccion As SqlTransaction
        transaccion = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "NotaCredito")
        comando.Connection = cnn
        comando.Transaction = transaccion
        Try
            '**************** Validar_Tabla ********************
            CodModaPago = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "NC", codempresa)
            ' Maximo de las pagos
            CodPaganza = max.Maximo(" CODRALTETIX", "RALTETIX")
            If CodPaganza = 0 Then
                CodPaganza = 1
            Else
                CodPaganza = CodPaganza + 1
            End If

            If modalidad_pago = 0 Then ' Contado
                etiqueta_pago_recibo = totalcomprobante
            Else ' otro tipo de saldo
                etiqueta_pago_recibo = "0"
            End If

            'Insertando en RALTETIX
            sql = ""
            sql = "INSERT INTO RALTETIX(CODRALTETIX,CODUSUARIO,CODEMPRESA,CODTIPOPAGO,CODMONEDA,CODSUCURSAL,MON_CODMONEDA,CODCOMPROBANTE,TOTALDESCUENTO,IMPORTE,FECHAPAGO,COTIZACION1,COTIZACION2,NUMCOMPROBANTE,FECGRA,CODPROVEEDOR,TIPPAGO,COTIZACION1MR,COTIZACION2MR,SALDO,VUELTOMR,IMPORTERECIBO,SALDORECIBO) " & _
                  "VALUES(" & CodPaganza & "," & codusuario & "," & codempresa & "," & CodModaPago & "," & codmoneda & "," & codsucursal & "," & codmoneda & "," & codcomprobante & ",@totaldescuento,@totalcomprobante,@fechapago,@cotizacion1,@cotizacion2," & numcomprobante & ", GETDATE()," & codproveedor & "," & modalidad_pago & ",@cotizacion1,@cotizacion2,@totalcomprobante,0,@totalcomprobante,@saldorecibo)"
            comando.CommandText = sql
            comando.Parameters.AddWithValue("@fechapago", If(fechapago, ""))
            comando.Parameters.AddWithValue("@totaldescuento", ValorParametro(totaldescuento))
            comando.Parameters.AddWithValue("@totalcomprobante", ValorParametro(totalcomprobante))
            comando.Parameters.AddWithValue("@cotizacion1", ValorParametro(cotizacion1))
            comando.Parameters.AddWithValue("@cotizacion2", ValorParametro(cotizacion2))
            comando.Parameters.AddWithValue("@saldorecibo", ValorParametro(etiqueta_pago_recibo))
            comando.ExecuteNonQuery()
            comando.Parameters.Clear()
            'fin de RALTETIX
            maxcod = max.Maximo("CODNCREDITO", "PAGONOTACREDITO")
            If maxcod = 0 Then
                maxcod = 1
            Else
                maxcod = maxcod + 1
            End If
            sql = ""
            sql = "INSERT INTO PAGONOTACREDITO(CODNCREDITO, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE," & _
            "CODUSUARIO, CODEMPRESA, CODMONEDA, NUMCOMPROBANTE, ESTADO," & _
            "CODCONCEPTO,TOTALEXENTA, TOTALGRAVADA,TOTALDESCUENTO, TOTALIVA, TOTALCOMPROBANTE,COTIZACION1,COTIZACION2,CODCOMPRA,CODDEVOLUCION,OBSERVACION,CODRALTETIX,CODTIPOPAGO,MON_CODMONEDA,FECHACOMPROBANTE) " & _
            " VALUES (" & maxcod & ", " & codsucursal & ", " & codproveedor & ", " & codcomprobante & ", " & codusuario & ", " & _
            codempresa & ", " & codmoneda & ", " & numcomprobante & ",@estado, " & codconcepto & ", @totalexenta, @totalgravada, @totaldescuento, @totaliva, @totalcomprobante, @cotizacion1,@cotizacion2, " & codcompra & ",@coddevolucion, @observacion," & CodPaganza & "," & CodModaPago & "," & codmoneda & ",@fechapago)"
            comando.CommandText = sql
            comando.Parameters.AddWithValue("@estado", ValorParametro(estado))
            comando.Parameters.AddWithValue("@totalexenta", If(totalexenta, ""))
            comando.Parameters.AddWithValue("@totalgravada", If(totalgravada, ""))
            comando.Parameters.AddWithValue("@totaldescuento", If(totaldescuento, ""))
            comando.Parameters.AddWithValue("@totaliva", If(totaliva, ""))
            comando.Parameters.AddWithValue("@totalcomprobante", If(totalcomprobante, ""))
            comando.Parameters.AddWithValue("@cotizacion1", If(cotizacion1, ""))
            comando.Parameters.AddWithValue("@cotizacion2", If(cotizacion2, ""))
            comando.Parameters.AddWithValue("@coddevolucion", ValorParametro(coddevolucion))
            comando.Parameters.AddWithValue("@observacion", If(observacion, ""))
            comando.Parameters.AddWithValue("@fechapago", If(fechapago, ""))
            comando.ExecuteNonQuery()
            comando.Parameters.Clear()

            If condicion_saldo = False Then

                pagoafectada = max.Maximo("CODPAGOAFECTADA", "FACTURAPAGOAFECTADA")
                If pagoafectada = 0 Then
                    pagoafectada = 1
                Else
                    pagoafectada = pagoafectada + 1
                End If

                If condicion_grabar = False Then 'Solo si grabar esta desactivo

                    If detFactura.Rows.Count > 0 Then
                        If tocando_minimos <> 0 Then
                            If variable_aux_debitos > 0 Then
                                variable_aux_debitos = variable_aux_debitos - 1
                            End If

                        End If

                        For z = 0 To detFactura.Rows.Count - 1
                            impRecibo = CDec(detFactura.Rows(z).Item("impRecibo"))
                            variable_aux_debitos = z
                            If impRecibo > 0 Then
                                tocando_minimos = 0

                                Cotizacion_Debito = detFactura.Rows(z).Item("COTIZACIONDEBITO")
                                ImporteDeb = detFactura.Rows(z).Item("Importe")
                                Cuota = detFactura.Rows(z).Item("CUOTA")

                                If ImporteDeb > 0 Then
                                    pago = ImporteDeb
                                    If pago > impRecibo Then
                                        pago = impRecibo
                                        impRecibo = 0
                                    ElseIf pago <= impRecibo Then
                                        impRecibo = impRecibo - pago
                                        saldo_guia = 1
                                    End If

                                    vuelto_item = pago

                                    If saldo_guia = 1 Then
                                        If ImporteDeb < vuelto_item Then
                                            vuelto_item = ImporteDeb
                                            pago = ImporteDeb
                                        End If
                                    End If

                                    Dim CodMonedaBuscado As String
                                    Dim impFactura As String
                                    Dim impRecibos As String
                                    Dim EnvioFactura As String
                                    Dim EnvioRecibos As String

                                    Dim MonedaDebita As String
                                    Dim PagoFactura As String
                                    Dim PagoReccibos As String

                                    MonedaDebita = detFactura.Rows(z).Item("CodMoneda")
                                    impFactura = pago
                                    impRecibos = vuelto_item
                                    EnvioFactura = pago
                                    EnvioRecibos = vuelto_item
                                    EnvioFactura = EnvioFactura.Replace(".", "")
                                    EnvioFactura = EnvioFactura.Replace(",", ".")
                                    EnvioRecibos = EnvioRecibos.Replace(".", "")
                                    EnvioRecibos = EnvioRecibos.Replace(",", ".")

                                    '******** Insertar codigo para PAGOFACTURAAFECTADA
                                    sql = ""
                                    sql = ""
                                    sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, CODCOMPRA, CODRALTETIX, CODTIPOPAGO, CODMONEDA, IMPORTE, FECGRA) " & _
                                     "VALUES(" & pagoafectada & ", " & codusuario & ", " & codempresa & ", " & detFactura.Rows(z).Item("Cuota") & ", " & detFactura.Rows(z).Item("CodCompra") & " , " & CodPaganza & ", " & " " & CodModaPago & ", " & codmoneda & ", " & EnvioFactura & ", Getdate())"

                                    comando.CommandText = sql
                                    comando.ExecuteNonQuery()

                                    sql = ""

                                    sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " & EnvioRecibos & " WHERE CODCOMPRA = " & detFactura.Rows(z).Item("CodCompra") & " AND NUMEROCUOTA = " & detFactura.Rows(z).Item("Cuota") & ""

                                    comando.CommandText = sql
                                    comando.ExecuteNonQuery()

                                    detFactura.Rows(z).Item("Importe") = detFactura.Rows(z).Item("Importe") - vuelto_item

                                    pagoafectada = pagoafectada + 1
                                End If
                            Else
                                tocando_minimos = 1 'Salir del ciclo ahorra procesamiento
                                Exit For
                            End If
                        Next
                    End If
                Else
                    If detSaldo.Rows.Count > 0 Then
                        For z = 0 To detSaldo.Rows.Count - 1
                            impRecibo = CDec(detSaldo.Rows(z).Item("impRecibo"))
                            variable_aux_debitos = z
                            If impRecibo > 0 Then
                                tocando_minimos = 0

                                Cotizacion_Debito = detSaldo.Rows(z).Item("CotizacionDebito")
                                SaldoDeb = detSaldo.Rows(z).Item("Importe")
                                Cuota = detSaldo.Rows(z).Item("Cuota")

                                If SaldoDeb > 0 Then
                                    pago = SaldoDeb
                                    If pago > impRecibo Then
                                        pago = impRecibo
                                        impRecibo = 0
                                    ElseIf pago <= impRecibo Then
                                        impRecibo = impRecibo - pago
                                        saldo_guia = 1
                                    End If
                                    vuelto_item = pago

                                    If saldo_guia = 1 Then
                                        If SaldoDeb < vuelto_item Then
                                            vuelto_item = SaldoDeb
                                            pago = SaldoDeb
                                        End If
                                    End If


                                    Dim CodMonedaBuscado As String
                                    Dim impFactura As String
                                    Dim impRecibos As String
                                    Dim EnvioFactura As String
                                    Dim EnvioRecibos As String

                                    Dim MonedaDebita As String
                                    Dim PagoFactura As String
                                    Dim PagoReccibos As String

                                    MonedaDebita = detSaldo.Rows(z).Item("CodMoneda")
                                    impFactura = pago
                                    impRecibos = vuelto_item
                                    EnvioFactura = pago
                                    EnvioRecibos = vuelto_item
                                    EnvioFactura = EnvioFactura.Replace(".", "")
                                    EnvioFactura = EnvioFactura.Replace(",", ".")
                                    EnvioRecibos = EnvioRecibos.Replace(".", "")
                                    EnvioRecibos = EnvioRecibos.Replace(",", ".")

                                    '******** Insertar codigo para PAGOFACTURAAFECTADA
                                    sql = ""
                                    sql = ""
                                    sql = "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, CODCOMPRA, CODRALTETIX, CODTIPOPAGO, CODMONEDA, IMPORTE, FECGRA) " & _
                                     "VALUES(" & pagoafectada & ", " & codusuario & ", " & codempresa & ", " & detSaldo.Rows(z).Item("Cuota") & ", " & detSaldo.Rows(z).Item("CodCompra") & " , " & CodPaganza & ", " & " " & CodModaPago & ", " & codmoneda & ", " & EnvioFactura & ", Getdate())"

                                    comando.CommandText = sql
                                    comando.ExecuteNonQuery()

                                    sql = ""

                                    sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " & EnvioRecibos & " WHERE CODCOMPRA = " & detSaldo.Rows(z).Item("CodCompra") & " AND NUMEROCUOTA = " & detSaldo.Rows(z).Item("Cuota") & ""

                                    comando.CommandText = sql
                                    comando.ExecuteNonQuery()

                                    detSaldo.Rows(z).Item("Importe") = detSaldo.Rows(z).Item("Importe") - vuelto_item

                                    pagoafectada = pagoafectada + 1
                                End If
                            Else
                                tocando_minimos = 1 'Salir del ciclo ahorra procesamiento
                                Exit For
                            End If 'impRecibo > 0 
                        Next z 'Ciclo For
                    End If
                End If
            End If

            ''Metodos para guardar el detalle
            'Detalle de IVA
            If InsertardetalleMIVA(detalle_tabla_iva, transaccion, cnn, comando, maxcod) = True Then
                sentAuditorias.InsertarMovimiento("Nota de Crédito", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codsucursal, codempresa),
                sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codcomprobante, codempresa) + " Proveedor = " +
                sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codproveedor, codempresa),
               numcomprobante,
                sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codempresa),
                cotizacion1, cotizacion2, fechapago, fechapago, "", totalcomprobante, detFactura.Rows.Count, 1, 0, 0, codusuario, codempresa, comando)

                transaccion.Commit()
            Else
                transaccion.Rollback("NotaCredito")
                Return 0
            End If
            Return maxcod
        Catch ex As Exception
            Try
                transaccion.Rollback("NotaCredito")
            Catch ex2 As SqlException
                If Not transaccion.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            Return 0
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function 'Insertar

    ' Metodo para trae la fecha maximo de insercion para luego validarlo, para el control y actualizacion
    Public Function Validar_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As Long

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT MAX(" & nombre_campo & ") AS maximo FROM " & nombre_tabla & " where " & campo_buscado & " = " & variable_ingresada & " "

            Try
                cmd = New SqlCommand(sql, cnn)
                dr = cmd.ExecuteReader()
                Try
                    dr.Read()
                    Return dr.Item("maximo")
                Catch
                    Return 0
                Finally
                    dr.Close()
                    cnn.Close()
                    ser.Cerrar(cnn)
                End Try
            Finally

            End Try

    End Function 'Validar_Tabla

    Public Function Validar_Saldo(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As Decimal

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT SUM(" & nombre_campo & ") AS SALDO FROM " & nombre_tabla & " where " & campo_buscado & " = " & variable_ingresada & " "

            Try
                cmd = New SqlCommand(sql, cnn)
                dr = cmd.ExecuteReader()
                Try
                    dr.Read()
                    Return dr.Item("SALDO")
                Catch
                    Return 0
                Finally
                    dr.Close()
                    cnn.Close()
                    ser.Cerrar(cnn)
                End Try
            Finally

            End Try

    End Function 'Validar_Saldo

    Public Function Debitos_Proveedor(ByVal CodProveedor As Long, ByVal CodEmpresa As Long, ByVal codcomprobante As Long, ByVal MonedaRecibo As Long, ByVal Codcompra As Long) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = " "

        sql = "DECLARE @EMPRE NUMERIC(9), @CODPROVEEDOR  NUMERIC(18), @CODCOMPRA NUMERIC(18) " & _
               " SET @EMPRE =  " & CodEmpresa & " " & _
               " SET @CODCOMPRA =  " & Codcompra & " " & _
               " SET @CODPROVEEDOR =  " & CodProveedor & " " & _
               " select 'D' as DEBITO, FA.CODCOMPRA, FA.IMPORTECUOTA, FA.SALDOCUOTA, C.CODMONEDA, " & _
               " C.COTIZACION1, C.COTIZACION2, C.CODPROVEEDOR, CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA, CONVERT(VARCHAR(10),FA.FECHAVCTO,103) AS FECHAVCTO, CONVERT(DATETIME, FA.FECHAVCTO, 103) AS FECHA, FA.NUMEROCUOTA, C.NUMCOMPRA, C.CODCOMPROBANTE," & _
               "CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHAEMISION, CONVERT(VARCHAR(10),FA.FECHAVCTO,103) AS FECHAVENCIMIENTO, " & _
               "ISNULL(FA.SALDOCUOTA*C.COTIZACION1,0) AS SALDOMONEDAPRINCIPAL, " & _
                "isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDA, " & _
               "isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDA, " & _
               "isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO, " & _
               "isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND T.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCOMPROBANTE " & _
               " FROM FACTURAPAGAR FA, COMPRAS C " & _
               " WHERE FA.CODCOMPRA = C.CODCOMPRA " & _
               " AND FA.SALDOCUOTA <> 0 " & _
               " AND C.CODCOMPROBANTE =" & codcomprobante & " " & _
               " AND C.CODMONEDA = " & MonedaRecibo & " " & _
               " AND C.CODPROVEEDOR = @CODPROVEEDOR AND C.CODCOMPRA = @CODCOMPRA " & _
               " AND C.CODEMPRESA = @EMPRE " & _
               " ORDER BY FECHA "
        cmd = New SqlCommand(sql, cnn)
        dr = cmd.ExecuteReader()
        Return dr
    End Function

    Public Function eliminar(ByVal codncredito As Long, ByVal codraltetix As Long, ByVal DetFactura As DataTable, ByVal codcompra As Long, _
                             ByVal codproveedor As Long, ByVal totalcomprobante As String, _
                             ByVal codcomprobante As Long, ByVal numcomprobante As String, ByVal codmoneda As Long, _
                             ByVal fechapago As String, ByVal cotizacion1 As String, _
                             ByVal cotizacion2 As String, ByVal modalidadpago As String, _
                             ByVal detpaganza As DataTable, ByVal codusuario As Long, _
                             ByVal codsucursal As Long, ByVal codEmpresa As Long) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim comando As SqlCommand = cnn.CreateCommand
        Dim transaccion As SqlTransaction
        transaccion = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarNotaCredito")
        comando.Connection = cnn
        comando.Transaction = transaccion
        Try
            'ELIMINANDO PRECIPITADAMENTE LA NC
            sql = ""
            sql = "DELETE FROM MAGICIVA WHERE CODNCREDITO = " & codncredito & ""
            comando.CommandText = sql
            comando.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGONOTACREDITO WHERE CODNCREDITO = " & codncredito & ""
            comando.CommandText = sql
            comando.ExecuteNonQuery()

            'Aumentando los DEBITOS de la FACTURAPAGAR por los montos de la PAGONOTACREDITO
            If DetFactura.Rows.Count > 0 Then
                Dim ireg As Integer
                Dim pago As Decimal
                Dim EnvioPago As String
                Dim codigo As Decimal
                Dim debe As Decimal
                For ireg = 0 To DetFactura.Rows.Count - 1
                    pago = CDec(DetFactura.Rows(ireg).Item("Importe"))
                    debe = CDec(DetFactura.Rows(ireg).Item("CotizacionDebito"))
                    codigo = CDec(DetFactura.Rows(ireg).Item("Importe"))
                    EnvioPago = pago
                    EnvioPago = EnvioPago.Replace(".", "")
                    EnvioPago = EnvioPago.Replace(",", ".")
                    sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA+ " & EnvioPago & " WHERE CODCOMPRA = " & DetFactura.Rows(ireg).Item("CodCompra") & " AND NUMEROCUOTA = " & DetFactura.Rows(ireg).Item("Cuota") & ""
                    comando.CommandText = sql
                    comando.ExecuteNonQuery()
                Next
            End If

            sql = ""

            sql = "DELETE FROM FACTURAPAGOAFECTADA WHERE CODRALTETIX  =" & codraltetix & " "
            comando.CommandText = sql
            comando.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM RALTETIX WHERE CODRALTETIX =" & codraltetix & " "
            comando.CommandText = sql
            comando.ExecuteNonQuery()

            sentAuditorias.InsertarMovimiento("Nota de Crédito", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codsucursal, codEmpresa),
                                          sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codcomprobante, codEmpresa) + " Proveedor= " +
                                          sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codproveedor, codEmpresa),
                                          numcomprobante,
                                          sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa),
                                          cotizacion1, cotizacion2, fechapago, fechapago, "", totalcomprobante, detpaganza.Rows.Count, 0, 0, 1, codusuario, codEmpresa, comando)
            transaccion.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                transaccion.Rollback("EliminarNotaCredito")
            Catch ex2 As SqlException
                If Not transaccion.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

    End Function 'Eliminar

    Public Function Modificar(ByVal codncredito As Long, ByVal codsucursal As Long, ByVal codproveedor As Long, ByVal codcomprobante As Long, ByVal codusuario As Long, _
        ByVal codempresa As Long, ByVal codmoneda As Long, ByVal numcomprobante As Long, ByVal estado As String, ByVal codconcepto As Long, _
        ByVal totalexenta As String, ByVal totalgravada As String, ByVal totaldescuento As String, ByVal totaliva As String, ByVal totalcomprobante As String, _
        ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codcompra As Long, _
         ByVal coddevolucion As String, ByVal observacion As String) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim comando As SqlCommand = cnn.CreateCommand
        Dim transaccion As SqlTransaction
        transaccion = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarNotaCredito")
        comando.Connection = cnn
        comando.Transaction = transaccion

        Try
            sql = ""
            sql = "UPDATE PAGONOTACREDITO SET CODUSUARIO = " & codusuario & ", CODSUCURSAL = " & codsucursal & ", CODPROVEEDOR = " & codproveedor & ", " & _
                    "CODCOMPROBANTE = " & codcomprobante & ", CODEMPRESA = " & codempresa & ", CODMONEDA = " & codmoneda & ", " & _
                    "NUMCOMPROBANTE =" & numcomprobante & ", ESTADO = @estado, CODCONCEPTO =" & codconcepto & ", " & _
                    "COTIZACION1 = @cotizacion1, COTIZACION2 = @cotizacion2, " & _
                    "TOTALEXENTA = @totalexenta, TOTALGRAVADA = @totalgravada, TOTALIVA = " & _
                    "@totaliva, TOTALDESCUENTO = @totaldescuento, " & _
                    " TOTALCOMPROBANTE = @totalcomprobante, CODCOMPRA = " & codcompra & ", " & _
                    "CODDEVOLUCION = @coddevolucion, OBSERVACION = @observacion" & _
                    " WHERE CODNCREDITO = " & codncredito & ""
            comando.CommandText = sql
            comando.Parameters.AddWithValue("@estado", ValorParametro(estado))
            comando.Parameters.AddWithValue("@cotizacion1", ValorParametro(cotizacion1))
            comando.Parameters.AddWithValue("@cotizacion2", ValorParametro(cotizacion2))
            comando.Parameters.AddWithValue("@totalexenta", ValorParametro(totalexenta))
            comando.Parameters.AddWithValue("@totalgravada", ValorParametro(totalgravada))
            comando.Parameters.AddWithValue("@totaliva", ValorParametro(totaliva))
            comando.Parameters.AddWithValue("@totaldescuento", ValorParametro(totaldescuento))
            comando.Parameters.AddWithValue("@totalcomprobante", ValorParametro(totalcomprobante))
            comando.Parameters.AddWithValue("@coddevolucion", ValorParametro(coddevolucion))
            comando.Parameters.AddWithValue("@observacion", If(observacion, ""))
            comando.ExecuteNonQuery()

            transaccion.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Try
                transaccion.Rollback("ModificarNotaCredito")
            Catch ex2 As SqlException

                If Not transaccion.Connection Is Nothing Then
                    Return False
                End If
            End Try

            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try


    End Function 'Modificar

    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataSet

        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CODNCREDITO AS CODNCREDITO " &
        "FROM PAGONOTACREDITO WHERE CODEMPRESA =" & codigo_empresa & " "

        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)

        Return ds
    End Function

    Public Function drfaccob(ByVal codigo_compra As Long) As SqlDataReader
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "select f.codcompra, f.numerocuota as cuota, f.importecuota as importe, CONVERT(VARCHAR(10), f.fechavcto,103) as vencimiento from facturapagar f where f.codcompra = " & _
               codigo_compra & " "
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader()
            Return dr
        Finally

        End Try
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet

        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT RTRIM(NC.CODSUCURSAL) AS CODSUCURSAL,RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
               "RTRIM(S.DESSUCURSAL) AS DESSUCURSAL,RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
               "RTRIM(NC.CODCOMPROBANTE) AS CODCOMPROBANTE, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE," & _
               "RTRIM(NC.NUMCOMPROBANTE) AS NUMCOMPROBANTE, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & _
               "RTRIM(NC.CODPROVEEDOR) AS CODPROVEEDOR, RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR," & _
               "RTRIM(NC.ESTADO) AS ESTADO, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(NC.CODMONEDA) AS CODMONEDA," & _
               "RTRIM(M.DESMONEDA) AS DESMONEDA,RTRIM(NC.COTIZACION1) AS COTIZACION1, " & _
               "RTRIM(NC.COTIZACION2) AS COTIZACION2, RTRIM(NC.TOTALEXENTA) AS TOTALEXENTA, " & _
               "RTRIM(NC.TOTALGRAVADA) AS TOTALGRAVADA, RTRIM(NC.TOTALDESCUENTO) AS TOTALDESCUENTO, " & _
               "RTRIM(NC.TOTALIVA) AS TOTALIVA, RTRIM(NC.TOTALCOMPROBANTE) AS TOTALCOMPROBANTE, " & _
               "RTRIM(NC.CODCONCEPTO) AS CODCONCEPTO,RTRIM(PC.NUMCONCEPTO) AS NUMCONCEPTO, " & _
               "RTRIM(PC.DESCONCEPTO) AS DESCONCEPTO, RTRIM(NC.OBSERVACION) AS OBSERVACION, " & _
               "RTRIM(C.CODCOMPRA) AS CODCOMPRA, RTRIM(CONVERT(VARCHAR(10),C.FECHACOMPRA,103)) AS FECHACOMPRA," & _
               "RTRIM(C.CODCOMPROBANTE) AS CODCOMPROBANTEREFERENCIA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " & _
               "NC.CODRALTETIX AS CODRALTETIX, CONVERT(VARCHAR(10),NC.FECHACOMPROBANTE,103) AS FECHACOMPROBANTE " & _
               " FROM SUCURSAL S, PAGONOTACREDITO NC, TIPOCOMPROBANTE T, PROVEEDOR P, MONEDA M , PAGONCCONCEPTO PC, COMPRAS C" & _
               " WHERE S.CODSUCURSAL = NC.CODSUCURSAL And T.CODCOMPROBANTE = NC.CODCOMPROBANTE " & _
               " And P.CODPROVEEDOR = NC.CODPROVEEDOR  AND M.CODMONEDA=NC.CODMONEDA " & _
               " AND NC.CODEMPRESA =" & codigo_empresa & " AND NC.CODNCREDITO =" & codigo_de_busqueda & _
               " AND PC.CODCONCEPTO=NC.CODCONCEPTO AND C.CODCOMPRA=NC.CODCOMPRA "

        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)


        Return ds
    End Function 'Dsrecorrerdescripcion

    Public Function DetallesFactura(ByVal codproveedor As Long, ByVal codcomprobante As Long, ByVal codempresa As Long, ByVal numcompra As String) As DataSet
        ser = New BD.ABD
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""

        sql = "SELECT CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA,C.CODCOMPRA AS CODCOMPRA, M.DESMONEDA AS DESMONEDA, C.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, " & _
              "C.COTIZACION1 AS COTIZACION1, C.COTIZACION2 AS COTIZACION2 " & _
              "FROM COMPRAS C, MONEDA M " & _
              "WHERE M.CODMONEDA=C.CODMONEDA AND C.CODCOMPROBANTE =" & codcomprobante & " " & _
              "AND CODPROVEEDOR =" & codproveedor & " AND  C.CODEMPRESA =" & codempresa & " AND C.NUMCOMPRA =@numcompra "
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@numcompra", If(numcompra, ""))
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)

        Return ds
    End Function 'DetallesFactura

    Public Function DetallesSaldo(ByVal codproveedor As Long, ByVal codempresa As Long, ByVal codcompra As Long, ByVal numerocuota As Long) As DataSet
        ser = New BD.ABD
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        sql = " SELECT FP.SALDOCUOTA AS SALDO, FP.FECHAVCTO AS FECHAVENCIMIENTO, FP.IMPORTECUOTA AS IMPORTECUOTA, " & _
              " isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA =1) AS VARCHAR(40))),'') AS NUMMONEDA, " & _
              " isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M WHERE C.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = 1) AS VARCHAR(40))),'') AS DESMONEDA, C.CODMONEDA AS CODMONEDA, C.COTIZACION1 AS COTIZACION1, C.COTIZACION2 AS COTIZACION2 " & _
              " FROM FACTURAPAGAR FP, COMPRAS C " & _
              " WHERE FP.CODCOMPRA = C.CODCOMPRA And C.CODEMPRESA = " & codempresa & " And FP.NUMEROCUOTA =" & numerocuota & "" & _
              " And C.CODPROVEEDOR =" & codproveedor & "" & _
              " And C.CODCOMPRA =" & codcompra & " " & _
              " AND FP.CODCOMPRA =" & codcompra & " "

        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)

        Return ds
    End Function 'DetallesSaldo

    Public Function ComparaSaldo(ByVal CodCompra As Long, ByVal factotal As Decimal, ByVal codempresa As Long) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT ISNULL(SUM(SALDOCUOTA), 0) AS SALDO FROM FACTURAPAGAR WHERE CODEMPRESA = " & codempresa & " AND CODCOMPRA = " & CodCompra & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader()
            While dr.Read
                Dim aux As Decimal = CDec(dr.Item("SALDO"))
                If aux = factotal Then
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
        'Funcion que TRAE LA DECIMAL PREDETERMINADA
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = " & Codigo_Empresa & ""
        Try
            Try
                cmd = New SqlCommand(sql, cnn)
                dr = cmd.ExecuteReader()
                dr.Read()
                If dr.Item("DECIMALES") = 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Finally
            dr.Close()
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

    Private Function InsertardetalleMIVA(ByVal detalleMIVA As DataTable, ByVal myTrans As SqlTransaction, ByVal cnn As SqlConnection, ByVal cmd As SqlCommand, ByVal codigo_buscar As String) As Boolean
        Dim icant As Integer
        Try
            Dim importeIVA As String
            Dim iva As String

            For icant = 0 To detalleMIVA.Rows.Count - 1
                importeIVA = detalleMIVA.Rows(icant).Item("Importe")
                importeIVA = importeIVA.Replace(".", "")
                importeIVA = importeIVA.Replace(",", ".")

                iva = detalleMIVA.Rows(icant).Item("Impuesto")
                iva = iva.Replace(".", "")
                iva = iva.Replace(",", ".")

                sql = ""
                sql = "INSERT INTO MAGICIVA ( codiva, importe, codconcompra,codconventas,codcompra,impuesto,codventa,codncredito) VALUES (  " & _
                      detalleMIVA.Rows(icant).Item("Codigo") & ", " & importeIVA & ",NULL,NULL,NULL, " & iva & ",NULL, " & codigo_buscar & ")"

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally

        End Try
        Return True
    End Function 'Insertardetallemiva

    Public Function DsRecorrerDescripcionMIVA(ByVal codigo_buscar As String) As DataSet

        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        If codigo_buscar <> "" Then
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
                  " IVA.CUENTADEBE,  " & _
                  " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
                  " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
                  " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
                  " IVA.CUENTAHABER,  " & _
                  " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
                  " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
                  " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
                  " MagicIVA.importe,  " & _
                  " MagicIVA.IMPUESTO " & _
                  " FROM MagicIVA, IVA " & _
                  " WHERE MagicIVA.codiva = IVA.CODIVA AND  MagicIVA.CODNCREDITO = " & codigo_buscar & " "

        End If

        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)


        Return ds
    End Function 'DsRecorrerDescripcionMIVA

    'Cargar Raltetix
    Public Function Raltetix_FacturaAfectada(ByVal codraltetix As Long, ByVal CodEmpresa As Long) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = " "

        sql = " DECLARE @EMPRE NUMERIC(9) " & _
               " SET @EMPRE =  " & CodEmpresa & " " & _
               "    SELECT ISNULL(MAX(FA.CODPAGOAFECTADA),0) AS CODAFECTADA, ISNULL(MAX(FA.CODRALTETIX),0) AS CODRALTETIX, " & _
               " ISNULL(MAX(FA.CODMONEDA),0) AS CODMONEDA, ISNULL(MAX(FA.CODTIPOPAGO),0) AS CODTIPOPAGO,  " & _
               " ISNULL(MAX(FA.NUMEROCUOTA),0) AS NUMEROCUOTA, ISNULL(MAX(FA.CODCOMPRA),0) AS CODCOMPRA,  " & _
               " ISNULL(SUM(FA.IMPORTE),0) AS IMPORTEDEBITO,  " & _
               " isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T, COMPRAS C WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,   " & _
               " isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T, COMPRAS C WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESCOMPROBANTE,  " & _
               " isnull(rtrim(cast((SELECT C.NUMCOMPRA  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMCOMPRA,   " & _
               " isnull(rtrim(cast((SELECT C.COTIZACION1  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION1DEBITO, " & _
               " isnull(rtrim(cast((SELECT C.COTIZACION2  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION2DEBITO," & _
               " isnull(rtrim(cast((SELECT C.CODMONEDA  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDADEBITO,  " & _
               " isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M, COMPRAS C WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMMONEDADEB,   " & _
               " isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M, COMPRAS C WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESMONEDADEB,   " & _
               " isnull(rtrim(cast((SELECT MAX(CO.CODMONEDA) AS MONEDARECIBO FROM RALTETIX CO WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS CODMONEDARECIBO, " & _
               " isnull(rtrim(cast((SELECT MAX(CO.COTIZACION1MR) AS COTIZACIONRECIBO FROM RALTETIX CO WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS COTIZACIONRECIBO   " & _
               " FROM FACTURAPAGOAFECTADA FA   " & _
               " WHERE FA.CODRALTETIX =" & codraltetix & "" & _
               " GROUP BY CODRALTETIX, CODCOMPRA, NUMEROCUOTA "

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader()
            Return dr

    End Function 'Raltetixfacturapagoafectada
    ' Cargar paganzaPagoDetalle 
    Public Function Raltetix_FacturaSaldo(ByVal codraltetix As Long, ByVal CodEmpresa As Long) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = " "
        sql = " DECLARE @EMPRE NUMERIC(9) " & _
               " SET @EMPRE =  " & CodEmpresa & " " & _
               "    SELECT ISNULL(MAX(FA.CODPAGOAFECTADA),0) AS CODAFECTADA, ISNULL(MAX(FA.CODRALTETIX),0) AS CODRALTETIX, " & _
               " ISNULL(MAX(FA.CODMONEDA),0) AS CODMONEDA, ISNULL(MAX(FA.CODTIPOPAGO),0) AS CODTIPOPAGO,  " & _
               " ISNULL(MAX(FA.NUMEROCUOTA),0) AS NUMEROCUOTA, ISNULL(MAX(FA.CODCOMPRA),0) AS CODCOMPRA,  " & _
               " ISNULL(SUM(FA.IMPORTE),0) AS IMPORTEDEBITO,  " & _
               " isnull(rtrim(cast((SELECT RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO FROM TIPOCOMPROBANTE T, COMPRAS C WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMTIPOCOMPRO,   " & _
               " isnull(rtrim(cast((SELECT RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE FROM TIPOCOMPROBANTE T, COMPRAS C WHERE C.CODCOMPROBANTE = T.CODCOMPROBANTE AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESCOMPROBANTE,  " & _
               " isnull(rtrim(cast((SELECT C.NUMCOMPRA  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMCOMPRA,   " & _
               " isnull(rtrim(cast((SELECT C.COTIZACION1  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION1DEBITO, " & _
               " isnull(rtrim(cast((SELECT C.COTIZACION2  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS COTIZACION2DEBITO," & _
               " isnull(rtrim(cast((SELECT C.CODMONEDA  FROM COMPRAS C WHERE C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS CODMONEDADEBITO,  " & _
               " isnull(rtrim(cast((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M, COMPRAS C WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS NUMMONEDADEB,   " & _
               " isnull(rtrim(cast((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M, COMPRAS C WHERE C.CODMONEDA = M.CODMONEDA AND C.CODEMPRESA = @EMPRE AND MAX(FA.CODCOMPRA)= C.CODCOMPRA) AS VARCHAR(40))),'') AS DESMONEDADEB,   " & _
               " isnull(rtrim(cast((SELECT MAX(CO.CODMONEDA) AS MONEDARECIBO FROM RALTETIX CO WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS CODMONEDARECIBO, " & _
               " isnull(rtrim(cast((SELECT MAX(CO.COTIZACION1MR) AS COTIZACIONRECIBO FROM RALTETIX CO WHERE CO.CODEMPRESA = @EMPRE AND MAX(FA.CODRALTETIX)= CO.CODRALTETIX GROUP BY CODRALTETIX) AS VARCHAR(40))),'') AS COTIZACIONRECIBO   " & _
               " FROM FACTURAPAGOAFECTADA FA   " & _
               " WHERE FA.CODRALTETIX =" & codraltetix & "" & _
               " GROUP BY CODRALTETIX, CODCOMPRA, NUMEROCUOTA "

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader()
            Return dr

    End Function 'Raltetixfacturasaldo
End Class
