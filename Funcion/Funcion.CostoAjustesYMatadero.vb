Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports BD.Seguridad
Imports BD.Funciones
Imports System.Windows.Forms

Partial Public Class Funcion

    Public Function ActualizarCostoPromedioAjustes(ByVal codEmpresa As Long, ByVal condiciones As String, ByVal canDecimalesImporte As Integer) As Boolean

        Dim dtProduccion As New DataTable("PRODUCCION")
        Dim dtAjustes As New DataTable("AJUSTE")

        Dim codProducto As Long
        Dim despProducto As String
        Dim fechaProduccion As String
        Dim codMonedaProduccion As Long
        Dim cotizacionProduccion As Decimal

        Dim codAjuste As Long
        Dim cantidadAjuste As Decimal
        Dim costoAjuste As Decimal
        Dim codMonedaAjuste As Long
        Dim cotizacionAjuste As Decimal
        Dim nuevoCosto As Decimal

        Dim costoPromedio As String
        Dim canDecimales As Integer
        Dim canDecimalesTotal As Integer


        Dim f As Integer
        Dim k As Integer

        Try

            sql = ""
            sql = " SELECT PPD.CODPRODUCTO AS CODPRODUCTO, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & vbCrLf & vbCrLf & _
                  "       PP.FECHAINICIO AS FECHA, PPD.COSTO AS COSTO,  PPD.CODAJUSTE AS CODAJUSTE, " & vbCrLf & vbCrLf & _
                  "       PP.CODMONEDA AS CODMONEDAPRODUCCION, PP.COTIZACION1 AS COTIZACION " & vbCrLf & vbCrLf & _
                  "       FROM PRODUCCIONPOLLO PP " & vbCrLf & vbCrLf & _
                  "       INNER JOIN PRODUCCIONPOLLODETALLE PPD ON PPD.CODPRODUCCION = PP.CODPRODUCCION " & vbCrLf & vbCrLf & _
                  "       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = PPD.CODPRODUCTO " & vbCrLf & vbCrLf & _
                  "       WHERE PPD.CODAJUSTE IS NOT NULL " & vbCrLf & _
                  condiciones & vbCrLf & _
                  "       ORDER BY P.CODPRODUCTO, PP.FECHAINICIO, PP.CODPRODUCCION "

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            da.Fill(dtProduccion)
            ser.Cerrar(cnn)

            For f = 0 To dtProduccion.Rows.Count - 1

                codProducto = CLng(dtProduccion.Rows(f).Item("CODPRODUCTO"))
                despProducto = CStr(dtProduccion.Rows(f).Item("DESPRODUCTO"))
                fechaProduccion = CStr(dtProduccion.Rows(f).Item("FECHA"))
                codMonedaProduccion = CLng(dtProduccion.Rows(f).Item("CODMONEDAPRODUCCION"))
                cotizacionProduccion = CDec(dtProduccion.Rows(f).Item("COTIZACION"))

                sql = ""
                sql = " SELECT A.FECHAAJUSTE, A.NUMAJUSTE, A.CODAJUSTE, AD.CANTIDADAJUSTE AS CANTIDAD, " & vbCrLf & vbCrLf & _
                      "       AD.COSTOPROMEDIO AS COSTO, A.CODMONEDA AS CODMONEDAAJUSTE, A.COTIZACION1 AS COTIZACION " & vbCrLf & vbCrLf & _
                      "       FROM AJUSTE A INNER JOIN AJUSTEDETALLE AD ON A.CODAJUSTE = AD.CODAJUSTE " & vbCrLf & vbCrLf & _
                      "       WHERE AD.CODPRODUCTO = " & codProducto & vbCrLf & vbCrLf & _
                      "       AND AD.CODAJUSTE = " & dtProduccion.Rows(f).Item("CODAJUSTE") & " "

                ser.Abrir(cnn)
                cmd.Connection = cnn
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                dtAjustes.Clear()
                da.Fill(dtAjustes)
                ser.Cerrar(cnn)

                codAjuste = CLng(dtAjustes.Rows(0).Item("CODAJUSTE"))
                cantidadAjuste = CDec(dtAjustes.Rows(0).Item("CANTIDAD"))
                costoAjuste = CDec(dtAjustes.Rows(0).Item("COSTO"))
                codMonedaAjuste = CLng(dtAjustes.Rows(0).Item("CODMONEDAAJUSTE"))
                cotizacionAjuste = CDec(dtAjustes.Rows(0).Item("COTIZACION"))

                canDecimales = CInt(Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CStr(codMonedaAjuste), CStr(codEmpresa)))
                If canDecimales = 0 Then
                    canDecimalesTotal = 0
                Else
                    canDecimalesTotal = canDecimalesImporte
                End If

                If codMonedaAjuste <> codMonedaProduccion Then
                    nuevoCosto = CDec(dtProduccion.Rows(f).Item("COSTO")) * CDec(dtProduccion.Rows(f).Item("COTIZACION") / CDec(dtAjustes.Rows(0).Item("COTIZACION")))
                Else
                    nuevoCosto = CDec(dtProduccion.Rows(f).Item("COSTO"))
                End If

                If costoAjuste <> nuevoCosto Then

                    costoPromedio = nuevoCosto.ToString(System.Globalization.CultureInfo.InvariantCulture)

                    ser.Abrir(cnn)
                    cmd.Connection = cnn

                    sql = ""
                    sql = " UPDATE AJUSTEDETALLE SET COSTOPROMEDIO = " & costoPromedio & vbCrLf & vbCrLf & _
                          "       WHERE CODAJUSTE = " & codAjuste & vbCrLf & vbCrLf & _
                          "       AND CODPRODUCTO = " & codProducto
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = ""
                    sql = " UPDATE AJUSTE " & vbCrLf & vbCrLf & _
                          "       SET TOTALCOSTOAJUSTE = ROUND((SELECT SUM(AD.COSTOPROMEDIO * AD.CANTIDADAJUSTE) FROM AJUSTEDETALLE AD " & _
                          "WHERE AD.CODAJUSTE = " & codAjuste & "), " & canDecimalesTotal & ") " & vbCrLf & vbCrLf & _
                          "       WHERE CODAJUSTE = " & codAjuste
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    ser.Cerrar(cnn)

                End If

            Next

            ActualizarCostoPromedioAjustes = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ActualizarCostoPromedioAjustes = False
        Finally

        End Try

    End Function


    Public Function ActualizarCostoPromedioTransferenciaMatadero(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codPollo As Long, ByVal condiciones As String, ByVal canDecimalesImporte As Integer) As Boolean

        Dim dtProduccion As New DataTable("PRODUCCION")
        Dim dtTransferencia As New DataTable("TRANSFERENCIA")

        Dim codProducto As Long
        Dim despProducto As String
        Dim fechaProduccion As String
        Dim codMonedaProduccion As Long
        Dim cotizacionProduccion As Decimal

        Dim codTransferencia As Long
        Dim cantidadTransferencia As Decimal
        Dim costoTransferencia As Decimal
        Dim codMonedaTransferencia As Long
        Dim cotizacionTransferencia As Decimal
        Dim nuevoCosto As Decimal

        Dim costoPromedio As String
        Dim canDecimales As Integer
        Dim canDecimalesTotal As Integer

        Dim f As Integer
        Dim k As Integer

        Try

            sql = ""
            sql = " SELECT PPD.CODPRODUCTO AS CODPRODUCTO, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & vbCrLf & vbCrLf & _
                  "       PP.FECHAINICIO AS FECHA, PPD.COSTO AS COSTO,  PPD.CODTRANSFERENCIA AS CODTRANSFERENCIA, " & vbCrLf & vbCrLf & _
                  "       PP.CODMONEDA AS CODMONEDAPRODUCCION, PP.COTIZACION1 AS COTIZACION " & vbCrLf & vbCrLf & _
                  "       FROM PRODUCCIONPOLLO PP " & vbCrLf & vbCrLf & _
                  "       INNER JOIN PRODUCCIONPOLLODETALLE PPD ON PPD.CODPRODUCCION = PP.CODPRODUCCION " & vbCrLf & vbCrLf & _
                  "       INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = PPD.CODPRODUCTO " & vbCrLf & vbCrLf & _
                  "       WHERE PPD.CODTRANSFERENCIA IS NOT NULL " & vbCrLf & vbCrLf & _
                  "       AND PPD.CODPRODUCTO = " & codPollo & " " & vbCrLf & _
                  condiciones & vbCrLf & _
                  "       ORDER BY P.CODPRODUCTO, PP.FECHAINICIO, PP.CODPRODUCCION "

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.CommandTimeout = 0
            da = New SqlDataAdapter(cmd)
            da.Fill(dtProduccion)
            ser.Cerrar(cnn)

            For f = 0 To dtProduccion.Rows.Count - 1

                codProducto = CLng(dtProduccion.Rows(f).Item("CODPRODUCTO"))
                despProducto = CStr(dtProduccion.Rows(f).Item("DESPRODUCTO"))
                fechaProduccion = CStr(dtProduccion.Rows(f).Item("FECHA"))
                codMonedaProduccion = CLng(dtProduccion.Rows(f).Item("CODMONEDAPRODUCCION"))
                cotizacionProduccion = CDec(dtProduccion.Rows(f).Item("COTIZACION"))

                sql = ""
                sql = " SELECT T.CODSUCURSAL, T.SUCURSALDESTINO, T.FECHATRANSFERENCIA, T.NUMTRANSFERENCIA, T.CODTRANSFERENCIA, TD.CANTIDADTRANFERENCIA AS CANTIDAD, " & vbCrLf & vbCrLf & _
                      "       TD.COSTOPROMEDIO AS COSTO, T.CODMONEDA AS CODMONEDATRANSFERENCIA, T.COTIZACION1 AS COTIZACION " & vbCrLf & vbCrLf & _
                      "       FROM TRANFERENCIA T INNER JOIN TRANSFERENCIASDETALLE TD ON T.CODTRANSFERENCIA = TD.CODTRANSFERENCIA " & vbCrLf & vbCrLf & _
                      "       WHERE TD.CODPRODUCTO = " & codProducto & vbCrLf & vbCrLf & _
                      "       AND T.CODTRANSFERENCIA = " & dtProduccion.Rows(f).Item("CODTRANSFERENCIA") & " "

                ser.Abrir(cnn)
                cmd.Connection = cnn
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                dtTransferencia.Clear()
                da.Fill(dtTransferencia)
                ser.Cerrar(cnn)

                codTransferencia = CLng(dtTransferencia.Rows(0).Item("CODTRANSFERENCIA"))
                cantidadTransferencia = CDec(dtTransferencia.Rows(0).Item("CANTIDAD"))
                costoTransferencia = CDec(dtTransferencia.Rows(0).Item("COSTO"))
                codMonedaTransferencia = CLng(dtTransferencia.Rows(0).Item("CODMONEDATRANSFERENCIA"))
                cotizacionTransferencia = CDec(dtTransferencia.Rows(0).Item("COTIZACION"))

                canDecimales = CInt(Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CStr(codMonedaTransferencia), CStr(codEmpresa)))
                If canDecimales = 0 Then
                    canDecimalesTotal = 0
                Else
                    canDecimalesTotal = canDecimalesImporte
                End If

                If codMonedaTransferencia <> codMonedaProduccion Then
                    nuevoCosto = CDec(dtProduccion.Rows(f).Item("COSTO")) * CDec(dtProduccion.Rows(f).Item("COTIZACION") / CDec(dtTransferencia.Rows(0).Item("COTIZACION")))
                Else
                    nuevoCosto = CDec(dtProduccion.Rows(f).Item("COSTO"))
                End If

                costoPromedio = nuevoCosto.ToString(System.Globalization.CultureInfo.InvariantCulture)

                If costoTransferencia <> nuevoCosto Then

                    ser.Abrir(cnn)
                    cmd.Connection = cnn

                    sql = ""
                    sql = " UPDATE TRANSFERENCIASDETALLE SET COSTOPROMEDIO = " & costoPromedio & vbCrLf & vbCrLf & _
                          "       WHERE CODTRANSFERENCIA = " & codTransferencia & vbCrLf & vbCrLf & _
                          "       AND CODPRODUCTO = " & codProducto
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = ""
                    sql = " UPDATE PRODUCCIONMATADEROINGRESO SET COSTO = " & costoPromedio & vbCrLf & vbCrLf & _
                          "       WHERE CODTRANSFERENCIA = " & codTransferencia & vbCrLf & vbCrLf & _
                          "       AND CODPRODUCTO = " & codProducto
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    ser.Cerrar(cnn)

                End If

                ser.Abrir(cnn)
                cmd.Connection = cnn

                sql = " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf & _
                      " WHERE CODPRODUCTO = " & codProducto & " AND " & vbCrLf & vbCrLf & _
                      " FECHA = CAST('" & dtTransferencia.Rows(0).Item("FECHATRANSFERENCIA") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                      " AND CODSUCURSAL = " & dtTransferencia.Rows(0).Item("CODSUCURSAL") & ") " & vbCrLf & vbCrLf & _
                      " BEGIN " & vbCrLf & vbCrLf & _
                      "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = " & costoPromedio & " " & vbCrLf & vbCrLf & _
                      "   WHERE CODPRODUCTO = " & codProducto & " " & vbCrLf & vbCrLf & _
                      "   AND FECHA = CAST('" & dtTransferencia.Rows(0).Item("FECHATRANSFERENCIA") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                      "   AND CODSUCURSAL = " & dtTransferencia.Rows(0).Item("CODSUCURSAL") & " " & vbCrLf & vbCrLf & _
                      " END " & vbCrLf & vbCrLf & _
                      " ELSE " & vbCrLf & vbCrLf & _
                      " BEGIN " & vbCrLf & vbCrLf & _
                      "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf & _
                      "   VALUES(" & codProducto & ", '" & dtTransferencia.Rows(0).Item("FECHATRANSFERENCIA") & "', " & vbCrLf & vbCrLf & _
                      "   " & dtTransferencia.Rows(0).Item("CODSUCURSAL") & ", " & costoPromedio & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf & _
                      " END "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf & _
                      " WHERE CODPRODUCTO = " & codProducto & " AND " & vbCrLf & vbCrLf & _
                      " FECHA = CAST('" & dtTransferencia.Rows(0).Item("FECHATRANSFERENCIA") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                      " AND CODSUCURSAL = " & dtTransferencia.Rows(0).Item("SUCURSALDESTINO") & ") " & vbCrLf & vbCrLf & _
                      " BEGIN " & vbCrLf & vbCrLf & _
                      "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = " & costoPromedio & " " & vbCrLf & vbCrLf & _
                      "   WHERE CODPRODUCTO = " & codProducto & " " & vbCrLf & vbCrLf & _
                      "   AND FECHA = CAST('" & dtTransferencia.Rows(0).Item("FECHATRANSFERENCIA") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                      "   AND CODSUCURSAL = " & dtTransferencia.Rows(0).Item("SUCURSALDESTINO") & " " & vbCrLf & vbCrLf & _
                      " END " & vbCrLf & vbCrLf & _
                      " ELSE " & vbCrLf & vbCrLf & _
                      " BEGIN " & vbCrLf & vbCrLf & _
                      "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf & _
                      "   VALUES(" & codProducto & ", '" & dtTransferencia.Rows(0).Item("FECHATRANSFERENCIA") & "', " & vbCrLf & vbCrLf & _
                      "   " & dtTransferencia.Rows(0).Item("SUCURSALDESTINO") & ", " & costoPromedio & ", " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf & _
                      " END "

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                ser.Cerrar(cnn)

            Next

            ActualizarCostoPromedioTransferenciaMatadero = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ActualizarCostoPromedioTransferenciaMatadero = False
        Finally

        End Try

    End Function

End Class
