Imports System.Data.SqlClient
Imports BD

Partial Public Class FacturaAPagarProveedores

#Region "Procedimientos Secuenciales"

    Public Function ModificarTipoGasto(ByVal codcentrocosto As Long, ByVal cod_compra As Long, ByVal codigo_moneda As Long, ByVal codigo_usuario As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Integer, _
                                        ByVal codigo_proveedor As Long, ByVal codigo_comprobante As Integer, ByVal numero_compra As String, ByVal fecha_compra As Date, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                                       ByVal total_exenta As String, ByVal total_gravada As String, ByVal total_iva As String, ByVal total_compra As String, ByVal total_descuento As String, ByVal numresponsable As String, _
                                       ByVal detpaganza As DataTable, ByVal TipoGasto As Long, ByVal ModalidadPago As String, ByVal detalle_tabla_iva As DataTable, ByVal DescripcionTipoGasto As String, ByVal debe As String, ByVal haber As String, ByVal observacion As String, ByVal dtGasto As DataTable, _
                                        ByVal codResponsableGasto As String, ByVal detFormaPago As DataTable, _
                                        ByVal detTarjeta As DataTable, ByVal detCheque As DataTable, ByVal detNotaCredito As DataTable, ByVal modificaFormaPagos As Integer, ByVal numeroOrdenPago As String, ByVal fechaProceso As String, ByVal nroTimbrado As String) As Boolean
        Dim contador2, cant_provisiones, codOrdenPago As Long
        Dim AMaximo(9999) As Long
        contador2 = 0
        cnn = New SqlConnection
        cnn = ser.Abrir

        Dim comando As SqlCommand = cnn.CreateCommand

        '--------------------------------------------------------------------------------
        'Las cuentas de debe y haber figuraban en cero, lo cual no es valido en la base,
        'por lo tanto la solucion provisoria es poner las cuentas de debe y haber en NULL.
        'Donde mas adelante puedan poner en esas cuentas algun valor existente en el plan de cuentas.
        '--------------------------------------------------------------------------------
        If debe = "0" Then
            debe = "NULL"
        End If

        If haber = "0" Then
            haber = "NULL"
        End If

        If codResponsableGasto = "0" Then
            codResponsableGasto = "NULL"
        End If

        'COMENZANDO LA TRANSACCION EXITOSA
        Dim tr As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ComprobanteCompras")

        comando.Connection = cnn
        comando.Transaction = tr

        Dim numeroOrdenPagoModif As Long

        numeroOrdenPagoModif = sentFuncion.Maximo("NROORDEN", "ORDENPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEMPRESA = " & codigo_empresa & "")

        Try
            sql = ""
            sql = "UPDATE COMPRAS SET " & _
                "CODMONEDA = " & codigo_moneda & ", " & _
                "CODUSUARIO = " & codigo_usuario & ", " & _
                "CODSUCURSAL = " & codigo_sucursal & ", " & _
                "CODCOMPROBANTE = " & codigo_comprobante & ", " & _
                "NUMCOMPRA = @NUMCOMPRA, " & _
                "FECHACOMPRA = @FECHACOMPRA, " & _
                "CODCENTRO = " & codcentrocosto & ", " & _
                "FECGRA = GETDATE(), CODPLANCUENTADEBE = @CODPLANCUENTADEBE, CODPLANCUENTAHABER = @CODPLANCUENTAHABER, OBSERVACION = @OBSERVACION, NROTIMBRADO = @NROTIMBRADO WHERE CODCOMPRA = " & cod_compra & ""

            comando.CommandText = sql
            comando.Parameters.Clear()
            comando.Parameters.AddWithValue("@NUMCOMPRA", If(numero_compra Is Nothing, CObj(DBNull.Value), numero_compra))
            comando.Parameters.AddWithValue("@FECHACOMPRA", fecha_compra)
            comando.Parameters.AddWithValue("@CODPLANCUENTADEBE", If(debe Is Nothing OrElse debe = "NULL", CObj(DBNull.Value), debe))
            comando.Parameters.AddWithValue("@CODPLANCUENTAHABER", If(haber Is Nothing OrElse haber = "NULL", CObj(DBNull.Value), haber))
            comando.Parameters.AddWithValue("@OBSERVACION", If(observacion Is Nothing, CObj(DBNull.Value), observacion))
            comando.Parameters.AddWithValue("@NROTIMBRADO", If(nroTimbrado Is Nothing, CObj(DBNull.Value), nroTimbrado))
            comando.ExecuteNonQuery()
            comando.Parameters.Clear()

            'Elimina los gastos 

            sql = ""
            sql = "DELETE FROM COMPRASTIPOGASTO WHERE CODCOMPRA = " & cod_compra & ""

            comando.CommandText = sql
            comando.ExecuteNonQuery()

            Dim i As Integer
            For i = 1 To dtGasto.Rows.Count
                Dim impo_exenta As String = dtGasto.Rows(i - 1).Item("IMPORTEEXENTA")
                impo_exenta = impo_exenta.Replace(".", "")
                impo_exenta = impo_exenta.Replace(",", ".")
                Dim impo_gravada As String = dtGasto.Rows(i - 1).Item("IMPORTEGRAVADA")
                impo_gravada = impo_gravada.Replace(".", "")


                impo_gravada = impo_gravada.Replace(",", ".")
                Dim codigo_gasto As String
                Dim codigo_sucursal_gasto As String
                If (dtGasto.Rows(i - 1).Item("CODTIPOGASTO") = 0) Then
                    codigo_gasto = "NULL"
                Else
                    codigo_gasto = dtGasto.Rows(i - 1).Item("CODTIPOGASTO")
                End If
                If (dtGasto.Rows(i - 1).Item("CODSUCURSAL") = 0) Then
                    codigo_sucursal_gasto = "NULL"
                Else
                    codigo_sucursal_gasto = dtGasto.Rows(i - 1).Item("CODSUCURSAL")
                End If
                sql = " "
                sql = sql & " INSERT INTO COMPRASTIPOGASTO" & _
                "(CODCOMPRA, CODLINEA, CODPLANCUENTA, IMPORTEEXENTA, " & _
                " IMPORTEGRAVADA, TIPOMOVIMIENTO, CODTIPOGASTODET, CODSUCURSAL)" & _
                " VALUES(" & cod_compra & ", " & i & ", " & dtGasto.Rows(i - 1).Item("CODPLANCUENTA") & ", " & impo_exenta & ", " & "" & impo_gravada & ", " & dtGasto.Rows(i - 1).Item("MOVIMIENTO") & ", " & _
                                codigo_gasto & ", " & codigo_sucursal_gasto & " )"
                comando.CommandText = sql
                comando.ExecuteNonQuery()
            Next i




            'Modificar en la Compra----------------'

            auditoria.InsertarMovimiento("Factura a Pagar a Proveedores", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codigo_sucursal, codigo_empresa), _
                                         sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codigo_comprobante, codigo_empresa) & _
                                         " Proveedor= " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codigo_proveedor, codigo_empresa) & _
                                         " Modalidad Pago = " & ModalidadPago, _
                                         numero_compra, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codigo_moneda, codigo_empresa), _
                                         cotizacion1, cotizacion2, fecha_compra, fechaProceso, "Orden Pago Nro. " & numeroOrdenPagoModif, total_compra, detpaganza.Rows.Count, 0, 1, 0, codigo_usuario, codigo_empresa, comando)
            tr.Commit()
            Return True

        Catch ex As Exception
            Try
                tr.Rollback("ComprobanteCompras")
            Catch ex2 As SqlClient.SqlException
                If Not tr.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
        End Try
    End Function

#End Region

End Class
