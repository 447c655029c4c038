Imports System.Data.SqlClient
Imports BD

''' <summary>
''' The data the reports are given (ReportDocument.SetDataSource). Each method reads its rows and
''' adds, as columns on every row, the values the screen passes for the report's heading (company,
''' branch, amount in words, decimals). The schema path the screens pass (DsBalance.xsd) is not
''' read: the tables are built from the queries.
''' </summary>
Public Class Informes

    Private ser As New ABD
    Private sql As String

#Region "Retenciones"

    ''' <summary>
    ''' A retention for printing: table RETENCION (the PAGORETENCION row with its supplier,
    ''' currency and voucher type) and table DETALLE (the purchases it withholds, from
    ''' PAGORETENFACTURA), plus EMPRESA and DECIMALES.
    ''' </summary>
    Public Function ImpRetencionCompra(ByVal ruta As String, ByVal codEmpresa As Long, ByVal desEmpresa As String, ByVal codReten As Double, ByVal candecimales As Integer) As DataSet
        Dim ds As DataSet = Retencion(codReten, codEmpresa)
        Poner(ds.Tables("RETENCION"), "EMPRESA", If(desEmpresa, ""))
        Poner(ds.Tables("RETENCION"), "DECIMALES", candecimales)
        Return ds
    End Function

    ''' <summary>The same data as ImpRetencionCompra, for the report shown on screen.</summary>
    Public Function InfRetencionImprimirEnPantalla(ByVal ruta As String, ByVal codEmpresa As Long, ByVal desEmpresa As String, ByVal codReten As Double, ByVal candecimales As Integer) As DataSet
        Return ImpRetencionCompra(ruta, codEmpresa, desEmpresa, codReten, candecimales)
    End Function

    ''' <summary>
    ''' A retention voucher as the screen shows it: the tables of ImpRetencionCompra, with the
    ''' heading of RETENCION taken from the screen (number, currency and rate, supplier, address,
    ''' RUC, concept, person responsible and their RUC) and the amount in words, company and branch.
    ''' </summary>
    Public Function InfComprobanteReten(ByVal candecimales As Integer, ByVal moneda As String, ByVal cotizacion As Long, ByVal codMoneda As Long,
                                        ByVal numReten As Double, ByVal importeLetras As String, ByVal ruta As String,
                                        ByVal codEmpresa As Long, ByVal desEmpresa As String, ByVal codSucursal As Long, ByVal desSucursal As String,
                                        ByVal codReten As Double, ByVal proveedor As String, ByVal direccion As String, ByVal ruc As String,
                                        ByVal concepto As String, ByVal responsable As String, ByVal rucResponsable As String) As DataSet
        Dim ds As DataSet = Retencion(codReten, codEmpresa)
        Dim cabecera As DataTable = ds.Tables("RETENCION")
        ' The heading comes from the screen, so there is one even before the retention is saved.
        If cabecera.Rows.Count = 0 Then cabecera.Rows.Add(cabecera.NewRow)
        Poner(cabecera, "CODRETEN", codReten)
        Poner(cabecera, "NUMRETEN", CStr(numReten))
        Poner(cabecera, "CODMONEDA", codMoneda)
        Poner(cabecera, "MONEDA", If(moneda, ""))
        Poner(cabecera, "COTIZACION1", cotizacion)
        Poner(cabecera, "PROVEEDOR", If(proveedor, ""))
        Poner(cabecera, "DIRECCION", If(direccion, ""))
        Poner(cabecera, "RUC", If(ruc, ""))
        Poner(cabecera, "CONCEPTO", If(concepto, ""))
        Poner(cabecera, "RESPONSABLE", If(responsable, ""))
        Poner(cabecera, "RUCRESPONSABLE", If(rucResponsable, ""))
        Poner(cabecera, "IMPORTELETRAS", If(importeLetras, ""))
        Poner(cabecera, "EMPRESA", If(desEmpresa, ""))
        Poner(cabecera, "CODSUCURSAL", codSucursal)
        Poner(cabecera, "SUCURSAL", If(desSucursal, ""))
        Poner(cabecera, "DECIMALES", candecimales)
        Return ds
    End Function

    ''' <summary>The same data as InfComprobanteReten, for the retention-per-invoice report.</summary>
    Public Function InfRetenFact(ByVal candecimales As Integer, ByVal moneda As String, ByVal cotizacion As Long, ByVal codMoneda As Long,
                                 ByVal numReten As Double, ByVal importeLetras As String, ByVal ruta As String,
                                 ByVal codEmpresa As Long, ByVal desEmpresa As String, ByVal codSucursal As Long, ByVal desSucursal As String,
                                 ByVal codReten As Double, ByVal proveedor As String, ByVal direccion As String, ByVal ruc As String,
                                 ByVal concepto As String, ByVal responsable As String, ByVal rucResponsable As String) As DataSet
        Return InfComprobanteReten(candecimales, moneda, cotizacion, codMoneda, numReten, importeLetras, ruta, codEmpresa, desEmpresa,
                                   codSucursal, desSucursal, codReten, proveedor, direccion, ruc, concepto, responsable, rucResponsable)
    End Function

    Private Function Retencion(ByVal codReten As Double, ByVal codEmpresa As Long) As DataSet
        Dim ds As New DataSet("DsBalance")
        Dim cnn As SqlConnection = ser.Abrir
        Try
            sql = "SELECT PR.CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN, PR.NROTIMBRADO, CONVERT(VARCHAR(10), PR.FECHA, 103) AS FECHA, " &
                  "PR.CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR, " &
                  "RTRIM(P.RUC) AS RUC, RTRIM(P.DIRECCION) AS DIRECCION, PR.CODMONEDA, RTRIM(M.DESMONEDA) AS MONEDA, PR.COTIZACION1, " &
                  "RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, RTRIM(PR.CONCEPTO) AS CONCEPTO, RTRIM(PR.RESPONSABLE) AS RESPONSABLE, " &
                  "RTRIM(PR.RUCCI) AS RUCRESPONSABLE, ISNULL(PR.BASE, 0) AS BASE, ISNULL(PR.VALORIVA, 0) AS VALORIVA, " &
                  "ISNULL(PR.VALORRENTA, 0) AS VALORRENTA, ISNULL(PR.IMPORTE, 0) AS RETENCION " &
                  "FROM PAGORETENCION PR LEFT OUTER JOIN PROVEEDOR P ON P.CODPROVEEDOR = PR.CODPROVEEDOR " &
                  "LEFT OUTER JOIN MONEDA M ON M.CODMONEDA = PR.CODMONEDA " &
                  "LEFT OUTER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = PR.CODCOMPROBANTE " &
                  "WHERE PR.CODRETEN = @CODRETEN AND PR.CODEMPRESA = @CODEMPRESA"
            Llenar(ds, "RETENCION", cnn, codReten, codEmpresa)

            ' A line RentencionNuevo saves (no CODTIPORETEN) keeps the invoice's amount and VAT in TOTALMR and IVAMR and
            ' what it withholds in IMPORTEIVA and IMPORTERENTA; the other writers, in IMPCOMPRARETENIDA, IMPIVA and IMPMONEDACOMPRA.
            sql = "SELECT PRF.CODRETEN, C.CODCOMPRA, RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, " &
                  "RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, ISNULL(PRF.CUOTA, 0) AS CUOTA, " &
                  "ISNULL(PRF.IMPCOMPRARETENIDA, ISNULL(PRF.TOTALMR, 0)) AS IMPORTECOMPRA, ISNULL(PRF.IMPIVA, ISNULL(PRF.IVAMR, 0)) AS IVACOMPRA, " &
                  "ISNULL(PRF.PORCENTAJEIVA, 0) AS PORCENTAJEIVA, ISNULL(PRF.IMPORTEIVA, 0) AS RETENCIONIVA, " &
                  "ISNULL(PRF.PORCENTAJERENTA, 0) AS PORCENTAJERENTA, ISNULL(PRF.IMPORTERENTA, 0) AS RETENCIONRENTA, " &
                  "CASE WHEN PRF.CODTIPORETEN IS NULL THEN ISNULL(PRF.IMPORTEIVA, 0) + ISNULL(PRF.IMPORTERENTA, 0) ELSE ISNULL(PRF.IMPMONEDACOMPRA, 0) END AS RETENCION " &
                  "FROM PAGORETENFACTURA PRF INNER JOIN COMPRAS C ON C.CODCOMPRA = PRF.CODCOMPRA " &
                  "LEFT OUTER JOIN TIPOCOMPROBANTE T ON T.CODCOMPROBANTE = C.CODCOMPROBANTE " &
                  "WHERE PRF.CODRETEN = @CODRETEN AND C.CODEMPRESA = @CODEMPRESA ORDER BY C.FECHACOMPRA, C.NUMCOMPRA"
            Llenar(ds, "DETALLE", cnn, codReten, codEmpresa)
        Finally
            ser.Cerrar(cnn)
        End Try
        Return ds
    End Function

    Private Sub Llenar(ByVal ds As DataSet, ByVal tabla As String, ByVal cnn As SqlConnection, ByVal codReten As Double, ByVal codEmpresa As Long)
        Using cmd As New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@CODRETEN", codReten)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            Using da As New SqlDataAdapter(cmd)
                da.Fill(ds, tabla)
            End Using
        End Using
    End Sub

