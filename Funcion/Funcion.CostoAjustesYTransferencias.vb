Imports System.Data.SqlClient
Imports BD

Partial Public Class Funcion

#Region "ACTUALIZAR COSTO POR DIAS"
'----------------------------------------------------------------------------------------------------
    Public Function ActualizarCostoPromedioAjustePositivoNegativo(ByVal codUsuario As Long, _
                                                          ByVal codEmpresa As Long, _
                                                          ByVal CODPOLLITO As Long, _
                                                          ByVal CODPOLLO As Long, _
                                                          ByVal condiciones As String) As Boolean
        Dim dtProductos As New DataTable("AJUSTES")
        Try
            sql = ""
            sql = " DECLARE @CODPOLLO AS NUMERIC(9), " & vbNewLine & vbNewLine & _
                  "               @CODPOLLITO AS NUMERIC(9) " & vbNewLine & vbNewLine & _
                  "       SET	    @CODPOLLITO = " & CODPOLLITO & " " & vbNewLine & vbNewLine & _
                  "       SET	    @CODPOLLO = " & CODPOLLO & " " & vbNewLine & vbNewLine & _
                  "       SELECT A.CODSUCURSAL AS SUCURSAL, AD.CODPRODUCTO AS CODPRODUCTO, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & vbNewLine & vbNewLine & _
                  "       A.FECHAAJUSTE AS FECHA, A.CODAJUSTE, RTRIM(T.NUMTIPOCOMPRO) AS COMPROBANTE, RTRIM(A.NUMAJUSTE) AS NUMAJUSTE, " & vbNewLine & vbNewLine & _
                  "       AD.CANTIDADAJUSTE AS CANTIDADAJUSTEDA, AD.COSTOPROMEDIO AS COSTOAJUSTE, " & vbNewLine & vbNewLine & _
                  "       A.CODMONEDA AS CODMONEDAAJUSTE, P.CODMONEDA AS CODMONEDAPRODUCTO, A.COTIZACION1 AS COTIZACION, " & vbNewLine & vbNewLine & _
                  "" & vbNewLine & _
                  "       (SELECT ISNULL(MAX(PFD.CODPRODUCTO), 0) " & vbNewLine & vbNewLine & _
                  "       FROM PRODUCCIONDERIVADOFORMULA PF INNER JOIN PRODUCCIONDERIVADOFORMULADETALLE PFD ON PFD.CODFORMULA = PF.CODFORMULA " & vbNewLine & vbNewLine & _
                  "       WHERE PF.ESTADO = 1 AND PF.CODPRODUCTO = P.CODPRODUCTO) AS CODPRODUCTOFORMULA " & vbNewLine & vbNewLine & _
                  "" & vbNewLine & _
                  "       FROM AJUSTE A INNER JOIN TIPOCOMPROBANTE T ON T.CODCOMPROBANTE = A.CODCOMPROBANTE " & vbNewLine & vbNewLine & _
                  "       INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE " & vbNewLine & vbNewLine & _
                  "       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = AD.CODPRODUCTO " & vbNewLine & vbNewLine & _
                  "       WHERE P.CODPRODUCTO NOT IN (@CODPOLLITO, @CODPOLLO) " & vbNewLine & vbNewLine & _
                  "       AND P.ACTUALIZARSTOCK = 1 " & vbNewLine & vbNewLine & _
                  "       AND A.FECHAAJUSTE > CAST('31/12/2007' AS DATETIME) " & vbNewLine & _
                  condiciones.Replace("FECHA", "FECHAAJUSTE") & vbNewLine & _
                  "       ORDER BY P.CODPRODUCTO, A.FECHAAJUSTE, A.CODAJUSTE "
            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            Dim cont As Integer
            da.Fill(dtProductos)
            ser.Cerrar(cnn)
            Dim codProducto As Long
            Dim codProductoFormula As Long
            Dim nombre As String
            Dim fechaCosto As String
            Dim codAjuste As String
            Dim comprobante As String
            Dim numAjuste As String
            Dim codMonedaAjuste As Long
            Dim codMonedaProducto As Long
            Dim cotizacion As Decimal
            Dim costoAnterior As Decimal
            Dim costo As String
            For cont = 0 To dtProductos.Rows.Count - 1
                codProducto = dtProductos.Rows(cont).Item("CODPRODUCTO")
                codProductoFormula = dtProductos.Rows(cont).Item("CODPRODUCTOFORMULA")
                nombre = dtProductos.Rows(cont).Item("DESPRODUCTO")
                fechaCosto = dtProductos.Rows(cont).Item("FECHA")
                codAjuste = dtProductos.Rows(cont).Item("CODAJUSTE")
                comprobante = dtProductos.Rows(cont).Item("COMPROBANTE")
                numAjuste = dtProductos.Rows(cont).Item("NUMAJUSTE")
                codMonedaAjuste = dtProductos.Rows(cont).Item("CODMONEDAAJUSTE")
                codMonedaProducto = dtProductos.Rows(cont).Item("CODMONEDAPRODUCTO")
                cotizacion = dtProductos.Rows(cont).Item("COTIZACION")

                If codProductoFormula = 0 Then
                    If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbNewLine & "FECHA <= CAST('" & fechaCosto & "' AS DATETIME) ---", "", "") = 0 Then
                        costoAnterior = CalcularCostoAnterior(codProducto, fechaCosto, 1, 1)
                    Else
                        Dim fechaCosto_ As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbNewLine & "FECHA <= CAST('" & fechaCosto & "' AS DATETIME) ---", "", 0)
                        costoAnterior = CType(Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbNewLine & "FECHA = CAST('" & fechaCosto_ & "' AS DATETIME) ---", "", 0), Decimal)
                    End If
                Else
                    If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProductoFormula & " AND " & vbNewLine & "FECHA <= CAST('" & fechaCosto & "' AS DATETIME) ---", "", "") = 0 Then
                        costoAnterior = CalcularCostoAnterior(codProductoFormula, fechaCosto, 1, 1)
                    Else
                        Dim fechaCosto_ As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & codProductoFormula & " AND " & vbNewLine & "FECHA <= CAST('" & fechaCosto & "' AS DATETIME) ---", "", 0)
                        costoAnterior = CType(Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProductoFormula & " AND " & vbNewLine & "FECHA = CAST('" & fechaCosto_ & "' AS DATETIME) ---", "", 0), Decimal)
                    End If
                End If

                costo = CStr(Math.Round(costoAnterior, 5))
                costo = costo.Replace(".", "")
                costo = costo.Replace(",", ".")

                ser.Abrir(cnn)
                cmd.Connection = cnn
                sql = ""
                sql = " UPDATE AJUSTEDETALLE SET COSTOPROMEDIO = " & costo & vbNewLine & _
                      "" & vbNewLine & _
                      "       WHERE CODAJUSTE = " & codAjuste & vbNewLine & _
                      "" & vbNewLine & _
                      "       AND CODPRODUCTO = " & codProducto
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = " UPDATE AJUSTE " & vbNewLine & _
                      "" & vbNewLine & _
                      "       SET TOTALCOSTOAJUSTE = ROUND((SELECT SUM(AD.COSTOPROMEDIO * AD.CANTIDADAJUSTE) FROM AJUSTEDETALLE AD WHERE AD.CODAJUSTE = " & codAjuste & "), 0) " & vbNewLine & _
                      "" & vbNewLine & _
                      "       WHERE CODAJUSTE = " & codAjuste
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                ser.Cerrar(cnn)
            Next
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function
#End Region

