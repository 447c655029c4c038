Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Math

Partial Public Class Funcion

#Region "Costo Promedio"

    Public Function ActualizarCostoPromedioAjusteInicial(ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                       ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long, _
                                       ByVal condiciones As String) As Boolean
        Dim dtAjustes As New DataTable("AJUSTES")
        Dim f As Integer
        Dim codProducto As Long
        Dim producto As String
        Dim fechaAjuste As String
        Dim codAjuste As String
        Dim nroComprobante As String
        Dim nroAjuste As String
        Dim codMonedaAjuste As Long
        Dim codMonedaProducto As Long
        Dim cotizacion As Decimal
        Dim cantidadAjusteDA As Decimal
        Dim costoAjuste As Decimal
        Dim costo_pro As String
        Dim strUpdateCPF As String

        Try

            sql = ""
            sql = " DECLARE @CODPOLLO AS NUMERIC(9), 

               @CODPOLLITO AS NUMERIC(9) 

       SET	    @CODPOLLITO = " & CODPOLLITO & " 

       SET	    @CODPOLLO = " & CODPOLLO & " 

       SELECT A.CODSUCURSAL AS SUCURSAL, AD.CODPRODUCTO AS CODPRODUCTO, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, 

       A.FECHAAJUSTE AS FECHA, A.CODAJUSTE, RTRIM(T.NUMTIPOCOMPRO) AS COMPROBANTE, RTRIM(A.NUMAJUSTE) AS NUMAJUSTE, 

       AD.CANTIDADAJUSTE AS CANTIDADAJUSTEDA, AD.COSTOPROMEDIO AS COSTOAJUSTE, 

       A.CODMONEDA AS CODMONEDAAJUSTE, P.CODMONEDA AS CODMONEDAPRODUCTO, A.COTIZACION1 AS COTIZACION 

       FROM AJUSTE A INNER JOIN TIPOCOMPROBANTE T ON T.CODCOMPROBANTE = A.CODCOMPROBANTE 

       INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE 

       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = AD.CODPRODUCTO 

       WHERE A.TIPOAJUSTE = 1 AND P.CODPRODUCTO NOT IN (@CODPOLLITO, @CODPOLLO) 

       AND P.ACTUALIZARSTOCK = 1 

       AND A.FECHAAJUSTE <= CAST('31/12/2007' AS DATETIME) 

       ORDER BY P.CODPRODUCTO, A.FECHAAJUSTE, A.CODAJUSTE "

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            da.Fill(dtAjustes)
            ser.Cerrar(cnn)

            For f = 0 To dtAjustes.Rows.Count - 1
                codProducto = dtAjustes.Rows(f).Item("CODPRODUCTO")
                producto = dtAjustes.Rows(f).Item("DESPRODUCTO")
                fechaAjuste = dtAjustes.Rows(f).Item("FECHA")
                codAjuste = dtAjustes.Rows(f).Item("CODAJUSTE")
                nroComprobante = dtAjustes.Rows(f).Item("COMPROBANTE")
                nroAjuste = dtAjustes.Rows(f).Item("NUMAJUSTE")
                codMonedaAjuste = dtAjustes.Rows(f).Item("CODMONEDAAJUSTE")
                codMonedaProducto = dtAjustes.Rows(f).Item("CODMONEDAPRODUCTO")
                cotizacion = dtAjustes.Rows(f).Item("COTIZACION")
                cantidadAjusteDA = dtAjustes.Rows(f).Item("CANTIDADAJUSTEDA")
                costoAjuste = dtAjustes.Rows(f).Item("COSTOAJUSTE")

                costo_pro = Math.Round(costoAjuste, 5).ToString(System.Globalization.CultureInfo.InvariantCulture)

                If costoAjuste <> 0 Then

                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    sql = ""
                    sql = " UPDATE PRODUCTOS SET COSTOPP = " & costo_pro & " 
       WHERE CODPRODUCTO = " & codProducto
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO 

 WHERE CODPRODUCTO = " & codProducto & " AND 

 FECHA = CAST('" & fechaAjuste & "' AS DATETIME)) 

 BEGIN 

   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = " & costo_pro & " 

   WHERE CODPRODUCTO = " & codProducto & " 

   AND FECHA = CAST('" & fechaAjuste & "' AS DATETIME) 

 END 

 ELSE 

 BEGIN 

   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) 

   VALUES(" & codProducto & ", '" & fechaAjuste & "', 

   " & dtAjustes.Rows(f).Item("SUCURSAL") & ", " & costo_pro & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbNewLine & vbNewLine & " END "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)
                End If

            Next

            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally

        End Try
    End Function

    Public Function ActualizarCostoPromedioCompra(ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                    ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long, _
                                    ByVal condiciones As String) As Boolean
        Dim dtCompras As New DataTable("COMPRAS")
        Dim f As Integer
        Dim codProducto As Long
        Dim producto As String
        Dim codigoBarra As String
        Dim fechaCompra As String
        Dim codMonedaProducto As Long
        Dim cantidadCompra As Decimal
        Dim costoCompra As Decimal
        Dim stockActual As Decimal
        Dim costoPromedio As Decimal
        Dim costoAnterior As Decimal
        Dim costoPromedio_str As String
        Dim costoAnterior_str As String

        Try

            sql = ""
            sql = " DECLARE @CODPOLLO AS NUMERIC(9), 

               @CODPOLLITO AS NUMERIC(9) 

       SET	    @CODPOLLITO = " & CODPOLLITO & " 

       SET	    @CODPOLLO = " & CODPOLLO & " 

       SELECT MAX(C.CODSUCURSAL) AS SUCURSAL, MAX(CD.CODPRODUCTO) AS CODPRODUCTO, MAX(P.CODIGOBARRA) AS CODIGOBARRA, MAX(RTRIM(P.DESPRODUCTO)) AS DESPRODUCTO, 

       MAX(C.FECHACOMPRA) AS FECHA, MAX(C.CODCOMPRA) AS CODCOMPRA, 

       SUM(CD.CANTIDADCOMPRA) AS CANTIDADCOMPRADA, (SUM((CD.COSTOUNITARIO + ISNULL(CD.FACTORPROMEDIO, 0)) * CD.CANTIDADCOMPRA * C.COTIZACION1) / SUM(CD.CANTIDADCOMPRA)) AS COSTOCOMPRA, 

       MAX(P.CODMONEDA) AS CODMONEDAPRODUCTO 

       FROM COMPRAS C INNER JOIN COMPRASDETALLE CD ON CD.CODCOMPRA = C.CODCOMPRA 

       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = CD.CODPRODUCTO 

       WHERE P.CODPRODUCTO NOT IN (@CODPOLLITO, @CODPOLLO) 

       AND P.ACTUALIZARSTOCK = 1 
" & condiciones.Replace("FECHA", "FECHACOMPRA") & "
       GROUP BY P.CODPRODUCTO, C.FECHACOMPRA 
       ORDER BY P.CODPRODUCTO, C.FECHACOMPRA "

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCompras)
            ser.Cerrar(cnn)

            For f = 0 To dtCompras.Rows.Count - 1
                codProducto = dtCompras.Rows(f).Item("CODPRODUCTO")
                producto = dtCompras.Rows(f).Item("DESPRODUCTO")
                codigoBarra = dtCompras.Rows(f).Item("CODIGOBARRA")
                fechaCompra = dtCompras.Rows(f).Item("FECHA")
                codMonedaProducto = dtCompras.Rows(f).Item("CODMONEDAPRODUCTO")
                cantidadCompra = dtCompras.Rows(f).Item("CANTIDADCOMPRADA")
                costoCompra = dtCompras.Rows(f).Item("COSTOCOMPRA")

                stockActual = CalcularStockAntesFecha(codProducto, fechaCompra, codEmpresa, CODPOLLITO, CODPOLLO, 0)
                'Revisar stock negativo'
                If stockActual < 0 Then
                    MsgBox("Cantidad negativa encontrada en fecha " & CDate(fechaCompra).AddDays(-1).ToShortDateString _
                           & vbNewLine & vbNewLine & "para el producto " & codigoBarra.Trim & "", vbInformation, "Negativos")
                End If

                If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbNewLine _
                                 & "FECHA < CAST('" & fechaCompra & "' AS DATETIME) ---", "", "") = 0 Then
                    costoAnterior = CalcularCostoAnterior(codProducto, fechaCompra, 1, 1)
                Else
                    Dim fechaAnterior As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", _
                               "CODPRODUCTO = " & codProducto & " AND " & vbNewLine & _
                               "FECHA < CAST('" & fechaCompra & "' AS DATETIME) ---", "", 0)
                    costoAnterior = CType(Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", _
                                       "CODPRODUCTO = " & codProducto & " AND " & vbNewLine & _
                                       "FECHA = CAST('" & fechaAnterior & "' AS DATETIME) ---", "", 0), Decimal)
                End If

                Select Case stockActual
                    Case Is = 0
                        costoPromedio = costoCompra
                    Case Is < 0
                        costoPromedio = costoCompra
                    Case Is > 0
                        costoPromedio = Math.Round((((stockActual * costoAnterior) + (cantidadCompra * costoCompra)) / (stockActual + cantidadCompra)), 5)
                End Select

                costoPromedio_str = Math.Round(costoPromedio, 5).ToString(System.Globalization.CultureInfo.InvariantCulture)

                costoAnterior_str = Math.Round(costoAnterior, 5).ToString(System.Globalization.CultureInfo.InvariantCulture)

                ser.Abrir(cnn)
                cmd.Connection = cnn
                sql = ""
                sql = " UPDATE COMPRASDETALLE SET COSTOPROMEDIO = " & costoPromedio_str & ", 

       COSTOPROMEDIOMAESTRO = " & costoAnterior_str & " 

       WHERE CODCOMPRA IN (SELECT C.CODCOMPRA 
                           FROM COMPRAS C INNER JOIN COMPRASDETALLE CD ON CD.CODCOMPRA = C.CODCOMPRA 
                           WHERE C.FECHACOMPRA = CAST('" & fechaCompra & "' AS DATETIME) 
                           AND CD.CODPRODUCTO = " & codProducto & ")

       AND CODPRODUCTO = " & codProducto
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = " UPDATE PRODUCTOS SET COSTOPP = " & costoPromedio_str & " 
       WHERE CODPRODUCTO = " & codProducto
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO 

 WHERE CODPRODUCTO = " & codProducto & " AND 

 FECHA = CAST('" & fechaCompra & "' AS DATETIME)) 

 BEGIN 

   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = " & costoPromedio_str & " 

   WHERE CODPRODUCTO = " & codProducto & " 

   AND FECHA = CAST('" & fechaCompra & "' AS DATETIME) 

 END 

 ELSE 

 BEGIN 

   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) 

   VALUES(" & codProducto & ", '" & fechaCompra & "', 

   " & dtCompras.Rows(f).Item("SUCURSAL") & ", " & costoPromedio_str & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbNewLine & vbNewLine & " END "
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

    Public Function CalcularCostoAnterior(ByVal codProducto As Long, ByVal fecha As String, ByVal codMonedaCompra As Long, ByVal cotizacionCompra As Decimal) As Decimal

        Dim costoAnterior As Decimal = 0
        Dim codMax As Long = 0
        Dim codMonedaProducto As Long
        Dim cotizacionProducto As Decimal

        Try
            Dim fechaM As String = ""

            fechaM = Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), MAX(FECHACOMPRA), 103), '0')", "COMPRAS C INNER JOIN COMPRASDETALLE CD ON CD.CODCOMPRA = C.CODCOMPRA ", _
                       "CD.CODPRODUCTO = " & codProducto & " AND C.FECHACOMPRA < CAST('" & fecha & "' AS DATETIME) ---", "", 0)

            If fechaM <> "0" Then
                codMax = Maximo("C.CODCOMPRA", "COMPRAS C INNER JOIN COMPRASDETALLE CD ON CD.CODCOMPRA = C.CODCOMPRA " & vbNewLine & _
                "WHERE CD.CODPRODUCTO = " & codProducto & " AND C.FECHACOMPRA = CAST('" & fechaM & "' AS DATETIME)")

                costoAnterior = CType(Descripcion_Tabla("''), (COSTOPROMEDIO", "COMPRASDETALLE", _
                                                        "CODPRODUCTO = " & codProducto & " AND CODCOMPRA = " & codMax & " ---", codMax, 0), Decimal)

                codMonedaProducto = Validar_Tabla("CODMONEDA", "COMPRAS", _
                                      "CODCOMPRA = " & codMax & " ---", codMax, 0)

                If codMonedaProducto <> codMonedaCompra Then

                    cotizacionProducto = CType(Descripcion_Tabla("''), (COTIZACION1", "COMPRAS", _
                                          "CODCOMPRA = " & codMax & " ---", codMax, 0), Decimal)
                    costoAnterior = (costoAnterior * cotizacionProducto) / cotizacionCompra
                End If
            Else

                fechaM = Descripcion_Tabla("CONVERT(VARCHAR(10), FECHAAJUSTE, 103)", "AJUSTE A INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE ", _
                           "A.TIPOAJUSTE = 1 AND AD.CODPRODUCTO = " & codProducto & " AND A.FECHAAJUSTE < CAST('" & fecha & "' AS DATETIME) ---", "", 0)

                If fechaM <> "0" Then
                    codMax = Maximo("A.CODAJUSTE", "AJUSTE A INNER JOIN AJUSTEDETALLE AD ON AD.CODAJUSTE = A.CODAJUSTE " & vbNewLine & _
                    "WHERE A.TIPOAJUSTE = 1 AND AD.CODPRODUCTO = " & codProducto & " AND A.FECHAAJUSTE = CAST('" & fechaM & "' AS DATETIME)")

                    costoAnterior = CType(Descripcion_Tabla("''), (COSTOPROMEDIO", "AJUSTEDETALLE", _
                                                            "CODPRODUCTO = " & codProducto & " AND CODAJUSTE = " & codMax & " ---", codMax, 0), Decimal)

                    codMonedaProducto = Validar_Tabla("CODMONEDA", "AJUSTE", _
                                          "CODAJUSTE = " & codMax & " ---", codMax, 0)

                    If codMonedaProducto <> codMonedaCompra Then

                        cotizacionProducto = CType(Descripcion_Tabla("''), (COTIZACION1", "AJUSTE", _
                                              "CODAJUSTE = " & codMax & " ---", codMax, 0), Decimal)
                        costoAnterior = (costoAnterior * cotizacionProducto) / cotizacionCompra
                    End If

                    Return costoAnterior
                Else
                    Return costoAnterior
                End If
            End If

            Return costoAnterior


        Catch ex As Exception
            MsgBox(ex.ToString)
            Return costoAnterior
        Finally

        End Try
    End Function

    Public Function ActualizarCostoPromedioOrdenProduccion(ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                    ByVal condiciones As String) As Boolean
        Dim dtOrdenes As New DataTable("ORDEN")
        Dim f As Integer
        Dim codProducto As Long
        Dim producto As String
        Dim fechaOP As String
        Dim codOP As Long
        Dim costoMateria As Decimal
        Dim costo_str As String

        Try
            sql = ""
            sql = " SELECT OP.CODSUCURSAL, OP.CODORDENPRODUCCION, OPM.CODPRODUCTOMATERIAPRIMA AS CODPRODUCTO, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, 

       OP.FECHAOP AS FECHA, OPM.COSTO, OP.CODMONEDA AS CODMONEDAORDEN, P.CODMONEDA AS CODMONEDAPRODUCTO, OP.COTIZACION1 AS COTIZACION, 

       P.ACTUALIZARSTOCK, P.COSTOPP 

       FROM ORDENPRODUCCION OP INNER JOIN ORDENPRODUCCIONDETALLE OPD ON OP.CODORDENPRODUCCION = OPD.CODORDENPRODUCCION 

       INNER JOIN ORDENPRODUCCIONMATERIAPRIMA OPM ON OPM.CODORDENPRODUCCION = OPD.CODORDENPRODUCCION 
       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = OPM.CODPRODUCTOMATERIAPRIMA 

       WHERE OP.CODEMPRESA = " & codEmpresa & " 