#End Region

#Region "Orden de pago"

    ''' <summary>
    ''' Payment orders of the company matching the condition (an "AND ..." on ORDENPAGO O), one row
    ''' per purchase line (ORDENPAGODETALLE, or the order's own purchase), in table ORDENPAGO, with
    ''' the company, branch, reference, amount in words and decimals.
    ''' </summary>
    Public Function InfOrdenPago(ByVal ruta As String, ByVal codEmpresa As Long, ByVal desEmpresa As String, ByVal codSucursal As Long, ByVal desSucursal As String,
                                 ByVal condicion As String, ByVal referencia As String, ByVal importeLetras As String, ByVal candecimales As Integer) As DataSet
        Dim ds As New DataSet("DsBalance")
        Dim cnn As SqlConnection = ser.Abrir
        Try
            sql = "SELECT O.NROORDEN, CONVERT(VARCHAR(10), O.FECORDEN, 103) AS FECORDEN, O.CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " &
                  "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE) AS PROVEEDOR, RTRIM(P.RUC) AS RUC, RTRIM(O.CONCEPTO) AS CONCEPTO, " &
                  "RTRIM(M.DESMONEDA) AS MONEDA, O.COTIZACION1, ISNULL(O.IMPORTE, 0) AS IMPORTE, ISNULL(O.SALDO, 0) AS SALDO, " &
                  "ISNULL(OD.CODCOMPRA, O.CODCOMPRA) AS CODCOMPRA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " &
                  "CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, ISNULL(OD.NROCUOTA, 0) AS NROCUOTA, " &
                  "ISNULL(OD.IMPORTE, O.IMPORTE) AS IMPORTEDETALLE " &
                  "FROM ORDENPAGO O LEFT OUTER JOIN ORDENPAGODETALLE OD ON OD.NROORDEN = O.NROORDEN " &
                  "LEFT OUTER JOIN COMPRAS C ON C.CODCOMPRA = ISNULL(OD.CODCOMPRA, O.CODCOMPRA) " &
                  "LEFT OUTER JOIN PROVEEDOR P ON P.CODPROVEEDOR = O.CODPROVEEDOR " &
                  "LEFT OUTER JOIN MONEDA M ON M.CODMONEDA = O.CODMONEDA " &
                  "WHERE O.CODEMPRESA = @CODEMPRESA " & condicion & " ORDER BY O.NROORDEN, OD.CODCOMPRA, OD.NROCUOTA"
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds, "ORDENPAGO")
                End Using
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Dim dt As DataTable = ds.Tables("ORDENPAGO")
        Poner(dt, "EMPRESA", If(desEmpresa, ""))
        Poner(dt, "CODSUCURSAL", codSucursal)
        Poner(dt, "SUCURSAL", If(desSucursal, ""))
        Poner(dt, "REFERENCIA", If(referencia, ""))
        Poner(dt, "IMPORTELETRAS", If(importeLetras, ""))
        Poner(dt, "DECIMALES", candecimales)
        Return ds
    End Function

#End Region

#Region "Proveedores IRP"

    ''' <summary>
    ''' The lines of the IRP suppliers file: first the informant (TIPOFILA 2: the company's RUC and
    ''' check digit and the contact data passed), then one line per IRP supplier (PROVEEDOR.IRP = 1)
    ''' and payment mode (COMPRAS.MODALIDADPAGO) with purchases between the two dates (dd/MM/yyyy):
    ''' TIPOFILA 1, RUC, DV, TIPOPAGO and MONTOBRUTO, the purchases' total in local currency.
    ''' </summary>
    Public Function proveedoresIRP(ByVal fechaDesde As String, ByVal fechaHasta As String, ByVal correo As String, ByVal departamento As String,
                                   ByVal distrito As String, ByVal barrio As String, ByVal direccion As String, ByVal prefijoTelefono As String,
                                   ByVal telefono As String, ByVal prefijoCelular As String, ByVal celular As String, ByVal codEmpresa As Long) As DataTable
        Dim dt As New DataTable("DatosIRP")
        dt.Columns.Add("TIPOFILA", GetType(Integer))
        For Each columna As String In {"RUC", "DV", "TIPOPAGO"}
            dt.Columns.Add(columna, GetType(String))
        Next
        dt.Columns.Add("MONTOBRUTO", GetType(Decimal))
        For Each columna As String In {"CORREO", "DPTO", "DISTRITO", "BARRIO", "DIRECCION", "PREFIJOTEL", "TEL", "PREFIJOCEL", "CEL"}
            dt.Columns.Add(columna, GetType(String))
        Next

        Dim compras As New DataTable
        Dim rucEmpresa As Object
        Dim cnn As SqlConnection = ser.Abrir
        Try
            sql = "SELECT RTRIM(RUCCONTRIBUYENTE) FROM EMPRESA WHERE CODEMPRESA = @CODEMPRESA"
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                rucEmpresa = cmd.ExecuteScalar
            End Using

            sql = "SELECT RTRIM(P.RUC) AS RUC, ISNULL(C.MODALIDADPAGO, 0) AS TIPOPAGO, SUM(C.TOTALCOMPRA * C.COTIZACION1) AS MONTOBRUTO " &
                  "FROM COMPRAS C INNER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR " &
                  "WHERE P.IRP = 1 AND C.CODEMPRESA = @CODEMPRESA " &
                  "AND C.FECHACOMPRA >= CONVERT(DATETIME, @DESDE, 103) AND C.FECHACOMPRA <= CONVERT(DATETIME, @HASTA, 103) " &
                  "GROUP BY P.RUC, C.MODALIDADPAGO ORDER BY P.RUC, C.MODALIDADPAGO"
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                cmd.Parameters.AddWithValue("@DESDE", If(fechaDesde, ""))
                cmd.Parameters.AddWithValue("@HASTA", If(fechaHasta, ""))
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(compras)
                End Using
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try

        Dim informante As DataRow = dt.NewRow
        informante("TIPOFILA") = 2
        informante("RUC") = ParteRuc(rucEmpresa, 0)
        informante("DV") = ParteRuc(rucEmpresa, 1)
        informante("CORREO") = correo
        informante("DPTO") = departamento
        informante("DISTRITO") = distrito
        informante("BARRIO") = barrio
        informante("DIRECCION") = direccion
        informante("PREFIJOTEL") = prefijoTelefono
        informante("TEL") = telefono
        informante("PREFIJOCEL") = prefijoCelular
        informante("CEL") = celular
        dt.Rows.Add(informante)

        For Each compra As DataRow In compras.Rows
            Dim fila As DataRow = dt.NewRow
            fila("TIPOFILA") = 1
            fila("RUC") = ParteRuc(compra("RUC"), 0)
            fila("DV") = ParteRuc(compra("RUC"), 1)
            fila("TIPOPAGO") = compra("TIPOPAGO").ToString
            fila("MONTOBRUTO") = If(IsDBNull(compra("MONTOBRUTO")), 0D, CDec(compra("MONTOBRUTO")))
            dt.Rows.Add(fila)
        Next
        Return dt
    End Function

    ''' <summary>The lines of proveedoresIRP for the report (table DatosIRP), with the company and the period.</summary>
    Public Function InfProveedoresIRP(ByVal ruta As String, ByVal dt As DataTable, ByVal fechaDesde As String, ByVal fechaHasta As String, ByVal codEmpresa As Long) As DataSet
        Dim ds As New DataSet("DsBalance")
        Dim datos As DataTable = dt.Copy
        datos.TableName = "DatosIRP"
        ds.Tables.Add(datos)
        Dim empresa As Object
        Dim cnn As SqlConnection = ser.Abrir
        Try
            sql = "SELECT RTRIM(NOMCONTRIBUYENTE) FROM EMPRESA WHERE CODEMPRESA = @CODEMPRESA"
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
                empresa = cmd.ExecuteScalar
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Poner(datos, "EMPRESA", If(empresa Is Nothing OrElse IsDBNull(empresa), "", CStr(empresa)))
        Poner(datos, "FECHADESDE", If(fechaDesde, ""))
        Poner(datos, "FECHAHASTA", If(fechaHasta, ""))
        Return ds
    End Function

    ''' <summary>A RUC "number-check digit": part 0 is the number, part 1 the digit ("" when there is none).</summary>
    Private Shared Function ParteRuc(ByVal ruc As Object, ByVal parte As Integer) As String
        If ruc Is Nothing OrElse IsDBNull(ruc) Then Return ""
        Dim partes() As String = CStr(ruc).Trim.Split("-"c)
        If parte < partes.Length Then Return partes(parte).Trim
        Return ""
    End Function

#End Region

    ''' <summary>Sets a column to the value on every row, adding the column if needed.</summary>
    Private Shared Sub Poner(ByVal dt As DataTable, ByVal columna As String, ByVal valor As Object)
        If Not dt.Columns.Contains(columna) Then dt.Columns.Add(columna, valor.GetType)
        For Each fila As DataRow In dt.Rows
            fila(columna) = valor
        Next
    End Sub

End Class
