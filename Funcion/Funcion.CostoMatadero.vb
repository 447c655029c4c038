Imports System.Data.SqlClient
Imports BD.Win32
Imports System.Object
Partial Public Class Funcion


#Region "CostoPromedio"
    Public Function ActualizarCostoPromedioMatadero(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal condiciones As String, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long) As Boolean
        Dim dtProduccion As New DataTable("PRODUCCION")
        Dim dtProduccionDetalle As New DataTable("PRODUCCIONDETALLE")
        Dim i As Integer, k As Integer
        Dim CODPRODUCCION As Long = 0, CODPRODUCTO As Long = 0
        Dim TOTALCANTIDAD As Decimal = 0, TOTALPRECIO As Decimal = 0, TOTALCOSTO As Decimal = 0
        Dim CANTIDAD As Decimal = 0, PRECIO As Decimal = 0, PORCENTAJE As Decimal = 0, COSTO As Decimal = 0
        Dim CostoAnterior As Decimal
        Try
            ' SE OBTIENE EL COSTO DE LOS PRODUCTOS POLLITO Y POLLO VIVO PARA LOS PRODUCTOS INGRESADOS EN LA PRODUCCIONMATADERO  
            sql = ""
            sql = " SELECT PMI.CODPRODUCCION, PMI.CODPRODUCTO, P.COSTOPP " & vbCrLf & _
                  "       FROM PRODUCCIONMATADERO PM INNER JOIN PRODUCCIONMATADEROINGRESO PMI ON PMI.CODPRODUCCION = PM.CODPRODUCCION " & vbCrLf & _
                  "       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = PMI.CODPRODUCTO" & vbCrLf & _
                  "       WHERE PMI.CODCOMPRA IS NULL " & vbCrLf & _
                  "       AND PMI.CODTRANSFERENCIA IS NULL " & vbCrLf & _
                  "       AND PM.CODEMPRESA = " & codEmpresa & " " & condiciones.Replace("FECHA", "PM.FECHAPRODUCCION") & vbCrLf & _
                  "       ORDER BY PM.FECHAPRODUCCION"
            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            dtProduccion.Clear()
            da.Fill(dtProduccion)

            For k = 0 To dtProduccion.Rows.Count - 1
                Dim COSTOPP As String = CStr(CDec(dtProduccion.Rows(k).Item("COSTOPP")))
                COSTOPP = COSTOPP.Replace(".", "")
                COSTOPP = COSTOPP.Replace(",", ".")
                sql = " UPDATE PRODUCCIONMATADEROINGRESO " & vbCrLf & _
                      "       SET COSTO = " & COSTOPP & vbCrLf & _
                      "       WHERE CODPRODUCCION = " & dtProduccion.Rows(k).Item("CODPRODUCCION") & vbCrLf & _
                      "       AND CODPRODUCTO = " & dtProduccion.Rows(k).Item("CODPRODUCTO")
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            ' SE TRAEN TODOS LAS CADAS CON PRODUCCIONES DE MATADERO PARA CALCULAR EL COSTO PROMEDIO DE LATRADA Y FILET
            Dim DescripcionConsulta As String = ""
            sql = ""
            sql = " SELECT PM.CODSUCURSAL, PM.CODPRODUCCION, PM.FECHAPRODUCCION, PM.CODMONEDA, PM.COTIZACION1 " & vbCrLf & _
                  "       FROM PRODUCCIONMATADERO PM " & vbCrLf & _
                  "       WHERE PM.CODEMPRESA = " & codEmpresa & " " & condiciones.Replace("FECHA", "FECHAPRODUCCION") & vbCrLf & _
                  "       ORDER BY PM.FECHAPRODUCCION"
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            dtProduccion.Clear()
            da.Fill(dtProduccion)
            ser.Cerrar(cnn)
            For i = 0 To dtProduccion.Rows.Count - 1
                CODPRODUCCION = Val(dtProduccion.Rows(i).Item("CODPRODUCCION"))
                CODPRODUCTO = 0
                TOTALCANTIDAD = 0
                TOTALPRECIO = 0
                TOTALCOSTO = 0
                CANTIDAD = 0
                PRECIO = 0
                PORCENTAJE = 0
                COSTO = 0
                ' SE TRAE EL COSTO TOTAL DE LO INGRESADO A LA PRODUCCION DE MATADERO
                sql = ""
                sql = " SELECT ISNULL((SELECT SUM(PMI.PESO * PMI.COSTO) AS COSTO " & vbCrLf & _
                      " FROM PRODUCCIONMATADEROINGRESO PMI " & vbCrLf & _
                      " WHERE PMI.CODCOMPRA IS NOT NULL " & vbCrLf & _
                      " AND PMI.CODPRODUCCION = " & CODPRODUCCION & "), 0) + " & vbCrLf & _
                      " ISNULL((SELECT SUM(PMI.CANTIDAD * PMI.COSTO) AS COSTO " & vbCrLf & _
                      " FROM PRODUCCIONMATADEROINGRESO PMI " & vbCrLf & _
                      " WHERE PMI.CODTRANSFERENCIA IS NOT NULL " & vbCrLf & _
                      " AND PMI.CODPRODUCCION = " & CODPRODUCCION & "), 0) + " & vbCrLf & _
                      " ISNULL((SELECT SUM(PMI.CANTIDAD * PMI.COSTO) AS COSTO " & vbCrLf & _
                      " FROM PRODUCCIONMATADEROINGRESO PMI " & vbCrLf & _
                      " WHERE PMI.CODCOMPRA IS NULL " & vbCrLf & _
                      " AND PMI.CODTRANSFERENCIA IS NULL " & vbCrLf & _
                      " AND PMI.CODPRODUCCION = " & CODPRODUCCION & "), 0) AS COSTOTOTAL "
                ser.Abrir(cnn)
                cmd.Connection = cnn
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    TOTALCOSTO = CDec(dr.Item("COSTOTOTAL"))
                Else
                    TOTALCOSTO = 0
                End If
                dr.Close()

                ' SE CONSULTA EL TOTAL DE CANTIDAD Y PRECIO DE LAS SALIDAS PARA DEPSUES PODER ACTUALIZAR EL COSTO DEL COMPROMISO DE DONDE SE
                ' SACO EL PRODUCTO QUE ESTA COMO INGRESO
                sql = ""
                sql = " SELECT ISNULL(SUM(PMS.CANTIDAD), 0) AS CANTIDADTOTAL, " & vbCrLf & _
                      " ISNULL(SUM(PMS.CANTIDAD * PMS.PRECIO), 0) AS PRECIOTOTAL " & vbCrLf & _
                      " FROM PRODUCCIONMATADEROSALIDA PMS " & vbCrLf & _
                      " WHERE PMS.CODPRODUCCION = " & CODPRODUCCION
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    TOTALPRECIO = CDec(dr.Item("PRECIOTOTAL"))
                    TOTALCANTIDAD = CDec(dr.Item("CANTIDADTOTAL"))
                Else
                    TOTALPRECIO = 0
                    TOTALCANTIDAD = 0
                End If
                dr.Close()

                sql = ""
                sql = " SELECT PMS.CODPRODUCTO, PMS.CANTIDAD, PMS.PRECIO " & vbCrLf & _
                      " FROM PRODUCCIONMATADEROSALIDA PMS " & vbCrLf & _
                      " WHERE CODPRODUCCION = " & CODPRODUCCION & vbCrLf & _
                      " ORDER BY PMS.CODPRODUCTO"
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                dtProduccionDetalle.Rows.Clear()
                da.Fill(dtProduccionDetalle)
                ser.Cerrar(cnn)

                For k = 0 To dtProduccionDetalle.Rows.Count - 1
                    CODPRODUCTO = Val(dtProduccionDetalle.Rows(k).Item("CODPRODUCTO"))
                    CANTIDAD = CDec(dtProduccionDetalle.Rows(k).Item("CANTIDAD"))
                    PRECIO = CDec(dtProduccionDetalle.Rows(k).Item("PRECIO"))
                    PORCENTAJE = ((PRECIO * CANTIDAD) / TOTALPRECIO)
                    COSTO = ((TOTALCOSTO * PORCENTAJE) / CANTIDAD)
                    Dim COSTOPROMEDIO As String = CStr(COSTO)
                    COSTOPROMEDIO = COSTOPROMEDIO.Replace(".", "")
                    COSTOPROMEDIO = COSTOPROMEDIO.Replace(",", ".")

                    ' SE ACTUALIZA EL COSTO EN LA TABLA DE PRODUCCIONMATADEROSALIDA
                    sql = ""
                    sql = " UPDATE PRODUCCIONMATADEROSALIDA SET COSTO = " & COSTOPROMEDIO & " " & vbCrLf & _
                          " WHERE CODPRODUCCION = " & CODPRODUCCION & vbCrLf & _
                          " AND CODPRODUCTO = " & CODPRODUCTO
                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)

                    ' SE CALCULA Y SE BUSCA EL COSTO ANTERIOR DEL PRODUCTO ANTES DE LA FECHA DE LA PRODUCCION REGISTRADA
                    If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf & _
                    "FECHA < CAST('" & dtProduccion.Rows(i).Item("FECHAPRODUCCION") & "' AS DATETIME) ---", "", "") = 0 Then
                        CostoAnterior = CalcularCostoAnterior(CODPRODUCTO, dtProduccion.Rows(i).Item("FECHAPRODUCCION"), 1, 1)
                    Else
                        Dim FECHAULTIMACOMPRA As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf & _
                    "FECHA < CAST('" & dtProduccion.Rows(i).Item("FECHAPRODUCCION") & "' AS DATETIME) ---", "", 0)
                        CostoAnterior = CDec(Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf & _
                    "FECHA = CAST('" & FECHAULTIMACOMPRA & "' AS DATETIME) ---", "", 0))
                    End If


                    ' SE CALCULA EL STOCK ANTERIOR A LA FECHA DEL COMPROMISO DEL PRODUCTO PARA DESPUES PODER CALCULAR EL COSTO PROMEDIO
                    Dim StockAnterior As Decimal = CalcularStockAntesFecha(CODPRODUCTO, dtProduccion.Rows(i).Item("FECHAPRODUCCION"), codEmpresa, CODPOLLITO, CODPOLLO, 0)
                    Dim CODIGOBARRA As String = Descripcion_Tabla("CODIGOBARRA", "PRODUCTOS", "CODPRODUCTO", CODPRODUCTO, codEmpresa)
                    If StockAnterior < 0 Then
                        MsgBox("Cantidad negativa encontrada en fecha " & vbCrLf & CDate(dtProduccion.Rows(i).Item("FECHAPRODUCCION")).AddDays(-1).ToShortDateString & vbCrLf & vbCrLf & "para el producto " & CODIGOBARRA.Trim & "", MsgBoxStyle.Information, "Negativos")
                    End If


                    'SE CALCULA EL COSTO PROMEDIO PARA EL PRODUCTO BASANDOSE EN EL STOCK QUE EXISTIA Y EL COSTO PROMEDIO ANTERIOR
                    Select Case StockAnterior
                        Case Is = 0
                            COSTOPROMEDIO = CStr(COSTO)
                        Case Is < 0
                            COSTOPROMEDIO = CStr(COSTO)
                        Case Is > 0
                            COSTOPROMEDIO = CStr(Math.Round(((StockAnterior * CostoAnterior) + (CANTIDAD * COSTO)) / (StockAnterior + CANTIDAD), 5))
                    End Select
                    COSTOPROMEDIO = COSTOPROMEDIO.Replace(".", "")
                    COSTOPROMEDIO = COSTOPROMEDIO.Replace(",", ".")

                    ' SE ACTUALIZA EL COSTO PROMEDIO CALCULADO EN LAS TABLAS DE PRODUCTOS Y COSTOPROMEDIO
                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    sql = " UPDATE PRODUCTOS SET COSTOPP = " & COSTOPROMEDIO & " " & vbCrLf & _
                          " WHERE CODPRODUCTO = " & CODPRODUCTO
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf & _
                          " WHERE CODPRODUCTO = " & CODPRODUCTO & " AND " & vbCrLf & vbCrLf & _
                          " FECHA = CAST('" & dtProduccion.Rows(i).Item("FECHAPRODUCCION") & "' AS DATETIME)) " & vbCrLf & vbCrLf & _
                          " BEGIN " & vbCrLf & vbCrLf & _
                          "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = " & COSTOPROMEDIO & " " & vbCrLf & vbCrLf & _
                          "   WHERE CODPRODUCTO = " & CODPRODUCTO & " " & vbCrLf & vbCrLf & _
                          "   AND FECHA = CAST('" & dtProduccion.Rows(i).Item("FECHAPRODUCCION") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                          " END " & vbCrLf & vbCrLf & _
                          " ELSE " & vbCrLf & vbCrLf & _
                          " BEGIN " & vbCrLf & vbCrLf & _
                          "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf & _
                          "   VALUES(" & CODPRODUCTO & ", '" & dtProduccion.Rows(i).Item("FECHAPRODUCCION") & "', " & vbCrLf & vbCrLf & _
                          "   " & dtProduccion.Rows(i).Item("CODSUCURSAL") & ", " & COSTOPROMEDIO & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf & _
                          " END "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)
                Next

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
