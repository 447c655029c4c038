Imports System.Data.SqlClient

Partial Public Class Funcion

    Public Function ActualizarCostoPromedioIngresoProduccion(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal condiciones As String, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long) As Boolean

        Dim dv As DataTable = New DataTable("INGRESO")
        Dim i As Integer
        Dim codProducto As Long
        Dim descProducto As String
        Dim fechaCalculoStock As String
        Dim nuevoCostoPromedio As String

        Try

            Dim fechaInicioStock As String

            sql = ""
            sql = " SELECT MAX(IP.CODSUCURSAL) AS CODSUCURSAL, MAX(IP.CODINGRESOPROTER) AS CODINGRESOPROTER, MAX(IPD.CODPRODUCTO) AS CODPRODUCTO, MAX(RTRIM(P.CODIGOBARRA)) AS PRODUCTO, MAX(RTRIM(P.DESPRODUCTO)) AS DESPRODUCTO, " & vbCrLf & vbCrLf &
                  "       MAX(IP.FECHACOMPROBANTE) AS FECHA, SUM(IPD.CANTIDAD) AS CANTIDAD, AVG(IPD.COSTO) AS COSTO, MAX(IP.CODMONEDA) AS CODMONEDAINGRESO, MAX(P.CODMONEDA) AS CODMONEDAPRODUCTO, MAX(IP.COTIZACION1) AS COTIZACION " & vbCrLf & vbCrLf &
                  "       FROM PRODUCCIONINGRESOPRODUCTO IP INNER JOIN PRODUCCIONINGRESOPRODUCTODET IPD ON IP.CODINGRESOPROTER = IPD.CODINGRESOPROTER " & vbCrLf & vbCrLf &
                  "       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = IPD.CODPRODUCTO " & vbCrLf & vbCrLf &
                  "       WHERE P.ACTUALIZARSTOCK = 1 " & vbCrLf &
                  condiciones.Replace("FECHA", "FECHACOMPROBANTE") & vbCrLf & vbCrLf &
                  "       GROUP BY P.CODPRODUCTO, IP.FECHACOMPROBANTE" & vbCrLf & vbCrLf &
                  "       ORDER BY P.CODPRODUCTO, IP.FECHACOMPROBANTE"

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            da.Fill(dv)
            ser.Cerrar(cnn)

            Dim cantidadAnterior As Decimal
            Dim costoPromedioAnterior As Decimal
            Dim cantidadAdquirida As Decimal
            Dim costoPromedioAdquirido As Decimal

            For i = 0 To dv.Rows.Count - 1

                cantidadAnterior = 0
                cantidadAdquirida = 0
                costoPromedioAnterior = 0
                costoPromedioAdquirido = 0

                codProducto = dv.Rows(i)("CODPRODUCTO")
                descProducto = dv.Rows(i)("DESPRODUCTO")
                fechaCalculoStock = dv.Rows(i)("FECHA")

                ' Si no existe ningun costo promedio para el producto antes de la fecha, obtener el costo del ultimo ingreso como anterior
                If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbCrLf &
                                 "FECHA < CAST('" & fechaCalculoStock & "' AS DATETIME) ---", "", "") = 0 Then

                    costoPromedioAnterior = CalcularCostoAnterior(codProducto, fechaCalculoStock, 1, 1) 'cotizacion

                Else

                    ' Obtener el costo promedio anterior mas cercano al inventario que se esta calculando
                    fechaInicioStock = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbCrLf &
                                                         "FECHA < CAST('" & fechaCalculoStock & "' AS DATETIME) ---", "", 0)
                    costoPromedioAnterior = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbCrLf &
                                                              "FECHA = CAST('" & fechaInicioStock & "' AS DATETIME) ---", "", 0)

                End If

                ' Calcular la cantidad del producto existente antes de la fecha indicada
                cantidadAnterior = CalcularStockAntesFecha(codProducto, fechaCalculoStock, codEmpresa, CODPOLLITO, CODPOLLO, 0)

                ' Verificar si ya se llego al punto negativo
                If cantidadAnterior < 0 Then
                    MsgBox("Cantidad negativa encontrada en fecha " & CDate(fechaCalculoStock).AddDays(-1).ToShortDateString & vbCrLf & vbCrLf & "para el producto " & dv.Rows(i)("PRODUCTO").Trim & "", MsgBoxStyle.Information, "Negativos")
                End If

                ' Obtener la cantidad del producto ingresada como compra en la fecha indicada
                cantidadAdquirida = dv.Rows(i)("CANTIDAD")

                ' Obtener el costo promedio adquirido en la fecha indicada
                costoPromedioAdquirido = dv.Rows(i)("COSTO")

                ' Calcular el costo promedio actual
                Select Case cantidadAnterior
                    Case 0
                        nuevoCostoPromedio = costoPromedioAdquirido

                    Case Is < 0
                        nuevoCostoPromedio = costoPromedioAdquirido

                    Case Is > 0
                        nuevoCostoPromedio = Math.Round((cantidadAnterior * costoPromedioAnterior + cantidadAdquirida * costoPromedioAdquirido) / (cantidadAnterior + cantidadAdquirida), 5)

                End Select

                nuevoCostoPromedio = CDec(nuevoCostoPromedio).ToString(System.Globalization.CultureInfo.InvariantCulture)

                ' Verificar que si no se hayan registrado movimientos en la tabla COSTOPROMEDIO insertar el calculo.
                If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " ---", "", "") = 0 Then

                    sql = "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf &
                          "   VALUES(" & codProducto & ", '" & CDate("01/" & CDate(fechaCalculoStock).Month & "/" & CDate(fechaCalculoStock).Year).ToShortDateString & "', " & vbCrLf & vbCrLf &
                          "   " & dv.Rows(i)("CODSUCURSAL") & ", " & nuevoCostoPromedio & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf
                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)

                End If

                ' Actualizar el costo promedio en la tabla productos
                ser.Abrir(cnn)
                cmd.Connection = cnn
                sql = ""
                sql = " UPDATE PRODUCTOS SET COSTOPP = " & nuevoCostoPromedio & vbCrLf &
                      "   WHERE CODPRODUCTO = " & codProducto
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf &
                      " WHERE CODPRODUCTO = " & codProducto & " AND " & vbCrLf & vbCrLf &
                      " FECHA = CAST('" & fechaCalculoStock & "' AS DATETIME)) " & vbCrLf & vbCrLf &
                      " BEGIN " & vbCrLf & vbCrLf &
                      "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = " & nuevoCostoPromedio & vbCrLf & vbCrLf &
                      "   WHERE CODPRODUCTO = " & codProducto & " " & vbCrLf & vbCrLf &
                      "   AND FECHA = CAST('" & fechaCalculoStock & "' AS DATETIME) " & vbCrLf & vbCrLf &
                      " END " & vbCrLf & vbCrLf &
                      " ELSE " & vbCrLf & vbCrLf &
                      " BEGIN " & vbCrLf & vbCrLf &
                      "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf &
                      "   VALUES(" & codProducto & ", '" & fechaCalculoStock & "', " & vbCrLf & vbCrLf &
                      "   " & dv.Rows(i)("CODSUCURSAL") & ", " & nuevoCostoPromedio & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf &
                      " END "

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                ser.Cerrar(cnn)

            Next

            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally

        End Try

    End Function

    ' Actualiza el costo promedio para todos los movimientos registrados en las transferencias 
    Public Function ActualizarCostoPromedioTransferenciasBalanceados(ByVal codEmpresa As Long, ByVal condiciones As String, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long) As Boolean
        Dim dv As DataTable = New DataTable("TRANSFERENCIA")
        Dim i As Integer
        Dim fechaInicioStock As String
        Dim fechaCalculoStock As String
        Dim codProducto As Long
        Dim nuevoCostoPromedio As Decimal
        Dim nuevoCostoPromedioStr As String
        Dim codTransferencia As Long

        Try

            sql = ""
            sql = " SELECT TR.CODTRANSFERENCIA, TR.CODSUCURSAL, TR.FECHATRANSFERENCIA AS FECHA, TR.NUMTRANSFERENCIA, TR.CODTRANSFERENCIA, " & vbCrLf &
                  "       TRD.CODPRODUCTO, TRD.CANTIDADTRANFERENCIA AS CANTIDAD, TRD.COSTOPROMEDIO AS COSTO, " & vbCrLf & vbCrLf &
                  "       TR.CODMONEDA, TR.COTIZACION1 AS COTIZACION " & vbCrLf &
                  "       FROM TRANFERENCIA TR INNER JOIN TRANSFERENCIASDETALLE TRD ON TR.CODTRANSFERENCIA = TRD.CODTRANSFERENCIA " & vbCrLf & vbCrLf &
                  "       WHERE TR.CODEMPRESA = " & codEmpresa & vbCrLf &
                  condiciones.Replace("FECHA", "FECHATRANSFERENCIA") & vbCrLf &
                  "       AND TRD.CODPRODUCTO NOT IN (" & CODPOLLITO & ", " & CODPOLLO & ") " & vbCrLf &
                  "       AND TRD.CODPRODUCTO NOT IN (SELECT CODPRODUCTO FROM PRODUCCIONMATADEROSALIDA) " & vbCrLf &
                  "       ORDER BY TRD.CODPRODUCTO, TR.FECHATRANSFERENCIA"

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            da.Fill(dv)
            ser.Cerrar(cnn)

            For i = 0 To dv.Rows.Count - 1

                codProducto = dv.Rows(i)("CODPRODUCTO")
                fechaCalculoStock = dv.Rows(i)("FECHA")

                ' Si no existe ningun costo promedio para el producto, obtener el costo del ultimo ingreso como anterior
                If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbCrLf &
                                 "FECHA <= CAST('" & fechaCalculoStock & "' AS DATETIME) ---", "", "") = 0 Then

                    ' Validar si el CODPRODUCTO tiene COSTOPROMEDIO menor al primer registro encontrado.
                    '   a. Obtener el costo del primer registro existente en costos promedios
                    nuevoCostoPromedio = CalcularCostoAnterior(codProducto, fechaCalculoStock, 1, 1) 'cotizacion

                    If nuevoCostoPromedio = 0 Then

                        ' Obtener el costo promedio posterior mas cercano al inventario que se esta calculando
                        fechaInicioStock = Descripcion_Tabla("CONVERT(VARCHAR(10), MIN(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbCrLf &
                                                             "FECHA >= CAST('" & fechaCalculoStock & "' AS DATETIME) ---", "", 0)
                        nuevoCostoPromedio = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbCrLf &
                                                               "FECHA = CAST('" & fechaInicioStock & "' AS DATETIME) ---", "", 0)
                    End If


                Else

                    ' Obtener el costo promedio anterior mas cercano al inventario que se esta calculando
                    fechaInicioStock = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbCrLf &
                                                         "FECHA <= CAST('" & fechaCalculoStock & "' AS DATETIME) ---", "", 0)
                    nuevoCostoPromedio = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbCrLf &
                                                           "FECHA = CAST('" & fechaInicioStock & "' AS DATETIME) ---", "", 0)

                End If

                codTransferencia = dv.Rows(i)("CODTRANSFERENCIA")

                nuevoCostoPromedioStr = nuevoCostoPromedio.ToString(System.Globalization.CultureInfo.InvariantCulture)

                ser.Abrir(cnn)
                cmd.Connection = cnn
                sql = ""
                sql = " UPDATE TRANSFERENCIASDETALLE SET COSTOPROMEDIO = " & nuevoCostoPromedioStr & vbCrLf & vbCrLf &
                      "       WHERE CODTRANSFERENCIA = " & codTransferencia & vbCrLf & vbCrLf &
                      "       AND CODPRODUCTO = " & codProducto

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = " UPDATE PRODUCCIONPOLLODETALLE SET COSTO = " & nuevoCostoPromedioStr & vbCrLf & vbCrLf &
                      "       WHERE CODTRANSFERENCIA = " & codTransferencia & vbCrLf & vbCrLf &
                      "       AND CODPRODUCTO = " & codProducto

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                ser.Cerrar(cnn)

            Next

            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally

        End Try

    End Function

End Class