#Region "TRANSFERENCIAS"
'----------------------------------------------------------------------------------------------------
    Public Function InsertarTransferenciasPorProduccion(ByVal codSucursalPertenece As Long, _
                                                        ByVal SucursalOrigen As Long, _
                                                        ByVal SucursalDestino As Long, _
                                                        ByVal TipoComprobante As Long, _
                                                        ByVal desdeFecha As String, _
                                                        ByVal hastaFecha As String, _
                                                        ByVal CodMoneda As Long, _
                                                        ByVal Cotizacion1 As String, _
                                                        ByVal Cotizacion2 As String, _
                                                        ByVal CodEmpresa As Long, _
                                                        ByVal CodUsuario As Long, _
                                                        ByVal ip As String, _
                                                        ByVal CODPOLLITO As Long, _
                                                        ByVal CODPOLLO As Long, _
                                                        ByVal cuentaMercaderia As Long, _
                                                        ByVal condiciones As String) As Boolean
        Dim dtProductos As New DataTable("PRODUCTOS")
        Dim tran As SqlTransaction
        Try
            Dim numTransferencia As Long

            sql = ""
            'Tabla principal
            sql = " SELECT MAX(PM.FECHAPRODUCCION) AS FECHA, " & vbNewLine & _
                  "       MAX(PM.CODPRODUCCION) AS CODPRODUCCION, MAX(PM.NUMPRODUCCION) AS NUMPRODUCCION, " & vbNewLine & _
                  "       MAX(PMS.CODPRODUCTO) AS CODPRODUCTO, SUM(PMS.CANTIDAD) AS CANTIDAD " & vbNewLine & _
                  "" & vbNewLine & _
                  "       FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROSALIDA PMS ON PMS.CODPRODUCCION = PM.CODPRODUCCION " & vbNewLine & _
                  "" & vbNewLine & _
                  "       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = PMS.CODPRODUCTO " & vbNewLine & _
                  "       WHERE P.ACTUALIZARSTOCK = 1  " & vbNewLine & _
                  "       AND P.CUENTAMERCADERIA = " & cuentaMercaderia & " " & vbNewLine & _
                  "" & vbNewLine & _
                  "       AND PM.CODSUCURSAL = " & SucursalOrigen & vbNewLine & _
                  "" & vbNewLine & _
                  "       AND (SELECT COUNT(*) FROM TRANFERENCIA TR " & vbNewLine & _
                  "       WHERE TR.NUMTRANSFERENCIA = PM.NUMPRODUCCION " & vbNewLine & _
                  "       AND TR.CODCOMPROBANTE = " & TipoComprobante & ") = 0 " & condiciones & vbNewLine & _
                  "       GROUP BY PM.FECHAPRODUCCION, PM.CODPRODUCCION, PMS.CODPRODUCTO " & vbNewLine & _
                  "       ORDER BY FECHA, NUMPRODUCCION, CODPRODUCTO"
            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtProductos)

            Dim cont As Integer
            Dim cantidad As String
            Dim numEntrada As Long = 0
            Dim cantidadLinea As Integer = 0
            tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertTransferencias")
            cmd.Connection = cnn
            cmd.Transaction = tran
            For cont = 0 To dtProductos.Rows.Count - 1
                If Not numEntrada = Val(dtProductos.Rows(cont).Item("NUMPRODUCCION")) Then
                    numEntrada = CType(Val(dtProductos.Rows(cont).Item("NUMPRODUCCION")), Long)

                    cantidadLinea = 0

                    sql = ""
                    sql = " DECLARE @CODIGO AS NUMERIC(18) " & vbNewLine & _
                          "       SET     @CODIGO = (SELECT ISNULL(MAX(CODTRANSFERENCIA), 0) + 1 FROM TRANFERENCIA) " & vbNewLine & _
                          "       INSERT INTO TRANFERENCIA(CODTRANSFERENCIA, CODUSUARIO, CODEMPRESA, CODSUCURSAL, " & vbNewLine & _
                          "       NUMTRANSFERENCIA, FECHATRANSFERENCIA, SUCURSALDESTINO,COTIZACION1,COTIZACION2, " & vbNewLine & _
                          "       FECGRA,CODCOMPROBANTE,CODMONEDA) " & vbNewLine & _
                          "       VALUES (@CODIGO," & CodUsuario & ", " & CodEmpresa & ", " & vbNewLine & _
                          "       " & SucursalOrigen & ", " & numEntrada & ", '" & CDate(dtProductos.Rows(cont).Item("FECHA")).ToShortDateString & "', " & vbNewLine & _
                          "       " & SucursalDestino & ", " & Cotizacion1 & ", " & Cotizacion2 & ", GETDATE(), " & vbNewLine & _
                          "       " & TipoComprobante & ", " & CodMoneda & ") " & vbNewLine & _
                          "       SELECT @CODIGO AS CODTRANSFERENCIA "
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader
                    While dr.Read
                        numTransferencia = CType(dr("CODTRANSFERENCIA"), Long)
                    End While
                    dr.Close()


                End If
                cantidadLinea += 1
                cantidad = CType(dtProductos.Rows(cont).Item("CANTIDAD"), Decimal)
                cantidad = cantidad.Replace(".", "")
                cantidad = cantidad.Replace(",", ".")

                sql = " DECLARE @CODPRODUCTO NUMERIC(18) " & vbNewLine & _
                      "       DECLARE @CODSUCURSAL NUMERIC(18) " & vbNewLine & _
                      "       DECLARE @FECHA VARCHAR(10) " & vbNewLine & _
                      "       DECLARE @CANTIDAD NUMERIC(18,5) " & vbNewLine & _
                      "       " & vbNewLine & _
                      "       INSERT INTO TRANSFERENCIASDETALLE(CODTRANSFERENCIA, CODPRODUCTO, " & vbNewLine & _
                      "       CANTIDADBRUTA, CANTIDADMINIMA, CANTIDADTRANFERENCIA, CANTIDADENVASE, " & vbNewLine & _
                      "       COSTOPROMEDIO, COSTOULTIMO, LINEANUMERO) " & vbNewLine & _
                      "       VALUES (" & numTransferencia & ", " & _
                                        dtProductos.Rows(cont).Item("CODPRODUCTO") & ", " & vbNewLine & _
                      "       " & cantidad & ", " & _
                                  0 & ", " & _
                                  cantidad & ", " & _
                                  0 & ", " & vbNewLine & _
                      "       " & 0 & ", " & _
                                  0 & ", " & _
                                  cantidadLinea & ") " & vbNewLine & _
                      "       " & vbNewLine & _
                      "       SET @CODPRODUCTO = " & dtProductos.Rows(cont).Item("CODPRODUCTO") & " " & vbNewLine & _
                      "       SET @CODSUCURSAL = " & SucursalOrigen & " " & vbNewLine & _
                      "       SET @FECHA = '" & CDate(dtProductos.Rows(cont).Item("FECHA")).ToShortDateString & "'" & vbNewLine & _
                      "       SET @CANTIDAD  = " & cantidad & " " & vbNewLine & _
                      "       " & vbNewLine & _
                      "       IF EXISTS(SELECT CODPRODUCTO " & vbNewLine & _
                      "       FROM PRODUCTOSUCURSAL " & vbNewLine & _
                      "       WHERE CODPRODUCTO = @CODPRODUCTO AND CODSUCURSAL = @CODSUCURSAL) " & vbNewLine & _
                      "       BEGIN " & vbNewLine & _
                      "	        UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD - @CANTIDAD " & vbNewLine & _
                      "	        WHERE CODPRODUCTO = @CODPRODUCTO AND CODSUCURSAL = @CODSUCURSAL " & vbNewLine & _
                      "       END " & vbNewLine & _
                      "       ELSE " & vbNewLine & _
                      "       BEGIN " & vbNewLine & _
                      "	        INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO, CODSUCURSAL, CANTIDAD, STOCKINICIAL, " & vbNewLine & _
                      "           ULTIMOINVENTARIO, UBICACION, FECGRA, COSTOPPALCIERRE, CANTIDADLIMITE) " & vbNewLine & _
                      "	        VALUES(@CODPRODUCTO, @CODSUCURSAL, - @CANTIDAD, 0, @FECHA, NULL, GETDATE(), 0, NULL)  " & vbNewLine & _
                      "       END " & vbNewLine & _
                      "       " & vbNewLine & _
                      "       SET @CODPRODUCTO = " & dtProductos.Rows(cont).Item("CODPRODUCTO") & " " & vbNewLine & _
                      "       SET @CODSUCURSAL = " & SucursalDestino & " " & vbNewLine & _
                      "       SET @FECHA = '" & CDate(dtProductos.Rows(cont).Item("FECHA")).ToShortDateString & "'" & vbNewLine & _
                      "       SET @CANTIDAD  = " & cantidad & " " & vbNewLine & _
                      "       IF EXISTS(SELECT CODPRODUCTO " & vbNewLine & _
                      "       FROM PRODUCTOSUCURSAL " & vbNewLine & _
                      "       WHERE CODPRODUCTO = @CODPRODUCTO AND CODSUCURSAL = @CODSUCURSAL) " & vbNewLine & _
                      "       BEGIN " & vbNewLine & _
                      "	        UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD + @CANTIDAD " & vbNewLine & _
                      "	        WHERE CODPRODUCTO = @CODPRODUCTO AND CODSUCURSAL = @CODSUCURSAL " & vbNewLine & _
                      "       END " & vbNewLine & _
                      "       ELSE " & vbNewLine & _
                      "       BEGIN " & vbNewLine & _
                      "	        INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO, CODSUCURSAL, CANTIDAD, STOCKINICIAL, " & vbNewLine & _
                      "           ULTIMOINVENTARIO, UBICACION, FECGRA, COSTOPPALCIERRE, CANTIDADLIMITE) " & vbNewLine & _
                      "	        VALUES(@CODPRODUCTO, @CODSUCURSAL, @CANTIDAD, 0, @FECHA, NULL, GETDATE(), 0, NULL)  " & vbNewLine & _
                      "       END "

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next
            tran.Commit()
            ser.Cerrar(cnn)
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function
#End Region

End Class
