Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data
Imports System.Math

Partial Public Class SentPlanilla

    Public Function Eliminar(ByVal Codigo As String) As Boolean

        sqlc = ser.Abrir()

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Eliminar")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql = "DELETE FROM PLANILLADETALLE WHERE CODPLANILLA = @CODPLANILLA " & vbCrLf
            sql = sql & "DELETE FROM DEBITOS WHERE CODPLANILLA = @CODPLANILLA " & vbCrLf
            sql = sql & "DELETE FROM PLANILLA WHERE CODPLANILLA = @CODPLANILLA " & vbCrLf

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODPLANILLA", Codigo)
            cmd.ExecuteNonQuery()

            myTrans.Commit()

            Return True

        Catch ex As Exception

            MsgBox(ex.ToString)
            Try

                myTrans.Rollback("Eliminar")

            Catch ex1 As System.Data.SqlClient.SqlException
                MsgBox(ex1.ToString)
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If

            End Try

            Return False

        Finally

            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)

        End Try

    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long, Optional ByVal Condicion As String = "") As System.Data.DataTable

        dtCodigo.Rows.Clear()

        sqlc = ser.Abrir()
        sql = ""

        sql = "SELECT CODPLANILLA FROM PLANILLA P WHERE CODEMPRESA = " & codigo & " " & Condicion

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

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As System.Data.DataTable

        dtDescripcion.Rows.Clear()

        sqlc = ser.Abrir()
        sql = ""

        sql = "SELECT P.CODSUCURSAL AS CODSUCURSAL," & _
        "P.CODCOMPROBANTE AS CODCOMPROBANTE, " & _
        "RTRIM(P.NUMPLANILLA) AS NUMPLANILLA, " & _
        "CONVERT(VARCHAR(10),P.FECHAPLANILLA,103) AS FECHAPLANILLA, " & _
        "P.TOTALFACTURAS AS TOTALFACTURAS, " & _
        "P.TOTALRETENCION AS TOTALRETENCION, " & _
        "P.TOTALPLANILLA AS TOTALPLANILLA, " & _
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

    Public Function CargarDetalle(ByVal codigo As Long) As SqlClient.SqlDataReader

        sqlc = ser.Abrir()

        sql = ""

        sql = "SELECT ISNULL(P.NROTIMBRADO, '0') AS NROTIMBRADO, P.CODPROVEEDOR as NUMPROVEEDOR,RTRIM(P.APELLIDO)+ ' ' +RTRIM(P.NOMBRE) AS PROVEEDOR,PD.CODCOMPRA AS NUMCOMPRA,PD.NUMEROCUOTA AS NUMEROCUOTA, PD.IMPORTE AS IMPORTECUOTA, PD.SALDO AS SALDOFACTURA, PD.IMPORTERETENCION AS IMPORTERETENCION,PD.PORCENRETEN AS PORCRETEN FROM PLANILLADETALLE PD, PROVEEDOR P WHERE (PD.CODPROVEEDOR = P.CODPROVEEDOR) AND PD.CODPLANILLA = @CODPLANILLA"


        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODPLANILLA", codigo)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception

        Finally

        End Try

        Return dr

    End Function

    Public Function CargarDetalleTable(ByVal codigo As Long) As System.Data.DataTable

        Dim dr As New System.Data.DataTable("Planilla")

        dr.Rows.Clear()

        sqlc = ser.Abrir()

        sql = ""

        sql = "SELECT C.CODCOMPRA AS CODCOMPRA, " & _
            "RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " & _
            "PLA.NUMEROCUOTA AS CUOTA, " & _
            "PLA.IMPORTE AS IMPORTECUOTA, " & _
            "PLA.IMPORTERETENCION AS IMPORTERETENCION, " & _
            "PLA.SALDO AS SALDO, " & _
            "PLA.PORCENRETEN AS RETEN, " & _
            "OP.NROORDEN, C.CODPROVEEDOR " & _
        "FROM COMPRAS C, " & _
            "PLANILLADETALLE PLA, ORDENPAGO OP " & _
        "WHERE PLA.CODPLANILLA = " & codigo & " AND PLA.CODCOMPRA = C.CODCOMPRA AND OP.CODCOMPRA = C.CODCOMPRA"

        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dr)

        Catch ex As Exception

        Finally

            ser.Cerrar(sqlc)

        End Try

        Return dr

    End Function

    Public Function InsertarPlanillaFormaPago(ByVal codusuario As Long, ByVal codempresa As Long, ByVal codPlanilla As Long, ByVal numPlanilla As String, ByVal detFormaPago As DataTable, ByVal Candecimales As Integer, ByVal codSucursal As String, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal CodMoneda As String, ByVal TotalRet As String, ByVal TotalPlanilla As String, ByVal TotalFactura As String, ByVal dtFacturas As DataTable, ByVal detDebitos As DataTable, ByVal SucDescripcionn As String, ByVal dtCompras As DataTable) As Boolean

        cnn = New SqlConnection
        ser = New BD.ABD

        cnn = ser.Abrir
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarPlanillaFormaPago")
        cmd = New SqlCommand

        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            Dim cod As String = CInt(sentFuncion.Validar_Tabla("CODIGO", "AUDITORIAMOVIMIENTOS WITH(NOLOCK)-" & _
                    "--", "--", "", codempresa)) + 2

            Dim txtfechaplanilla As String = sentFuncion.Descripcion_Tabla("convert(varchar,getdate(),103)) AS DESCRIPCION--", "--", "--", "--", "--")
            Dim fplanilla As String = sentFuncion.ExecuteScalar("Select convert(varchar(10),FechaPlanilla,103) From Planilla where CodPlanilla = " & codPlanilla)

            Dim i As Integer = 0
            Dim importe As String
            Dim codconcepto As String
            Dim codtipopago As String
            Dim numcaja As String
            Dim numeroTipoPago As String
            Dim codprovee As Long
            Dim nomprovee As String
            Dim modalidadPago As Long

            detFormaPago.DefaultView.Sort = "IMPORTE DESC"
            detFormaPago = detFormaPago.DefaultView.ToTable

            dtCompras.DefaultView.RowFilter = "NUMTIPOPAGO <> 'RET'"
            Dim dtComprasFiltrada As System.Data.DataTable = dtCompras.DefaultView.ToTable.Copy

            Dim dtFormaPagoNuevo As System.Data.DataTable = detFormaPago.Clone
            For Each drFormaPago As System.Data.DataRow In detFormaPago.Rows
                Dim sumaCon As Decimal = 0
                Dim sumaSin As Decimal = 0

                For Each drAux As System.Data.DataRow In dtComprasFiltrada.Rows
                    If drFormaPago("CODTIPOPAGO") = drAux("CODTIPOPAGO") And drFormaPago("CODPROVEEDOR") = drAux("CODPROVEEDOR") Then
                        If drAux("MODALIDADPAGO").ToString.Trim = "CON" Then
                            sumaCon += drAux("IMPORTE")
                        Else
                            sumaSin += drAux("IMPORTE")
                        End If
                    End If
                Next

                Dim drFormaPagoSin As System.Data.DataRow = drFormaPago
                Dim drFormaPagoCon As System.Data.DataRow = drFormaPago

                If sumaSin > 0 Then
                    drFormaPagoSin.Item("IMPORTE") = sumaSin
                    drFormaPagoSin.Item("MODALIDADPAGO") = 1
                    dtFormaPagoNuevo.ImportRow(drFormaPagoSin)
                End If

                If sumaCon > 0 Then
                    drFormaPagoCon.Item("IMPORTE") = sumaCon
                    drFormaPagoCon.Item("MODALIDADPAGO") = 0
                    dtFormaPagoNuevo.ImportRow(drFormaPagoCon)
                End If

            Next

            detFormaPago.Rows.Clear()
            detFormaPago = dtFormaPagoNuevo

            For i = 0 To detFormaPago.Rows.Count - 1 Step 1

                codconcepto = detFormaPago.Rows(i)("CODCONCEPTO")
                importe = detFormaPago.Rows(i)("importe")
                codtipopago = detFormaPago.Rows(i)("CODTIPOPAGO")

                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")
                numcaja = detFormaPago.Rows(i)("NUMCAJA")
                numeroTipoPago = detFormaPago.Rows(i)("NUMTIPOPAGO")
                codprovee = detFormaPago.Rows(i)("CODPROVEEDOR")
                nomprovee = detFormaPago.Rows(i)("PROVEEDOR")
                modalidadPago = detFormaPago.Rows(i)("MODALIDADPAGO")

                '        'Validacion del concepto

                If codconcepto.Trim = "" Or codconcepto = "0" Then

                    codconcepto = "NULL"

                End If

                '        'Validacion del tipo de pago

                If codtipopago.Trim = "" Or codtipopago = "0" Then

                    codtipopago = "NULL"

                End If

                '        'Validacion del numero de caja 

                If numcaja.Trim = "" Or numcaja = "0" Then

                    numcaja = "NULL"

                End If

                '        'Validacion del numero del tipo de pago


                If numeroTipoPago.Trim = "" Or numeroTipoPago = "0" Then
                    numeroTipoPago = "" 'Solo para mostrar en la auditoria
                End If

                sql = ""

                sql = " INSERT INTO PLANILLAFORMAPAGO(CODPLANILLA, CODTIPOPAGO, CODUSUARIO, CODEMPRESA, " & _
                            " CODTIPOEGRESO, NUMCAJA, IMPORTE, FECGRA, CODPROVEEDOR, MODALIDADPAGO) " & _
                            "VALUES(@CODPLANILLA, @CODTIPOPAGO, @CODUSUARIO, " & _
                            " @CODEMPRESA, @CODTIPOEGRESO, @NUMCAJA, " & _
                            "@IMPORTE, GETDATE(), @CODPROVEEDOR, @MODALIDADPAGO) "

                cmd.CommandText = sql
                cmd.CommandTimeout = 999999
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODPLANILLA", codPlanilla)
                cmd.Parameters.AddWithValue("@CODTIPOPAGO", ValorSql(codtipopago))
                cmd.Parameters.AddWithValue("@CODUSUARIO", codusuario)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codempresa)
                cmd.Parameters.AddWithValue("@CODTIPOEGRESO", ValorSql(codconcepto))
                cmd.Parameters.AddWithValue("@NUMCAJA", ValorSql(numcaja))
                cmd.Parameters.AddWithValue("@IMPORTE", importe)
                cmd.Parameters.AddWithValue("@CODPROVEEDOR", codprovee)
                cmd.Parameters.AddWithValue("@MODALIDADPAGO", modalidadPago)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()

                auditoria.InsertarMovimiento("Carga de Pago de Planilla", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codempresa), "Tipo Pago = " & sentFuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", numeroTipoPago, codempresa), "Planilla nro.:" & numPlanilla, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", sentFuncion.Validar_Tabla("CODMONEDA", "PLANILLA WITH(NOLOCK)", "CODPLANILLA", codPlanilla, codempresa), codempresa), Cotizacion1, Cotizacion2, txtfechaplanilla, txtfechaplanilla, " Proveedor = " & nomprovee & " ", importe, detFormaPago.Rows.Count, 1, 0, 0, codusuario, codempresa, cmd)


            Next i


            '****** FIN DE CADA TIPO DE PAGO Y SE REGISTRA EN COMPRASFORMAPAGO Y EN CAJAEGRESO SI ES EFECTIVO

            ' por cada compra por tipo de pago se debe insertar en la tabla compraformapago		

            'aqui se deja registrado los pagos individuales con cheque de factura
            dtCompras.DefaultView.RowFilter = "MODALIDADPAGO = 'CON' AND NUMTIPOPAGO <> 'RET'"
            Dim dtComprasFiltrada2 As System.Data.DataTable = dtCompras.DefaultView.ToTable.Copy
            dtCompras.DefaultView.RowFilter = ""

            For Each drCompras As System.Data.DataRow In dtComprasFiltrada2.Rows
                Dim importeCompraFormaPago As String = drCompras("IMPORTE")
                importeCompraFormaPago = importeCompraFormaPago.Replace(".", "")
                importeCompraFormaPago = importeCompraFormaPago.Replace(",", ".")

                codtipopago = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "EFE", codempresa)

                sql = ""

                sql = " INSERT INTO COMPRASFORMAPAGO(CODPAGO, CODCOMPRA, CODTIPOPAGO, CODMONEDA,  " & _
                      "COTIZACION1, COTIZACION2, IMPORTE) " & _
                      "VALUES(" & "(select isnull(max(codpago),0) + 1 from COMPRASFORMAPAGO with(nolock)where codcompra = @CODCOMPRA) , @CODCOMPRA," & _
                      "@CODTIPOPAGO , " & _
                      " @CODMONEDA ,@COTIZACION1, " & _
                      "@COTIZACION2, @IMPORTE) "

                cmd.CommandText = sql
                cmd.CommandTimeout = 999999
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODCOMPRA", drCompras("CODCOMPRA"))
                cmd.Parameters.AddWithValue("@CODTIPOPAGO", drCompras("CODTIPOPAGO"))
                cmd.Parameters.AddWithValue("@CODMONEDA", CodMoneda)
                cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
                cmd.Parameters.AddWithValue("@COTIZACION2", Cotizacion2)
                cmd.Parameters.AddWithValue("@IMPORTE", importeCompraFormaPago)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()

                If sentFuncion.Validar_Tabla("TIPOEFECTIVO", "TIPOPAGO", "CODTIPOPAGO", drCompras("CODTIPOPAGO"), codempresa) = 1 Then

                    Dim DESCRIPCION As String = "GASTO: " & drCompras("NUMCOMPRA") & " - " & drCompras("PROVEEDOR")


                    sql = "DECLARE @NUMERO AS NUMERIC(18) " & _
                          " SET @NUMERO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM CAJAEGRESOS WITH(NOLOCK)) " & _
                          "INSERT INTO CAJAEGRESOS(CODEGRESO, CODTIPOEGRESO, NUMCAJA, CODCOMPRA, " & vbCrLf & _
                          " IMPORTE, CODMONEDA, COTIZACION1, COTIZACION2,  " & _
                          "FECHAMOVIMIENTO, OBSERVACION, FECGRA, CODUSUARIO, CODEMPRESA, CODPLANILLA, CODFORCOBRO)" & _
                          " VALUES(@NUMERO, @CODTIPOEGRESO, " & _
                          "@NUMCAJA," & _
                          "@CODCOMPRA,  " & _
                          "@IMPORTE, " & _
                          " @CODMONEDA, " & _
                          "@COTIZACION1, " & _
                          "@COTIZACION2," & _
                          "@FECHAMOVIMIENTO, " & _
                          " @OBSERVACION, GETDATE(), @CODUSUARIO, @CODEMPRESA ,  " & _
                          "@CODPLANILLA, (SELECT CODFORCOBRO FROM TIPOPAGO WHERE CODTIPOPAGO = " & _
                          "@CODTIPOPAGO) ) " & _
                          "SELECT @NUMERO AS NUMERO "

                    cmd.CommandText = sql
                    cmd.CommandTimeout = 999999
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@CODTIPOEGRESO", drCompras("CODCONCEPTO"))
                    cmd.Parameters.AddWithValue("@NUMCAJA", drCompras("NUMCAJA"))
                    cmd.Parameters.AddWithValue("@CODCOMPRA", drCompras("CODCOMPRA"))
                    cmd.Parameters.AddWithValue("@IMPORTE", importeCompraFormaPago)
                    cmd.Parameters.AddWithValue("@CODMONEDA", drCompras("CODMONEDA"))
                    cmd.Parameters.AddWithValue("@COTIZACION1", Cotizacion1)
                    cmd.Parameters.AddWithValue("@COTIZACION2", Cotizacion2)
                    cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", fplanilla)
                    cmd.Parameters.AddWithValue("@OBSERVACION", DESCRIPCION)
                    cmd.Parameters.AddWithValue("@CODUSUARIO", codusuario)
                    cmd.Parameters.AddWithValue("@CODEMPRESA", codempresa)
                    cmd.Parameters.AddWithValue("@CODPLANILLA", codPlanilla)
                    cmd.Parameters.AddWithValue("@CODTIPOPAGO", drCompras("CODTIPOPAGO"))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()


                End If
            Next


            'se inserta a debitos
            'por cada debito del detalle
            If detDebitos.Rows.Count > 0 Then
                If Not InsertarChequePlanillaFormaPago(codusuario, codempresa, Cotizacion1, Cotizacion2, codPlanilla, detDebitos, dtFacturas, Candecimales, codSucursal, SucDescripcionn, cmd, dtCompras) Then Throw New Exception("Ha ocurrido un error al generar el débito")
            End If

            myTrans.Commit()

            Return True
        Catch ex1 As Exception
            Try
                myTrans.Rollback("InsertarPlanillaFormaPago")
            Catch ex As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox("Error:" & vbCrLf & ex1.Message)
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    Private Shared Function ValorSql(ByVal valor As String) As Object
        If valor Is Nothing OrElse valor = "NULL" Then
            Return DBNull.Value
        End If
        Return valor
    End Function


End Class
