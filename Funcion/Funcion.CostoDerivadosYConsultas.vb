Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class Funcion

    Public Function ActualizarCostoPromedioOrdenProduccionDerivado(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal condiciones As String) As Boolean

        Dim ORDEN As New DataTable("ORDEN")
        Dim K As Integer
        Dim CODPRODUCTO As Long
        Dim PRODUCTO, FECHATEXTO As String

        Dim COMPROBANTE As Long
        Dim COSTOPROMEDIO As Decimal
        Dim COSTOPROMEDIOANTERIOR As Decimal
        Dim STR As String

        Try

            sql = ""
            sql = " SELECT OP.CODSUCURSAL, OP.CODORDENPRODUCCION, OPM.CODPRODUCTOMATERIAPRIMA AS CODPRODUCTO, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & vbCrLf & vbCrLf &
                  "       OP.FECHAOP AS FECHA, OPM.COSTO, OP.CODMONEDA AS CODMONEDAORDEN, P.CODMONEDA AS CODMONEDAPRODUCTO, OP.COTIZACION1 AS COTIZACION, " & vbCrLf & vbCrLf &
                  "       P.ACTUALIZARSTOCK, P.COSTOPP " & vbCrLf & vbCrLf &
                  "       FROM ORDENPRODUCCIONDERIVADO OP INNER JOIN ORDENPRODUCCIONDERIVADODETALLE OPD ON OP.CODORDENPRODUCCION = OPD.CODORDENPRODUCCION " & vbCrLf & vbCrLf &
                  "       INNER JOIN ORDENPRODUCCIONDERIVADOMATERIAPRIMA OPM ON OPM.CODORDENPRODUCCION = OPD.CODORDENPRODUCCION " & vbCrLf &
                  "       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = OPM.CODPRODUCTOMATERIAPRIMA " & vbCrLf & vbCrLf &
                  "       WHERE OP.CODEMPRESA = " & codEmpresa & " " & vbCrLf &
                  condiciones.Replace("FECHA", "FECHAOP") & vbCrLf & vbCrLf &
                  "       ORDER BY P.CODPRODUCTO, OP.FECHAOP"

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ORDEN)
            ser.Cerrar(cnn)

            For K = 0 To ORDEN.Rows.Count - 1

                CODPRODUCTO = ORDEN.Rows(K).Item("CODPRODUCTO")
                PRODUCTO = ORDEN.Rows(K).Item("DESPRODUCTO")
                FECHATEXTO = ORDEN.Rows(K).Item("FECHA")

                If Val(ORDEN.Rows(K).Item("ACTUALIZARSTOCK")) = 0 Then

                    COSTOPROMEDIO = ORDEN.Rows(K).Item("COSTOPP")

                Else

                    If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf &
                                                                     "FECHA <= CAST('" & FECHATEXTO & "' AS DATETIME) ---", "", "") = 0 Then

                        COSTOPROMEDIO = CalcularCostoAnterior(CODPRODUCTO, FECHATEXTO, 1, 1)

                    Else

                        STR = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf &
                                                                                                          "FECHA <= CAST('" & FECHATEXTO & "' AS DATETIME) ---", "", 0)
                        COSTOPROMEDIO = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf &
                                                                                                          "FECHA = CAST('" & STR & "' AS DATETIME) ---", "", 0)

                    End If

                End If

                COMPROBANTE = ORDEN.Rows(K).Item("CODORDENPRODUCCION")
                STR = COSTOPROMEDIO
                STR = STR.Replace(".", "")
                STR = STR.Replace(",", ".")

                ser.Abrir(cnn)
                cmd.Connection = cnn

                sql = ""
                sql = " UPDATE ORDENPRODUCCIONDERIVADOMATERIAPRIMA SET COSTO = " & STR & vbCrLf & vbCrLf &
                      "       WHERE CODORDENPRODUCCION = " & COMPROBANTE & vbCrLf & vbCrLf &
                      "       AND CODPRODUCTOMATERIAPRIMA = " & CODPRODUCTO
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = " UPDATE ORDENPRODUCCIONDERIVADODETALLE SET COSTO = " & vbCrLf &
                      "       ROUND(((SELECT SUM(MP.CANTIDAD * MP.COSTO) FROM ORDENPRODUCCIONDERIVADOMATERIAPRIMA MP " & vbCrLf &
                      "       WHERE MP.CODORDENPRODUCCION = " & COMPROBANTE & ") / CANTIDAD), 5) " & vbCrLf &
                      "       WHERE CODORDENPRODUCCION = " & COMPROBANTE
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = " UPDATE PRODUCCIONDERIVADOINGRESOPRODUCTODET SET COSTO = " & vbCrLf &
                      "       ROUND((SELECT OPD.COSTO FROM ORDENPRODUCCIONDERIVADODETALLE OPD " & vbCrLf &
                      "       WHERE OPD.CODORDENPRODUCCION = " & COMPROBANTE & "), 5) " & vbCrLf &
                      "       WHERE CODORDENPRODUCCION = " & COMPROBANTE
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                ser.Cerrar(cnn)

            Next K

            ActualizarCostoPromedioOrdenProduccionDerivado = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ActualizarCostoPromedioOrdenProduccionDerivado = False
        Finally

        End Try

    End Function

    Public Function ActualizarCostoPromedioIngresoProduccionDerivado(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal condiciones As String, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long) As Boolean

        Dim INGRESO As New DataTable("INGRESO")
        Dim K As Integer
        Dim CODSUCURSAL, CODPRODUCTO As Long
        Dim PRODUCTO_P, PRODUCTO_B, FECHATEXTO As String

        Dim COSTOPROMEDIO, COSTOPROMEDIOANTERIOR, STOCKANTERIOR, CANTIDAD, COSTO, COSTOANTERIOR As Decimal
        Dim SAC_COD, COMPROBANTE, RECEPCMATERIA, ICOBS_ANT As Long
        Dim STR As String

        Try

            sql = ""
            sql = " SELECT MAX(IP.CODSUCURSAL) AS CODSUCURSAL, MAX(IP.CODINGRESOPROTER) AS CODINGRESOPROTER, MAX(IPD.CODPRODUCTO) AS CODPRODUCTO, MAX(RTRIM(P.CODIGOBARRA)) AS PRODUCTO, MAX(RTRIM(P.DESPRODUCTO)) AS DESPRODUCTO, " & vbCrLf & vbCrLf &
                  "       MAX(IP.FECHACOMPROBANTE) AS FECHA, SUM(IPD.CANTIDAD) AS CANTIDAD, AVG(IPD.COSTO) AS COSTO, MAX(IP.CODMONEDA) AS CODMONEDAINGRESO, MAX(P.CODMONEDA) AS CODMONEDAPRODUCTO, MAX(IP.COTIZACION1) AS COTIZACION " & vbCrLf & vbCrLf &
                  "       FROM PRODUCCIONDERIVADOINGRESOPRODUCTO IP INNER JOIN PRODUCCIONDERIVADOINGRESOPRODUCTODET IPD ON IP.CODINGRESOPROTER = IPD.CODINGRESOPROTER " & vbCrLf & vbCrLf &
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
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(INGRESO)
            ser.Cerrar(cnn)

            For K = 0 To INGRESO.Rows.Count - 1

                STOCKANTERIOR = 0
                CANTIDAD = 0
                COSTOANTERIOR = 0
                COSTO = 0

                CODPRODUCTO = INGRESO.Rows(K).Item("CODPRODUCTO")
                PRODUCTO_P = INGRESO.Rows(K).Item("DESPRODUCTO")
                FECHATEXTO = INGRESO.Rows(K).Item("FECHA")

                If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf &
                                                                 "FECHA < CAST('" & FECHATEXTO & "' AS DATETIME) ---", "", "") = 0 Then

                    COSTOANTERIOR = CalcularCostoAnterior(CODPRODUCTO, FECHATEXTO, 1, 1)

                Else

                    STR = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf &
                                                                                                      "FECHA < CAST('" & FECHATEXTO & "' AS DATETIME) ---", "", 0)
                    COSTOANTERIOR = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf &
                                                                                                      "FECHA = CAST('" & STR & "' AS DATETIME) ---", "", 0)

                End If

                STOCKANTERIOR = CalcularStockAntesFecha(CODPRODUCTO, FECHATEXTO, codEmpresa, CODPOLLITO, CODPOLLO, 0)

                If STOCKANTERIOR < 0 Then
                    MsgBox("Cantidad negativa encontrada en fecha " & CDate(FECHATEXTO).AddDays(-1).ToShortDateString & vbCrLf & vbCrLf & "para el producto " & INGRESO.Rows(K).Item("PRODUCTO").Trim & "", MsgBoxStyle.Information, "Negativos")
                End If
                CANTIDAD = INGRESO.Rows(K).Item("CANTIDAD")
                COSTO = INGRESO.Rows(K).Item("COSTO")

                Select Case STOCKANTERIOR

                    Case Is = 0
                        STR = COSTO
                    Case Is < 0
                        STR = COSTO
                    Case Is > 0
                        STR = Math.Round(((STOCKANTERIOR * COSTOANTERIOR) + (CANTIDAD * COSTO)) / (STOCKANTERIOR + CANTIDAD), 5)
                End Select

                STR = STR.Replace(".", "")
                STR = STR.Replace(",", ".")

                If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " ---", "", "") = 0 Then
                    sql = "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf &
                          "   VALUES(" & CODPRODUCTO & ", '" & CDate("01/" & CDate(FECHATEXTO).Month & "/" & CDate(FECHATEXTO).Year).ToShortDateString & "', " & vbCrLf &
                          "   " & INGRESO.Rows(K).Item("CODSUCURSAL") & ", " & STR & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf
                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)
                End If

                ser.Abrir(cnn)
                cmd.Connection = cnn

                sql = ""
                sql = " UPDATE PRODUCTOS SET COSTOPP = " & STR & vbCrLf &
                      "   WHERE CODPRODUCTO = " & CODPRODUCTO
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf &
                      " WHERE CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf & vbCrLf &
                      " FECHA = CAST('" & FECHATEXTO & "' AS DATETIME)) " & vbCrLf & vbCrLf &
                      " BEGIN " & vbCrLf & vbCrLf &
                      "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = " & STR & vbCrLf & vbCrLf &
                      "   WHERE CODPRODUCTO = " & CODPRODUCTO & " " & vbCrLf & vbCrLf &
                      "   AND FECHA = CAST('" & FECHATEXTO & "' AS DATETIME) " & vbCrLf & vbCrLf &
                      " END " & vbCrLf & vbCrLf &
                      " ELSE " & vbCrLf & vbCrLf &
                      " BEGIN " & vbCrLf & vbCrLf &
                      "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf &
                      "   VALUES(" & CODPRODUCTO & ", '" & FECHATEXTO & "', " & vbCrLf & vbCrLf &
                      "   " & INGRESO.Rows(K).Item("CODSUCURSAL") & ", " & STR & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf &
                      " END "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                ser.Cerrar(cnn)

            Next K

            ActualizarCostoPromedioIngresoProduccionDerivado = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ActualizarCostoPromedioIngresoProduccionDerivado = False
        Finally

        End Try

    End Function

    'BUSCAR SISTEMA
    Public Function FechaSistema(ByVal Codigo_De_Sistemas As Long, ByVal CODEMPRESA As Long) As SqlClient.SqlDataReader

        Dim cmd As New SqlClient.SqlCommand
        Dim cnn As New SqlClient.SqlConnection

        ser.Abrir(cnn)

        Try

            sql = ""
            sql = "SELECT RTRIM(S.NUMSISTEMAS) AS NUMSISTEMAS, RTRIM(S.DESSISTEMAS) AS DESSISTEMAS, S.VERSION AS NROVERSION," & vbCrLf &
                  "  CONVERT(DATE,S.FECHAACTUALIZACION,103) AS FECHA, CONVERT(DATETIME,S.FECHAACTUALIZACION,103) AS HORA,  S.FECHAACTUALIZACION " & vbCrLf &
                  " FROM SISTEMAS S WHERE  S.CODSISTEMAS = " & Codigo_De_Sistemas & " "
            cmd.Connection = cnn
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

        Catch ex As Exception
            Throw New Exception(ex.ToString)

        End Try

        Return dr

    End Function

    Public Function Descripcion_Tabla2(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As Long) As String
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT RTRIM(" & nombre_campo & ") AS DESCRIPCION FROM " & nombre_tabla & " WHERE " & campo_buscado & " = @VALOR AND C.CODEMPRESA = " & codigo_empresa & " "
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@VALOR", If(variable_ingresada, ""))
            dr = cmd.ExecuteReader
            Try
                While dr.Read
                    Descripcion_Tabla2 = CStr(dr.Item("DESCRIPCION"))
                    Exit Function
                End While
            Catch
                Descripcion_Tabla2 = 0
                Exit Function
            Finally
                dr.Close()
                ser.Cerrar(cnn)
                ser.Cerrar(cnn)
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
        End Try
        Descripcion_Tabla2 = 0
    End Function

    Public Function Descripcion_Tabla3(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As String
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        ' A condition that opens a subquery ("CODDEBITO = (SELECT ... WHERE NROORDEN") is closed by the
        ' value the callers give ("5)"): the parenthesis goes in the statement, the rest in @VALOR.
        Dim cierre As String = ""
        Do While If(variable_ingresada, "").TrimEnd.EndsWith(")") AndAlso campo_buscado.Split("("c).Length > campo_buscado.Split(")"c).Length + cierre.Length
            variable_ingresada = variable_ingresada.TrimEnd
            variable_ingresada = variable_ingresada.Substring(0, variable_ingresada.Length - 1)
            cierre &= ")"
        Loop
        sql = "SELECT RTRIM(" & nombre_campo & ") AS DESCRIPCION FROM " & nombre_tabla & " WHERE " & campo_buscado & " = @VALOR " & cierre
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@VALOR", If(variable_ingresada, ""))
            dr = cmd.ExecuteReader
            Try
                While dr.Read
                    Descripcion_Tabla3 = CStr(dr.Item("DESCRIPCION"))
                    Exit Function
                End While
            Catch
                Descripcion_Tabla3 = 0
                Exit Function
            Finally
                dr.Close()
                ser.Cerrar(cnn)
                ser.Cerrar(cnn)
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
        End Try
        Descripcion_Tabla3 = 0
    End Function

    Public Function ExecuteScalar(ByVal _consulta As String) As String
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = _consulta
        Try

            cmd = New SqlClient.SqlCommand(sql, cnn)
            Try
                Return CStr(cmd.ExecuteScalar)
            Catch
                Return ""
            Finally
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try
    End Function

    Public Function GetDataTable(ByVal _consulta As String) As DataTable
        cnn = New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        cnn = ser.Abrir
        da = New SqlClient.SqlDataAdapter
        Dim dt As New DataTable
        Try
            cmd = New SqlClient.SqlCommand(_consulta, cnn)
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

End Class
