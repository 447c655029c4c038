Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Math
Imports BD.ABD
Imports System.String

Partial Public Class Funcion
#Region "Declarar Variables"
#End Region

#Region "ACTUALIZAR COSTO VENTA"
    Public Function ActualizarCostoVenta(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal condiciones As String, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long) As Boolean
        Dim mTablaProductos As DataTable = New DataTable("PRODUCTOS")
        Dim recorProductos As Integer

        Dim cantcerosDec As String
        Dim cantidadFact, costocompramatobs, cantFact, cantsinfact As Decimal
        Try
            sql = ""
            sql = " SELECT MAX(V.FECHAVENTA) AS FECHA, MAX(VD.CODPRODUCTO) AS PRODUCTO, " & vbCrLf & _
 " MAX(V.CODSUCURSAL) AS SUCURSAL, SUM(VD.CANTIDADVENTA) AS CANTIDAD " & vbCrLf & _
 " FROM VENTAS V INNER JOIN SUCURSAL S ON S.CODSUCURSAL = V.CODSUCURSAL " & vbCrLf & _
 " INNER JOIN VENTASDETALLE VD ON VD.CODVENTA = V.CODVENTA " & vbCrLf & _
 " INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = VD.CODPRODUCTO " & vbCrLf & _
 " INNER JOIN FAMILIA F ON F.CODFAMILIA = P.CODFAMILIA " & vbCrLf & _
 " INNER JOIN LINEA L ON L.CODLINEA = P.CODLINEA " & vbCrLf & _
 " INNER JOIN RUBRO R ON R.CODRUBRO = P.CODRUBRO " & vbCrLf & _
 " WHERE V.CODEMPRESA = " & codEmpresa & condiciones.Replace("FECHA", "FECHAVENTA") & vbCrLf & _
 " AND V.ESTADO = 0 " & vbCrLf & _
 " AND F.NUMFAMILIA <= '7' " & vbCrLf & _
 " GROUP BY VD.CODPRODUCTO, V.FECHAVENTA " & vbCrLf & _
 " ORDER BY PRODUCTO, FECHA "

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(mTablaProductos)
            ser.Cerrar(cnn)

            For recorProductos = 0 To mTablaProductos.Rows.Count - 1
                cantsinfact = 0
                costocompramatobs = 0
                cantFact = 0
                cantidadFact = 0
                cantcerosDec = "0"
                If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                                "FECHA <= CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME) ---", "") = 0 Then
                    costocompramatobs = CalcularCostoAnterior(mTablaProductos.Rows(recorProductos)("PRODUCTO"), mTablaProductos.Rows(recorProductos)("FECHA"), 1, 1)
                Else

                    Dim mFecha As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                            "FECHA <= CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME) ---", "", 0)

                    costocompramatobs = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                            "FECHA = CAST('" & mFecha & "' AS DATETIME) ---", "", 0)


                End If

                If costocompramatobs <> 0 Then
                    cantcerosDec = costocompramatobs.ToString(System.Globalization.CultureInfo.InvariantCulture)

                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    ' Only the company's valid sales, the ones the query above added up.
                    cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                    sql = (" UPDATE VENTASDETALLE SET COSTOPROMEDIO = " & cantcerosDec & ", " & vbCrLf & _
                           " COSTOULTIMO = " & cantcerosDec & " " & vbCrLf & _
                           " WHERE CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & vbCrLf & _
                           " AND CODVENTA IN (SELECT CODVENTA FROM VENTAS WHERE FECHAVENTA = CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME) AND CODEMPRESA = @CODEMPRESA AND ESTADO = 0) ")
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = (" UPDATE TRANSFERENCIASDETALLE SET COSTOPROMEDIO = " & cantcerosDec & ", " & vbCrLf & _
                           " COSTOULTIMO = " & cantcerosDec & " " & vbCrLf & _
                           " WHERE CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & vbCrLf & _
                           " AND CODTRANSFERENCIA IN (SELECT CODTRANSFERENCIA FROM TRANFERENCIA WHERE FECHATRANSFERENCIA = CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME)) ")
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)

                Else

                    Dim mFecha As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MIN(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                            "FECHA >= CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME) ---", "", 0)

                    costocompramatobs = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                            "FECHA = CAST('" & mFecha & "' AS DATETIME) ---", "", 0)

                    cantcerosDec = costocompramatobs.ToString(System.Globalization.CultureInfo.InvariantCulture)

                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    ' Only the company's valid sales, the ones the query above added up.
                    cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                    sql = (" UPDATE VENTASDETALLE SET COSTOPROMEDIO = " & cantcerosDec & ", " & vbCrLf & _
                           " COSTOULTIMO = " & cantcerosDec & " " & vbCrLf & _
                           " WHERE CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & vbCrLf & _
                           " AND CODVENTA IN (SELECT CODVENTA FROM VENTAS WHERE FECHAVENTA = CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME) AND CODEMPRESA = @CODEMPRESA AND ESTADO = 0) ")
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = (" UPDATE TRANSFERENCIASDETALLE SET COSTOPROMEDIO = " & cantcerosDec & ", " & vbCrLf & _
                           " COSTOULTIMO = " & cantcerosDec & " " & vbCrLf & _
                           " WHERE CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & vbCrLf & _
                           " AND CODTRANSFERENCIA IN (SELECT CODTRANSFERENCIA FROM TRANFERENCIA WHERE FECHATRANSFERENCIA = CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME)) ")
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)
                End If

            Next
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ActualizarCostoVenta = False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function
#End Region

