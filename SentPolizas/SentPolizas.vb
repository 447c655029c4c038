Imports System.Data.SqlClient
Imports BD

''' <summary>
''' Insurance policies (POLIZAS) and their instalments (POLIZASCUOTA), as the screen Polizas keeps them:
''' the policy's parties (section, insurer, client), its dates and cover, its amounts, how it is paid
''' and whether it is new, a renewal or a cancellation, and the purchase invoice generated from it.
''' </summary>
Public Class SentPolizas

    Private ser As New ABD
    Private sql As String

    ''' <summary>The codes of the company's policies, in order, for the form's navigation.</summary>
    Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataTable
        Dim dt As New DataTable("CODIGO")
        Dim cnn As SqlConnection = ser.Abrir
        sql = "SELECT CODPOLIZA FROM POLIZAS WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODPOLIZA"
        Try
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' One policy with the numbers and names of what it refers to, dates as dd/mm/yyyy, and the number of
    ''' the purchase invoice generated from it (empty when none).
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codPoliza As Long, ByVal codEmpresa As Long) As DataSet
        Dim ds As New DataSet
        Dim cnn As SqlConnection = ser.Abrir
        sql = "SELECT P.*, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " &
              "RTRIM(TS.NUMSECCION) AS NUMSECCION, RTRIM(TS.DESSECCION) AS DESSECCION, " &
              "RTRIM(PR.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(PR.APELLIDO) + ', ' + RTRIM(PR.NOMBRE) AS NOMBREPROVEEDOR, " &
              "RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ', ' + RTRIM(CL.NOMBRE) AS NOMBRECLIENTE, " &
              "RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " &
              "RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " &
              "CONVERT(VARCHAR(10), P.FECHAEMISION, 103) AS FEMISION, ISNULL(CONVERT(VARCHAR(10), P.VIGENCIADESDE, 103), '') AS FDESDE, " &
              "ISNULL(CONVERT(VARCHAR(10), P.VIGENCIAHASTA, 103), '') AS FHASTA, ISNULL(RTRIM(C.NUMCOMPRA), '') AS NUMCOMPRA " &
              "FROM POLIZAS P LEFT JOIN SUCURSAL S ON S.CODSUCURSAL = P.CODSUCURSAL " &
              "LEFT JOIN TIPOSECCION TS ON TS.CODSECCION = P.CODSECCION " &
              "LEFT JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = P.CODPROVEEDOR " &
              "LEFT JOIN CLIENTES CL ON CL.CODCLIENTE = P.CODCLIENTE " &
              "LEFT JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = P.CODCOMPROBANTE " &
              "LEFT JOIN RESPONSABLE R ON R.NUMRESPONSABLE = P.NUMRESPONSABLE AND R.CODEMPRESA = P.CODEMPRESA " &
              "LEFT JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA " &
              "LEFT JOIN COMPRAS C ON C.CODCOMPRA = P.CODCOMPRA " &
              "WHERE P.CODPOLIZA = @CODPOLIZA AND P.CODEMPRESA = @CODEMPRESA"
        Try
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@CODPOLIZA", codPoliza)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Return ds
    End Function

    ''' <summary>The instalments of a policy: Cuota, Importe, Vencimiento (dd/mm/yyyy).</summary>
    Public Function DsRecorrerCuotas(ByVal codPoliza As Long) As DataTable
        Dim dt As New DataTable("CUOTAS")
        Dim cnn As SqlConnection = ser.Abrir
        sql = "SELECT NUMEROCUOTA AS Cuota, IMPORTE AS Importe, CONVERT(VARCHAR(10), FECHAVCTO, 103) AS Vencimiento " &
              "FROM POLIZASCUOTA WHERE CODPOLIZA = @CODPOLIZA ORDER BY NUMEROCUOTA"
        Try
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@CODPOLIZA", codPoliza)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

    ''' <summary>Stores a new policy with its instalments; returns its code, or 0.</summary>
    Public Function Insertar(ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal codSeccion As Long, ByVal codProveedor As Long,
        ByVal codCliente As Long, ByVal codComprobante As Long, ByVal numPoliza As String, ByVal fechaEmision As String,
        ByVal numResponsable As String, ByVal vigenciaDesde As String, ByVal vigenciaHasta As String, ByVal activa As Boolean,
        ByVal codMoneda As Long, ByVal cotizacion1 As Decimal, ByVal cotizacion2 As Decimal, ByVal montoAsegurado As Decimal,
        ByVal importes As Decimal(), ByVal bienAsegurado As String, ByVal modalidadPago As Integer, ByVal situacion As Integer,
        ByVal numPolizaAnterior As String, ByVal detCuotas As DataTable, ByVal codUsuario As Long) As Long
        Return Guardar("Insertar", 0, codEmpresa, codSucursal, codSeccion, codProveedor, codCliente, codComprobante, numPoliza, fechaEmision,
                       numResponsable, vigenciaDesde, vigenciaHasta, activa, codMoneda, cotizacion1, cotizacion2, montoAsegurado, importes,
                       bienAsegurado, modalidadPago, situacion, numPolizaAnterior, detCuotas, codUsuario)
    End Function

    ''' <summary>Rewrites the policy and its instalments.</summary>
    Public Function Modificar(ByVal codPoliza As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal codSeccion As Long,
        ByVal codProveedor As Long, ByVal codCliente As Long, ByVal codComprobante As Long, ByVal numPoliza As String,
        ByVal fechaEmision As String, ByVal numResponsable As String, ByVal vigenciaDesde As String, ByVal vigenciaHasta As String,
        ByVal activa As Boolean, ByVal codMoneda As Long, ByVal cotizacion1 As Decimal, ByVal cotizacion2 As Decimal,
        ByVal montoAsegurado As Decimal, ByVal importes As Decimal(), ByVal bienAsegurado As String, ByVal modalidadPago As Integer,
        ByVal situacion As Integer, ByVal numPolizaAnterior As String, ByVal detCuotas As DataTable, ByVal codUsuario As Long) As Boolean
        Return Guardar("Modificar", codPoliza, codEmpresa, codSucursal, codSeccion, codProveedor, codCliente, codComprobante, numPoliza,
                       fechaEmision, numResponsable, vigenciaDesde, vigenciaHasta, activa, codMoneda, cotizacion1, cotizacion2,
                       montoAsegurado, importes, bienAsegurado, modalidadPago, situacion, numPolizaAnterior, detCuotas, codUsuario) <> 0
    End Function

    ''' <summary>
    ''' Writes the policy (a new code when codPoliza is 0) and replaces its instalments, in one transaction
    ''' named after the method that saves. The eight amounts come in the screen's order: prima tarifa,
    ''' interés por financiación, recargos administrativos, IVA sobre interés, prima, costo de financiación,
    ''' IVA sobre prima, premio; the ninth is the total cost.
    ''' </summary>
    Private Function Guardar(ByVal metodo As String, ByVal codPoliza As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long,
        ByVal codSeccion As Long, ByVal codProveedor As Long, ByVal codCliente As Long, ByVal codComprobante As Long,
        ByVal numPoliza As String, ByVal fechaEmision As String, ByVal numResponsable As String, ByVal vigenciaDesde As String,
        ByVal vigenciaHasta As String, ByVal activa As Boolean, ByVal codMoneda As Long, ByVal cotizacion1 As Decimal,
        ByVal cotizacion2 As Decimal, ByVal montoAsegurado As Decimal, ByVal importes As Decimal(), ByVal bienAsegurado As String,
        ByVal modalidadPago As Integer, ByVal situacion As Integer, ByVal numPolizaAnterior As String, ByVal detCuotas As DataTable,
        ByVal codUsuario As Long) As Long
        Dim cnn As SqlConnection = ser.Abrir
        Dim trans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, metodo)
        Dim cmd As SqlCommand = cnn.CreateCommand
        cmd.Transaction = trans
        Try
            If codPoliza = 0 Then
                cmd.CommandText = "SELECT ISNULL(MAX(CODPOLIZA), 0) + 1 FROM POLIZAS"
                codPoliza = CLng(cmd.ExecuteScalar())
                sql = "INSERT INTO POLIZAS (CODPOLIZA, CODEMPRESA, ACTIVA) VALUES (@CODPOLIZA, @CODEMPRESA, 1) "
            Else
                sql = "DELETE FROM POLIZASCUOTA WHERE CODPOLIZA = @CODPOLIZA "
            End If
            sql &= "UPDATE POLIZAS SET CODSUCURSAL = @CODSUCURSAL, CODSECCION = @CODSECCION, CODPROVEEDOR = @CODPROVEEDOR, " &
                   "CODCLIENTE = @CODCLIENTE, CODCOMPROBANTE = @CODCOMPROBANTE, NUMPOLIZA = @NUMPOLIZA, " &
                   "FECHAEMISION = CONVERT(DATETIME, @FECHAEMISION, 103), NUMRESPONSABLE = @NUMRESPONSABLE, " &
                   "VIGENCIADESDE = CONVERT(DATETIME, @VIGENCIADESDE, 103), " &
                   "VIGENCIAHASTA = CONVERT(DATETIME, @VIGENCIAHASTA, 103), ACTIVA = @ACTIVA, CODMONEDA = @CODMONEDA, " &
                   "COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, MONTOASEGURADO = @MONTOASEGURADO, " &
                   "PRIMATARIFA = @I0, INTERESFINANCIACION = @I1, RECARGOADM = @I2, IVAINTERES = @I3, PRIMA = @I4, " &
                   "COSTOFINANCIACION = @I5, IVAPRIMA = @I6, PREMIO = @I7, COSTOTOTAL = @I8, BIENASEGURADO = @BIENASEGURADO, " &
                   "MODALIDADPAGO = @MODALIDADPAGO, SITUACION = @SITUACION, NUMPOLIZAANTERIOR = @NUMPOLIZAANTERIOR, " &
                   "CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() WHERE CODPOLIZA = @CODPOLIZA AND CODEMPRESA = @CODEMPRESA"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@CODPOLIZA", codPoliza)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            cmd.Parameters.AddWithValue("@CODSUCURSAL", codSucursal)
            cmd.Parameters.AddWithValue("@CODSECCION", codSeccion)
            cmd.Parameters.AddWithValue("@CODPROVEEDOR", codProveedor)
            cmd.Parameters.AddWithValue("@CODCLIENTE", codCliente)
            cmd.Parameters.AddWithValue("@CODCOMPROBANTE", codComprobante)
            cmd.Parameters.AddWithValue("@NUMPOLIZA", If(numPoliza, ""))
            cmd.Parameters.AddWithValue("@FECHAEMISION", If(fechaEmision, ""))
            cmd.Parameters.AddWithValue("@NUMRESPONSABLE", If(numResponsable, ""))
            cmd.Parameters.AddWithValue("@VIGENCIADESDE", If(String.IsNullOrEmpty(vigenciaDesde), CObj(DBNull.Value), vigenciaDesde))
            cmd.Parameters.AddWithValue("@VIGENCIAHASTA", If(String.IsNullOrEmpty(vigenciaHasta), CObj(DBNull.Value), vigenciaHasta))
            cmd.Parameters.AddWithValue("@ACTIVA", If(activa, 1, 0))
            cmd.Parameters.AddWithValue("@CODMONEDA", codMoneda)
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@MONTOASEGURADO", montoAsegurado)
            For i As Integer = 0 To 8
                cmd.Parameters.AddWithValue("@I" & i, importes(i))
            Next
            cmd.Parameters.AddWithValue("@BIENASEGURADO", If(bienAsegurado, ""))
            cmd.Parameters.AddWithValue("@MODALIDADPAGO", modalidadPago)
            cmd.Parameters.AddWithValue("@SITUACION", situacion)
            cmd.Parameters.AddWithValue("@NUMPOLIZAANTERIOR", If(numPolizaAnterior, ""))
            cmd.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
            cmd.ExecuteNonQuery()
            For Each fila As DataRow In detCuotas.Rows
                Using cuota As New SqlCommand("INSERT INTO POLIZASCUOTA (CODPOLIZA, NUMEROCUOTA, FECHAVCTO, IMPORTE) " &
                                              "VALUES (@CODPOLIZA, @CUOTA, CONVERT(DATETIME, @VENCIMIENTO, 103), @IMPORTE)", cnn, trans)
                    cuota.Parameters.AddWithValue("@CODPOLIZA", codPoliza)
                    cuota.Parameters.AddWithValue("@CUOTA", CLng(fila("Cuota")))
                    cuota.Parameters.AddWithValue("@VENCIMIENTO", CStr(fila("Vencimiento")))
                    cuota.Parameters.AddWithValue("@IMPORTE", CDec(fila("Importe")))
                    cuota.ExecuteNonQuery()
                End Using
            Next
            trans.Commit()
            Return codPoliza
        Catch ex As Exception
            MsgBox(ex.ToString)
            trans.Rollback(metodo)
            Return 0
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>Deletes the policy and its instalments.</summary>
    Public Function Eliminar(ByVal codPoliza As Long, ByVal codEmpresa As Long) As Boolean
        Return Ejecutar("Eliminar", "DELETE FROM POLIZASCUOTA WHERE CODPOLIZA = @CODPOLIZA " &
                        "DELETE FROM POLIZAS WHERE CODPOLIZA = @CODPOLIZA AND CODEMPRESA = @CODEMPRESA", codPoliza, codEmpresa, 0)
    End Function

    ''' <summary>Links the policy to the purchase invoice generated from it.</summary>
    Public Function AsignarCompra(ByVal codPoliza As Long, ByVal codEmpresa As Long, ByVal codCompra As Long) As Boolean
        Return Ejecutar("AsignarCompra", "UPDATE POLIZAS SET CODCOMPRA = @CODCOMPRA WHERE CODPOLIZA = @CODPOLIZA AND CODEMPRESA = @CODEMPRESA",
                        codPoliza, codEmpresa, codCompra)
    End Function

    Private Function Ejecutar(ByVal metodo As String, ByVal sentencia As String, ByVal codPoliza As Long, ByVal codEmpresa As Long,
                              ByVal codCompra As Long) As Boolean
        Dim cnn As SqlConnection = ser.Abrir
        Dim trans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, metodo)
        Try
            Using cmd As New SqlCommand(sentencia, cnn, trans)
                cmd.Parameters.AddWithValue("@CODPOLIZA", codPoliza)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                cmd.Parameters.AddWithValue("@CODCOMPRA", codCompra)
                cmd.ExecuteNonQuery()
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

End Class