" & condiciones.Replace("FECHA", "FECHAOP") & "

       ORDER BY P.CODPRODUCTO, OP.FECHAOP"

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            da.Fill(dtOrdenes)
            ser.Cerrar(cnn)

            For f = 0 To dtOrdenes.Rows.Count - 1
                codProducto = dtOrdenes.Rows(f).Item("CODPRODUCTO")
                producto = dtOrdenes.Rows(f).Item("DESPRODUCTO")
                fechaOP = dtOrdenes.Rows(f).Item("FECHA")

                If Val(dtOrdenes.Rows(f).Item("ACTUALIZARSTOCK")) = 0 Then
                    costoMateria = dtOrdenes.Rows(f).Item("COSTOPP")
                Else
                    If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & codProducto & " AND " & vbNewLine & _
                    "FECHA <= CAST('" & fechaOP & "' AS DATETIME) ---", "", "") = 0 Then
                        costoMateria = CalcularCostoAnterior(codProducto, fechaOP, 1, 1)
                    Else
                        Dim fechaAnterior As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", _
                                   "CODPRODUCTO = " & codProducto & " AND " & vbNewLine & _
                                   "FECHA <= CAST('" & fechaOP & "' AS DATETIME) ---", "", 0)
                        costoMateria = CType(Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", _
                                           "CODPRODUCTO = " & codProducto & " AND " & vbNewLine & _
                                           "FECHA = CAST('" & fechaAnterior & "' AS DATETIME) ---", "", 0), Decimal)
                    End If
                End If

                codOP = dtOrdenes.Rows(f).Item("CODORDENPRODUCCION")
                costo_str = costoMateria.ToString(System.Globalization.CultureInfo.InvariantCulture)

                ser.Abrir(cnn)
                cmd.Connection = cnn
                sql = ""
                sql = " UPDATE ORDENPRODUCCIONMATERIAPRIMA SET COSTO = " & costo_str & "

       WHERE CODORDENPRODUCCION = " & codOP & "

       AND CODPRODUCTOMATERIAPRIMA = " & codProducto
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = " UPDATE ORDENPRODUCCIONDETALLE SET COSTO = 
       ROUND(((SELECT SUM(MP.CANTIDAD * MP.COSTO) FROM ORDENPRODUCCIONMATERIAPRIMA MP 
       WHERE MP.CODORDENPRODUCCION = " & codOP & ") / CANTIDAD), 5) 
       WHERE CODORDENPRODUCCION = " & codOP
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = " UPDATE PRODUCCIONINGRESOPRODUCTODET SET COSTO = 
       ROUND((SELECT OPD.COSTO FROM ORDENPRODUCCIONDETALLE OPD 
       WHERE OPD.CODORDENPRODUCCION = " & codOP & "), 5) 
       WHERE CODORDENPRODUCCION = " & codOP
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

#End Region

End Class