#Region "ACTUALIZAR COSTO DEVOLUCION VENTA"
    Public Function ActualizarCostoDevolucionVenta(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal condiciones As String, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long) As Boolean
        Dim mTablaProductos As DataTable = New DataTable("PRODUCTOS")
        Dim recorProductos As Integer

        Dim cantcerosDec As String
        Dim cantidadFact, costocompramatobs, cantFact, cantsinfact As Decimal
        Try
            sql = ""
            sql = " SELECT MAX(D.FECHADEVOLUCION) AS FECHA, MAX(DD.CODPRODUCTO) AS PRODUCTO, " & vbCrLf & _
 " MAX(D.CODSUCURSAL) AS SUCURSAL, SUM(DD.CANTIDADDEVUELTA) AS CANTIDAD " & vbCrLf & _
 " FROM DEVOLUCION D INNER JOIN SUCURSAL S ON S.CODSUCURSAL = D.CODSUCURSAL " & vbCrLf & _
 " INNER JOIN DEVOLUCIONDETALLE DD ON DD.CODDEVOLUCION = D.CODDEVOLUCION " & vbCrLf & _
 " INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = DD.CODPRODUCTO " & vbCrLf & _
 " INNER JOIN FAMILIA F ON F.CODFAMILIA = P.CODFAMILIA " & vbCrLf & _
 " INNER JOIN LINEA L ON L.CODLINEA = P.CODLINEA " & vbCrLf & _
 " INNER JOIN RUBRO R ON R.CODRUBRO = P.CODRUBRO " & vbCrLf & _
 " WHERE D.CODEMPRESA = " & codEmpresa & condiciones.Replace("FECHA", "FECHADEVOLUCION") & vbCrLf & _
 " AND F.NUMFAMILIA <= '7' " & vbCrLf & _
 " GROUP BY DD.CODPRODUCTO, D.FECHADEVOLUCION " & vbCrLf & _
 " ORDER BY PRODUCTO, FECHA "

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(mTablaProductos)
            ser.Cerrar(cnn)

            For recorProductos = 0 To mTablaProductos.Rows.Count - 1
                cantsinfact = 0
                costocompramatobs = 0
                cantFact = 0
                cantidadFact = 0
                cantcerosDec = "0"
                If Validar_Tabla("CODPRODUCTO", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                                "FECHA <= CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME) ---", "") = 0 Then
                    costocompramatobs = CalcularCostoAnterior(mTablaProductos.Rows(recorProductos)("PRODUCTO"), mTablaProductos.Rows(recorProductos)("FECHA"), 1, 1)
                Else

                    Dim mFecha As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MAX(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                            "FECHA <= CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME) ---", "", 0)

                    costocompramatobs = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                            "FECHA = CAST('" & mFecha & "' AS DATETIME) ---", "", 0)


                End If

                If costocompramatobs <> 0 Then
                    cantcerosDec = costocompramatobs.ToString(System.Globalization.CultureInfo.InvariantCulture)

                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    sql = (" UPDATE DEVOLUCIONDETALLE SET COSTOPROMEDIO = " & cantcerosDec & ", " & vbCrLf & _
                           " COSTOULTIMO = " & cantcerosDec & " " & vbCrLf & _
                           " WHERE CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & vbCrLf & _
                           " AND CODDEVOLUCION IN (SELECT CODDEVOLUCION FROM DEVOLUCION WHERE FECHADEVOLUCION = CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME)) ")
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    ser.Cerrar(cnn)
                Else

                    Dim mFecha As String = Descripcion_Tabla("CONVERT(VARCHAR(10), MIN(FECHA), 103)", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                            "FECHA >= CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME) ---", "", 0)

                    costocompramatobs = Descripcion_Tabla("''), (COSTOPROMEDIO", "COSTOPROMEDIO", "CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & " AND " & vbCrLf & _
                            "FECHA = CAST('" & mFecha & "' AS DATETIME) ---", "", 0)

                    cantcerosDec = costocompramatobs.ToString(System.Globalization.CultureInfo.InvariantCulture)

                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    sql = (" UPDATE DEVOLUCIONDETALLE SET COSTOPROMEDIO = " & cantcerosDec & ", " & vbCrLf & _
                           " COSTOULTIMO = " & cantcerosDec & " " & vbCrLf & _
                           " WHERE CODPRODUCTO = " & mTablaProductos.Rows(recorProductos)("PRODUCTO") & vbCrLf & _
                           " AND CODDEVOLUCION IN (SELECT CODDEVOLUCION FROM DEVOLUCION WHERE FECHADEVOLUCION = CAST('" & mTablaProductos.Rows(recorProductos)("FECHA") & "' AS DATETIME)) ")
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)
                End If
            Next
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ActualizarCostoDevolucionVenta = False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function
#End Region

#Region "ACTUALIZAR PRECIOS FORMULA"
    Public Function EliminarCostoPromedio(ByVal codEmpresa As Long, ByVal condiciones As String) As Boolean
        Try
            sql = ""
            sql = "DELETE FROM COSTOPROMEDIO WHERE CODEMPRESA = " & codEmpresa & condiciones
            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ser.Cerrar(cnn)
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally
        End Try
    End Function
#End Region

End Class
