Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports BaseDeDatos.ClsConexion
Imports SentAuditoria.ClsAuditoria
Imports Funcion
Imports System.Math
Partial Public Class Raltetix
    Public Function Insertar_Recibo(ByVal CodUsuario As Long, ByVal CodSucursal As Long, ByVal CodEmpresa As Long, ByVal CodComprobante As Long, ByVal NumComprobante As String, ByVal TipoPago As String, ByVal FECHAPAGO As String, ByVal TotalDescuento As String, ByVal CodMoneda As Long, ByVal Cotizacion1MR As String, ByVal Cotizacion2MR As String, ByVal CodProveedor As Long, ByVal detFormaPago As DataTable, ByVal DetFactura As DataTable, ByVal DetCheque As DataTable, ByVal canDecimalRecibo As Integer, ByVal Vuelto As String, ByVal ImporteRecibo As String, Optional ByVal codplanilla As Long = 0) As Long
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim Cmd As SqlCommand = cnn.CreateCommand()
        Dim tranSQL As SqlTransaction
        Dim CodIngreso As Long = 0
        tranSQL = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GeneraPago")
        ' Must assign both transaction object and connection
        ' to Command object for a pending local transaction
        Cmd.Connection = cnn
        Cmd.Transaction = tranSQL
        Dim CodRaltetix As Long = 0
        Dim codCaja As Long = 0
        Dim importe As Decimal
        Dim MonedaDC As Decimal
        Dim CotDC As Decimal
        Dim SalDC As Decimal
        Dim diedolar As Decimal
        Dim codPago As Long
        Dim parMoneda As Integer
        Try
            Dim wr As Integer
            Dim NumRec As Integer = 0
            Dim I As Integer = 0
            Dim iCod As Integer = 0
            importe = CType(ImporteRecibo, Decimal)
            Dim I2 As Integer = 0
            Dim hay As Integer
            Dim vueltopaganza As String

            If TipoPago = 0 Then
                vueltopaganza = ImporteRecibo
            Else
                vueltopaganza = 0
            End If
            If detFormaPago.Rows.Count > 0 Then
                Dim CodTipoPago As Long
                Dim codMonedaForma As Integer
                Dim tmp_DetFormaPago As String
                For wI3 As Integer = 0 To detFormaPago.Rows.Count - 1
                    tmp_DetFormaPago = detFormaPago.Rows(wI3)("importe")
                    codMonedaForma = CType(detFormaPago.Rows(wI3)("CodMoneda"), Integer)
                    sql = "select isnull(CODRALTETIX,0) as existe from RALTETIX where CODRALTETIX = " & CodRaltetix.ToString & " and MON_CODMONEDA = " & detFormaPago.Rows(wI3)("CodMoneda") & " and CODTIPOPAGO = " & detFormaPago.Rows(wI3)("CodTipoPago") & " AND CODEMPRESA = " & CodEmpresa & ""
                    Cmd.CommandText = sql
                    dr = Cmd.ExecuteReader
                    Dim existe As Integer = 0
                    Try
                        dr.Read()
                        If dr("existe") = 0 Then
                            existe = 0
                        Else
                            existe = 1
                        End If
                    Catch ex As Exception
                    Finally
                        dr.Close()
                    End Try
                    CodTipoPago = CType(detFormaPago.Rows(wI3)("CodTipoPago"), Long)
                    tmp_DetFormaPago = tmp_DetFormaPago.Replace(".", "")
                    tmp_DetFormaPago = tmp_DetFormaPago.Replace(",", ".")
                    Dim temp_cotizacion1 As String = detFormaPago.Rows(wI3)("cotizacion1")
                    Dim temp_cotizacion2 As String = detFormaPago.Rows(wI3)("cotizacion2")
                    temp_cotizacion1 = temp_cotizacion1.Replace(".", "")
                    temp_cotizacion1 = temp_cotizacion1.Replace(",", ".")
                    temp_cotizacion2 = temp_cotizacion2.Replace(".", "")
                    temp_cotizacion2 = temp_cotizacion2.Replace(",", ".")
                    If existe = 0 Then
                        If codplanilla = 0 Then
                            sql = ""
                            sql = "DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf &
                                "SET @CODIGO = " & CodRaltetix.ToString & " " & vbCrLf &
                                "IF @CODIGO = 0 " & vbCrLf &
                                "   BEGIN " & vbCrLf &
                                "       SET @CODIGO = (SELECT ISNULL(MAX(CODRALTETIX), 0) + 1 FROM RALTETIX WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf &
                                "   END " & vbCrLf &
                                " INSERT INTO RALTETIX(CODRALTETIX, CODUSUARIO, CODEMPRESA, CODTIPOPAGO, CODPROVEEDOR, MON_CODMONEDA, " & vbCrLf &
                                " CODSUCURSAL, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, TOTALDESCUENTO, TIPPAGO, IMPORTE, SALDO, " & vbCrLf &
                                " FECHAPAGO, COTIZACION1, COTIZACION2, COTIZACION1MR, COTIZACION2MR, FECGRA, VUELTOMR,IMPORTERECIBO, SALDORECIBO)" &
                                vbCrLf &
                                " VALUES(@CODIGO," & CodUsuario & ", " & CodEmpresa & ", " & detFormaPago.Rows(wI3)("CodTipoPago") & ", " & vbCrLf &
                                " " & CodProveedor & ", " & detFormaPago.Rows(wI3)("CODMONEDA") & ", " & CodSucursal & ", " & CodMoneda & ", " & vbCrLf &
                                " " & CodComprobante & ", @NUMCOMPROBANTE, @TOTALDESCUENTO, @TIPPAGO, @IMPORTE, " &
                                vbCrLf &
                                " @IMPORTE, @FECHAPAGO, @COTIZACION1, @COTIZACION2, " &
                                "@COTIZACION1MR , @COTIZACION2MR , " & " GETDATE(), @VUELTOMR, @IMPORTERECIBO, @SALDORECIBO" &
                                ")" & vbCrLf &
                                " SELECT @CODIGO AS CODIGO "
                            Cmd.CommandText = sql
                            Cmd.Parameters.Clear()
                            Cmd.Parameters.Add("@FECHAPAGO", SqlDbType.VarChar).Value = FECHAPAGO
                            Cmd.Parameters.Add("@NUMCOMPROBANTE", SqlDbType.VarChar).Value = NumComprobante
                            Cmd.Parameters.Add("@TOTALDESCUENTO", SqlDbType.VarChar).Value = TotalDescuento
                            Cmd.Parameters.Add("@TIPPAGO", SqlDbType.VarChar).Value = TipoPago
                            Cmd.Parameters.Add("@IMPORTE", SqlDbType.VarChar).Value = tmp_DetFormaPago
                            Cmd.Parameters.Add("@COTIZACION1", SqlDbType.VarChar).Value = temp_cotizacion1
                            Cmd.Parameters.Add("@COTIZACION2", SqlDbType.VarChar).Value = temp_cotizacion2
                            Cmd.Parameters.Add("@COTIZACION1MR", SqlDbType.VarChar).Value = Cotizacion1MR
                            Cmd.Parameters.Add("@COTIZACION2MR", SqlDbType.VarChar).Value = Cotizacion2MR
                            Cmd.Parameters.Add("@VUELTOMR", SqlDbType.VarChar).Value = Vuelto
                            Cmd.Parameters.Add("@IMPORTERECIBO", SqlDbType.VarChar).Value = ImporteRecibo
                            Cmd.Parameters.Add("@SALDORECIBO", SqlDbType.VarChar).Value = vueltopaganza
                            Cmd.CommandTimeOut = 900000000
                            dr = Cmd.ExecuteReader
                            If dr.HasRows Then
                                dr.Read()
                                CodRaltetix = dr("CODIGO")
                                dr.Close()
                            End If
                        Else
                            sql = ""
                            sql = "DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf &
                                "SET @CODIGO = " & CodRaltetix.ToString & " " & vbCrLf &
                                "IF @CODIGO = 0 " & vbCrLf &
                                "   BEGIN " & vbCrLf &
                                "       SET @CODIGO = (SELECT ISNULL(MAX(CODRALTETIX), 0) + 1 FROM RALTETIX WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf &
                                "   END " & vbCrLf &
                                " INSERT INTO RALTETIX(CODRALTETIX, CODUSUARIO, CODEMPRESA, CODTIPOPAGO, CODPROVEEDOR, MON_CODMONEDA, " & vbCrLf &
                                " CODSUCURSAL, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, TOTALDESCUENTO, TIPPAGO, IMPORTE, SALDO, " & vbCrLf &
                                " FECHAPAGO, COTIZACION1, COTIZACION2, COTIZACION1MR, COTIZACION2MR, FECGRA, VUELTOMR,IMPORTERECIBO, " & vbCrLf &
                                " SALDORECIBO, CODPLANILLA) VALUES(@CODIGO," & CodUsuario & ", " & CodEmpresa & ", " & detFormaPago.Rows(wI3)("CodTipoPago") &
                                ", " & vbCrLf &
                                " " & CodProveedor & ", " & detFormaPago.Rows(wI3)("CODMONEDA") & ", " & CodSucursal & ", " & CodMoneda & ", " & vbCrLf &
                                " " & CodComprobante & ", @NUMCOMPROBANTE, @TOTALDESCUENTO, @TIPPAGO, @IMPORTE" &
                                ", " & vbCrLf &
                                " @IMPORTE, @FECHAPAGO,  @COTIZACION1, @COTIZACION2, " &
                                "@COTIZACION1MR , " & vbCrLf &
                                " @COTIZACION2MR , GETDATE(), @VUELTOMR, @IMPORTERECIBO, @SALDORECIBO, " & codplanilla & ")" &
                                vbCrLf &
                                " SELECT @CODIGO AS CODIGO "
                            Cmd.CommandText = sql
                            Cmd.Parameters.Clear()
                            Cmd.Parameters.Add("@FECHAPAGO", SqlDbType.VarChar).Value = FECHAPAGO
                            Cmd.Parameters.Add("@NUMCOMPROBANTE", SqlDbType.VarChar).Value = NumComprobante
                            Cmd.Parameters.Add("@TOTALDESCUENTO", SqlDbType.VarChar).Value = TotalDescuento
                            Cmd.Parameters.Add("@TIPPAGO", SqlDbType.VarChar).Value = TipoPago
                            Cmd.Parameters.Add("@IMPORTE", SqlDbType.VarChar).Value = tmp_DetFormaPago
                            Cmd.Parameters.Add("@COTIZACION1", SqlDbType.VarChar).Value = temp_cotizacion1
                            Cmd.Parameters.Add("@COTIZACION2", SqlDbType.VarChar).Value = temp_cotizacion2
                            Cmd.Parameters.Add("@COTIZACION1MR", SqlDbType.VarChar).Value = Cotizacion1MR
                            Cmd.Parameters.Add("@COTIZACION2MR", SqlDbType.VarChar).Value = Cotizacion2MR
                            Cmd.Parameters.Add("@VUELTOMR", SqlDbType.VarChar).Value = Vuelto
                            Cmd.Parameters.Add("@IMPORTERECIBO", SqlDbType.VarChar).Value = ImporteRecibo
                            Cmd.Parameters.Add("@SALDORECIBO", SqlDbType.VarChar).Value = vueltopaganza
                            Cmd.CommandTimeOut = 900000000
                            dr = Cmd.ExecuteReader
                            If dr.HasRows Then
                                dr.Read()
                                CodRaltetix = dr("CODIGO")
                                dr.Close()
                            End If
                        End If
                    Else
                        sql = ""
                        sql =
                            "UPDATE RALTETIX SET IMPORTE = IMPORTE + @IMPORTE, SALDO = SALDO + @IMPORTE" &
                            " WHERE CODRALTETIX = " & CodRaltetix.ToString & " and MON_CODMONEDA = " & detFormaPago.Rows(wI3)("CodMoneda") &
                            " and CODTIPOPAGO = " & detFormaPago.Rows(wI3)("CodTipoPago") & " AND CODEMPRESA = " & CodEmpresa & ""
                        Cmd.CommandText = sql
                        Cmd.Parameters.Clear()
                        Cmd.Parameters.Add("@IMPORTE", SqlDbType.VarChar).Value = tmp_DetFormaPago
                        Cmd.CommandTimeOut = 900000000
                        Cmd.ExecuteNonQuery()
                    End If
                    parMoneda = CType(detFormaPago.Rows(wI3)("DecimalMonedaPrincipal"), Integer)
                    Dim tempestadoEfectivo As Long = sentfuncion.Validar_Tabla("TIPOEFECTIVO", "TIPOPAGO", "CODTIPOPAGO",
                                                                               detFormaPago.Rows(wI3)("CODTIPOPAGO"), CodEmpresa)
                    If tempestadoEfectivo = 1 Then
                        Dim tempCOD_FP As String = detFormaPago.Rows(wI3)("importe")
                        tempCOD_FP = tempCOD_FP.Replace(".", "")
                        tempCOD_FP = tempCOD_FP.Replace(",", ".")
                        Dim asuntoForma As String = ""
                        asuntoForma = "GASTO: " & NumComprobante &
                                      " - " & sentfuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)",
                                                                            "PROVEEDOR", "CODPROVEEDOR",
                                                                            CodProveedor, CodEmpresa)
                        If asuntoForma.Length > 100 Then
                            asuntoForma = asuntoForma.Substring(0, 100)
                        End If
                        sql = ""
                        sql =
                            "DECLARE @NUMERO AS NUMERIC(18) " &
                            " SET @NUMERO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM CAJAEGRESOS WITH (UPDLOCK, HOLDLOCK)) " &
                            "INSERT INTO CAJAEGRESOS(CODEGRESO, CODTIPOEGRESO, NUMCAJA, CODRALTETIX, IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2, " &
                            " FECHAMOVIMIENTO, OBSERVACION,  FECGRA, CODUSUARIO, CODEMPRESA, codforcobro) " &
                            "VALUES(@NUMERO, " & detFormaPago.Rows(wI3)("CODCONCEPTO") & ", " & detFormaPago.Rows(wI3)("NUMCAJA") & "," &
                            CodRaltetix & ", " &
                            " @IMPORTE, " &
                            " " & detFormaPago.Rows(wI3)("CODMONEDA") & ", @COTIZACION1, @COTIZACION2, " &
                            "@FECHAPAGO, " &
                            " @OBSERVACION, GETDATE(), " & CodUsuario & ", " & CodEmpresa &
                            " , (SELECT CODFORCOBRO FROM TIPOPAGO WHERE CODTIPOPAGO = " & detFormaPago.Rows(wI3)("CODTIPOPAGO") & ") ) " &
                            "SELECT @NUMERO AS NUMERO "
                        Cmd.CommandText = sql
                        Cmd.Parameters.Clear()
                        Cmd.Parameters.Add("@FECHAPAGO", SqlDbType.VarChar).Value = FECHAPAGO
                        Cmd.Parameters.Add("@OBSERVACION", SqlDbType.VarChar).Value = asuntoForma
                        Cmd.Parameters.Add("@IMPORTE", SqlDbType.VarChar).Value = tempCOD_FP
                        Cmd.Parameters.Add("@COTIZACION1", SqlDbType.VarChar).Value = temp_cotizacion1
                        Cmd.Parameters.Add("@COTIZACION2", SqlDbType.VarChar).Value = temp_cotizacion2
                        Cmd.CommandTimeOut = 900000000
                        dr = Cmd.ExecuteReader
                        If dr.HasRows Then
                            dr.Read()
                            codCaja = dr("NUMERO")
                            dr.Close()
                        End If
                    End If
                Next
                If DetFactura.Rows.Count > 0 Then
                    If Not NumRec = 0 Then
                        If I > 0 Then
                            I = I - 1
                        End If
                    End If
                    For wI As Integer = 0 To DetFactura.Rows.Count - 1
                        MonedaDC = CType(DetFactura.Rows(wI)("impRecibo"), Decimal)
                        I = wI
                        If MonedaDC > 0 Then
                            NumRec = 0
                            Dim wCodMonedaMax As Long = CType(DetFactura.Rows(wI)("CODMONEDA"), Long)
                            CotDC = CType(DetFactura.Rows(wI)("COTIZACIONDEBITO"), Decimal)
                            Dim totalOrigen As Decimal = CType(DetFactura.Rows(wI)("Importe"), Decimal)
                            SalDC = CType(DetFactura.Rows(wI)("SALDOMONEDAPRINCIPAL"), Decimal)
                            Dim idFac As Long = CType(DetFactura.Rows(wI)("CUOTA"), Long)
                            diedolar = CType(DetFactura.Rows(wI)("CotizacionDia"), Decimal)
                            Dim deciPago As Integer = CType(DetFactura.Rows(wI)("CantidadDecimales"), Integer)
                            If totalOrigen > 0 Then
                                importe = totalOrigen
                                If importe > MonedaDC Then
                                    importe = MonedaDC
                                    MonedaDC = 0
                                Else
                                    If importe <= MonedaDC Then
                                        MonedaDC = MonedaDC - importe
                                        hay = 1
                                    End If
                                End If
                                Dim moneda As Decimal = importe
                                If hay = 1 Then
                                    If totalOrigen < moneda Then
                                        moneda = totalOrigen
                                        importe = totalOrigen
                                    End If
                                End If
                                Dim codprove As String = CType(DetFactura.Rows(wI)("CodMoneda"), String)
                                Dim VarCotCom1 As String
                                Dim VarCotCom2 As String
                                Dim tmpImporteDebito As String = importe
                                Dim tmpImporteDebito2 As String = moneda
                                VarCotCom1 = importe
                                VarCotCom2 = moneda
                                VarCotCom1 = VarCotCom1.Replace(".", "")
                                VarCotCom1 = VarCotCom1.Replace(",", ".")
                                VarCotCom2 = VarCotCom2.Replace(".", "")
                                VarCotCom2 = VarCotCom2.Replace(",", ".")
                                sql = ""
                                sql = "SELECT MAX(CODPAGOAFECTADA)AS MAXAFECTADA FROM FACTURAPAGOAFECTADA WITH (UPDLOCK, HOLDLOCK) "
                                Cmd.CommandText = sql
                                Cmd.CommandTimeOut = 900000000
                                dr = Cmd.ExecuteReader
                                Try
                                    dr.Read()
                                    codPago = dr("MAXAFECTADA") + 1
                                Catch ex As Exception
                                Finally
                                    dr.Close()
                                    If codPago = 0 Then
                                        codPago = 1
                                    End If
                                End Try
                                sql = ""
                                sql =
                                    "INSERT INTO FACTURAPAGOAFECTADA(CODPAGOAFECTADA, CODUSUARIO, CODEMPRESA, NUMEROCUOTA, CODCOMPRA, CODRALTETIX, CODTIPOPAGO, " &
                                    "CODMONEDA, IMPORTE, FECGRA) " &
                                    "VALUES(" & codPago & ", " & CodUsuario & ", " & CodEmpresa & ", " & DetFactura.Rows(wI)("Cuota") & ", " &
                                    DetFactura.Rows(wI)("CodCompra") & " , " & CodRaltetix & ", " & " " & CodTipoPago & ", " & codMonedaForma &
                                    ", " & VarCotCom1 & ", Getdate())"
                                Cmd.CommandText = sql
                                Cmd.ExecuteNonQuery()
                                sql = ""
                                sql = "UPDATE FACTURAPAGAR SET SALDOCUOTA = SALDOCUOTA- " & VarCotCom2 & " WHERE CODCOMPRA = " &
                                      DetFactura.Rows(wI)("CodCompra") &
                                      " AND NUMEROCUOTA = " & DetFactura.Rows(wI)("Cuota") & ""
                                Cmd.CommandText = sql
                                Cmd.CommandTimeOut = 900000000
                                Cmd.ExecuteNonQuery()
                                DetFactura.Rows(wI)("Importe") = DetFactura.Rows(wI)("Importe") - moneda
                            End If
                        Else
                            NumRec = 1
                            Exit For
                        End If
                    Next
                End If
                If DetCheque.Rows.Count > 0 Then
                    Dim codcheque As Long = 1
                    For I = 0 To DetCheque.Rows.Count - 1
                        Dim tempCOD_FP As String = DetCheque.Rows(I)("importe")
                        tempCOD_FP = tempCOD_FP.Replace(".", "")
                        tempCOD_FP = tempCOD_FP.Replace(",", ".")
                        Dim temp_cotizacion1 As String = DetCheque.Rows(I)("cotizacion1")
                        Dim temp_cotizacion2 As String = DetCheque.Rows(I)("cotizacion2")
                        temp_cotizacion1 = temp_cotizacion1.Replace(".", "")
                        temp_cotizacion2 = temp_cotizacion2.Replace(".", "")
                        sql = ""
                        sql =
                            "INSERT INTO CHEQUEEMITIDO(CODEMPRESA, NUMEROCHEQUE, CODUSUARIO, CODMONEDA, " & " CODSUCURSAL, CODRALTETIX, PAG_CODMONEDA, " &
                            "CODTIPOPAGO, CODBANCO, " & " FECHAVCTO, IMPORTE, BENEFICIARIO, COTIZACION1, COTIZACION2, " & " FECGRA)  VALUES (" & CodEmpresa &
                            ", @NUMEROCHEQUE," & CodUsuario & " , " & " " & CodMoneda & ", " & CodSucursal &
                            ", " & CodRaltetix & ", " & DetCheque.Rows(I)("codmoneda") &
                            " ,  " &
                            " " & DetCheque.Rows(I)("codTipoFP") & ", " & " " & DetCheque.Rows(I)("codbanco") & ", " & "@FECHAVCTO" &
                            ", " &
                            "@IMPORTE, " & "@BENEFICIARIO," & "@COTIZACION1" &
                            ", " &
                            "@COTIZACION2" & ", " & " GETDATE() )"
                        Cmd.CommandText = sql
                        Cmd.Parameters.Clear()
                        Cmd.Parameters.Add("@NUMEROCHEQUE", SqlDbType.VarChar).Value = "" & DetCheque.Rows(I)("numerocheque")
                        Cmd.Parameters.Add("@FECHAVCTO", SqlDbType.VarChar).Value = "" & DetCheque.Rows(I)("Vencimiento")
                        Cmd.Parameters.Add("@BENEFICIARIO", SqlDbType.VarChar).Value = "" & DetCheque.Rows(I)("Beneficiario")
                        Cmd.Parameters.Add("@IMPORTE", SqlDbType.VarChar).Value = tempCOD_FP
                        Cmd.Parameters.Add("@COTIZACION1", SqlDbType.VarChar).Value = Cadenas.Reemplazar(temp_cotizacion1, ",", ".")
                        Cmd.Parameters.Add("@COTIZACION2", SqlDbType.VarChar).Value = Cadenas.Reemplazar(temp_cotizacion2, ",", ".")
                        Cmd.CommandTimeOut = 900000000
                        Cmd.ExecuteNonQuery()
                    Next
                End If
            End If
            Cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Pagos a Proveedores",
                                         sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal,
                                                                       CodEmpresa),
                                         sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE",
                                                                       CodComprobante, CodEmpresa) & " Proveedor = " &
                                         sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)",
                                                                       "PROVEEDOR", "CODPROVEEDOR", CodProveedor, CodEmpresa) &
                                         " Tipo Recibo = " & TipoPago, NumComprobante,
                                         sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CodMoneda,
                                                                       CodEmpresa), Cotizacion1MR, Cotizacion2MR, FECHAPAGO,
                                         FECHAPAGO, "", ImporteRecibo, DetFactura.Rows.Count, 1, 0, 0, CodUsuario,
                                         CodEmpresa, Cmd)

            tranSQL.Commit()
            Insertar_Recibo = CodRaltetix
        Catch ex As Exception
            Try
                tranSQL.Rollback("GeneraPago")
            Catch sqlex As SqlException
                If Not tranSQL.Connection Is Nothing Then
                    MsgBox("Error" & vbNewLine & sqlex.Message)
                    Return 0
                End If
            End Try
            MsgBox("Error" & vbNewLine & ex.Message)
            Return 0
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function
End Class
