Imports System.Data.SqlClient

Partial Public Class FacturaAPagarProveedores

#Region "Factura a Pagar con retención (pantalla DebitosProveedores)"
    ''' <summary>
    ''' Graba la factura de la pantalla Facturas a Pagar: la compra, sus cuotas, la orden de pago, las formas
    ''' de pago (con la retención) y el IVA, por insertar; y los datos que sólo esa pantalla lleva: el tipo de
    ''' compra, "no incluir a Hechauka", la acción (1 no generar, 2 importación) y la cuenta haber del
    ''' proveedor. Devuelve el código de la compra, o 0.
    ''' </summary>
    Public Function insertarCOPIACONRETENCION(ByVal codcentrocosto As Long, ByVal codcompras As Long, ByVal codigo_moneda As Long,
        ByVal codigo_usuario As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Integer, ByVal codigo_proveedor As Long,
        ByVal codigo_comprobante As Integer, ByVal numero_compra As String, ByVal fecha_compra As Date,
        ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal total_exenta As String, ByVal total_gravada As String,
        ByVal total_iva As String, ByVal total_compra As String, ByVal total_descuento As String, ByVal numresponsable As String,
        ByVal Estado As String, ByVal detpaganza As DataTable, ByVal tipoGasto As Long, ByVal ModalidadPago As String,
        ByVal detalle_tabla_iva As DataTable, ByVal DescripcionTipoGasto As String, ByVal debe As String, ByVal haber As String,
        ByVal ordenPago As String, ByVal detFormaPago As DataTable, ByVal detTarjeta As DataTable, ByVal detCheque As DataTable,
        ByVal detNotaCredito As DataTable, ByVal fechaProceso As String, ByVal detRetencion As DataTable, ByVal timbrado As String,
        ByVal desResponsable As String, ByVal desUsuario As String, ByVal porcentajeRet As String, ByVal importeRetencion As String,
        ByVal CodSucursalLogin As Long, ByVal IpMaquina As String, ByVal codTipoCompra As Long, ByVal noHechauka As Boolean,
        ByVal accion As Integer, ByVal codHaberProveedor As Long) As Long

        Dim codigo As Long = insertar(codcentrocosto, codcompras, codigo_moneda, codigo_usuario, codigo_empresa, codigo_sucursal,
            codigo_proveedor, codigo_comprobante, numero_compra, Format(fecha_compra, "dd/MM/yyyy"), cotizacion1, cotizacion2,
            total_exenta, total_gravada, total_iva, total_compra, total_descuento, numresponsable, Estado, detpaganza, tipoGasto,
            ModalidadPago, detalle_tabla_iva, DescripcionTipoGasto, debe, haber, ordenPago, "", New DataTable, "0", detFormaPago,
            detTarjeta, detCheque, detNotaCredito, detRetencion, fechaProceso, timbrado, desResponsable, desUsuario, porcentajeRet,
            importeRetencion, CodSucursalLogin, IpMaquina)
        If codigo = 0 OrElse Not GrabarDatosCompra("insertarCOPIACONRETENCION", codigo, tipoGasto, codTipoCompra, noHechauka, accion, codHaberProveedor) Then
            Return 0
        End If
        Return codigo
    End Function

    ''' <summary>
    ''' Modifica la factura por Modificar con los datos de la pantalla Facturas a Pagar y guarda los suyos
    ''' propios. El responsable y el usuario de la retención se leen de sus tablas.
    ''' </summary>
    Public Function ModificarCONRETENCION(ByVal codcentrocosto As Long, ByVal cod_compra As Long, ByVal codigo_moneda As Long,
        ByVal codigo_usuario As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Integer, ByVal codigo_proveedor As Long,
        ByVal codigo_comprobante As Integer, ByVal numero_compra As String, ByVal fecha_compra As Date,
        ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal total_exenta As String, ByVal total_gravada As String,
        ByVal total_iva As String, ByVal total_compra As String, ByVal total_descuento As String, ByVal numresponsable As String,
        ByVal detpaganza As DataTable, ByVal TipoGasto As Long, ByVal ModalidadPago As String, ByVal detalle_tabla_iva As DataTable,
        ByVal DescripcionTipoGasto As String, ByVal debe As String, ByVal haber As String, ByVal detFormaPago As DataTable,
        ByVal detTarjeta As DataTable, ByVal detCheque As DataTable, ByVal detNotaCredito As DataTable, ByVal modificaFormaPagos As Integer,
        ByVal numeroOrdenPago As String, ByVal fechaProceso As String, ByVal detRetencion As DataTable, ByVal codTipoCompra As Long,
        ByVal noHechauka As Boolean, ByVal accion As Integer, ByVal nroTimbrado As String, ByVal codHaberProveedor As Long) As Boolean

        Dim desResponsable As String = sentFuncion.Descripcion_Tabla("DESRESPONSABLE", "RESPONSABLE", "NUMRESPONSABLE", numresponsable, codigo_empresa)
        Dim desUsuario As String = sentFuncion.Descripcion_Tabla("DESUSUARIO", "USUARIO", "CODUSUARIO", codigo_usuario, codigo_empresa)
        If Not Modificar(codcentrocosto, cod_compra, codigo_moneda, codigo_usuario, codigo_empresa, codigo_sucursal, codigo_proveedor,
            codigo_comprobante, numero_compra, fecha_compra, cotizacion1, cotizacion2, total_exenta, total_gravada, total_iva,
            total_compra, total_descuento, numresponsable, detpaganza, TipoGasto, ModalidadPago, detalle_tabla_iva,
            DescripcionTipoGasto, debe, haber, "", New DataTable, "0", detFormaPago, detTarjeta, detCheque, detNotaCredito,
            detRetencion, modificaFormaPagos, numeroOrdenPago, fechaProceso, nroTimbrado, desResponsable.Trim, desUsuario.Trim, "0",
            "0", codigo_sucursal, "") Then
            Return False
        End If
        Return GrabarDatosCompra("ModificarCONRETENCION", cod_compra, TipoGasto, codTipoCompra, noHechauka, accion, codHaberProveedor)
    End Function

    ''' <summary>
    ''' Elimina la factura por eliminar, con la orden de pago que la compra tiene.
    ''' </summary>
    Public Function eliminarCONRETENCION(ByVal cod_compra As Int64, ByVal codigo_sucursal As Int64, ByVal detpaganza As DataTable,
        ByVal codcomprobante As Int64, ByVal codproveedor As Int64, ByVal modalidadpago As String, ByVal numerocompra As String,
        ByVal codmoneda As Int64, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal fechacompra As String,
        ByVal fechaproceso As String, ByVal totalcompra As String, ByVal codusuario As Int64, ByVal codigo_empresa As Int64) As Boolean

        Dim nroOrden As Long
        cnn = ser.Abrir()
        Try
            Using consulta As New SqlCommand("SELECT ISNULL(NROORDEN, 0) FROM COMPRAS WHERE CODCOMPRA = @CODCOMPRA", cnn)
                consulta.Parameters.AddWithValue("@CODCOMPRA", cod_compra)
                nroOrden = CLng(If(consulta.ExecuteScalar(), 0))
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Return eliminar(cod_compra, codigo_sucursal, detpaganza, codcomprobante, codproveedor, modalidadpago, numerocompra, codmoneda,
                        cotizacion1, cotizacion2, fechacompra, fechaproceso, totalcompra, codusuario, codigo_empresa, nroOrden)
    End Function

    ''' <summary>
    ''' Guarda en la compra los datos propios de la pantalla, en una transacción con el nombre del método que
    ''' la graba. Un código 0 queda en NULL.
    ''' </summary>
    Private Function GrabarDatosCompra(ByVal metodo As String, ByVal codCompra As Long, ByVal tipoGasto As Long, ByVal codTipoCompra As Long,
                                       ByVal noHechauka As Boolean, ByVal accion As Integer, ByVal codHaberProveedor As Long) As Boolean
        cnn = ser.Abrir()
        Dim trans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, metodo)
        Try
            Using cmdDatos As New SqlCommand("UPDATE COMPRAS SET CODTIPOGASTODET = @CODTIPOGASTODET, CODGASTO = @CODGASTO, " &
                                             "HECHAUKA = @HECHAUKA, ACCION = @ACCION, CODHABERPROVEEDOR = @CODHABERPROVEEDOR " &
                                             "WHERE CODCOMPRA = @CODCOMPRA", cnn, trans)
                cmdDatos.Parameters.AddWithValue("@CODTIPOGASTODET", If(tipoGasto = 0, CObj(DBNull.Value), tipoGasto))
                cmdDatos.Parameters.AddWithValue("@CODGASTO", If(codTipoCompra = 0, CObj(DBNull.Value), codTipoCompra))
                cmdDatos.Parameters.AddWithValue("@HECHAUKA", If(noHechauka, 1, 0))
                cmdDatos.Parameters.AddWithValue("@ACCION", accion)
                cmdDatos.Parameters.AddWithValue("@CODHABERPROVEEDOR", If(codHaberProveedor = 0, CObj(DBNull.Value), codHaberProveedor))
                cmdDatos.Parameters.AddWithValue("@CODCOMPRA", codCompra)
                cmdDatos.ExecuteNonQuery()
            End Using
            trans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            trans.Rollback(metodo)
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function
#End Region

End Class
