Imports System.Data.SqlClient
Partial Public Class DesmarcarComprobantes
    Inherits System.Windows.Forms.Form

    Public Sub CargarGrillaOld()
        myDataSet = New DataSet
        Call MakeTableGenerar()
        autorizado = True
        Call ArmarCondicion()
        Try
            Try
                Do While drcomp.Read
                    numproveedor = drcomp("numproveedor")
                    nROTimbrado = drcomp("nROTimbrado")
                    proveedor = drcomp("proveedor")
                    tipocomprobante = drcomp("tipocomprobante")
                    numcompra = drcomp("numcompra")
                    numerocuota = drcomp("numerocuota")
                    importecuota = drcomp("importecuota")
                    fechacompra = drcomp("fechacompra")
                    fechavcto = drcomp("fechavcto")
                    importefactura = drcomp("importefactura")
                    saldofactura = drcomp("saldofactura")
                    importeretencion = drcomp("importeretencion")
                    netoapagar = drcomp("netopagar")
                    autorizado = drcomp("AUTORIZADO")
                    Vencimiento = ""
                    NumeroCuotas = 0
                    Call MakeDataGenerar()
                Loop
                Call DGStyle2()
                If DtGenerar.Rows.Count <> 0 Then
                    DataGrid1.DataSource = DtGenerar
                    Dim a As New DataGridCell(DtGenerar.Rows.Count - 1, 0)
                    DataGrid1.CurrentCell = a
                Else
                    DataGrid1.TableStyles.Clear()
                    DataGrid1.DataSource = Nothing
                End If
            Catch sqlexc As SqlException
                MsgBox("Error" + vbCrLf + sqlexc.Message)
            Finally
                drcomp.Close()
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub ArmarCondicion()
        condicion = ""
        condicionContado = ""
        If Fecha7.FechaCadena <> "" And Fecha8.FechaCadena <> "" Then
            condicion = condicion & "AND C.FECHACOMPRA >= '" & Fecha7.Text.Trim & "' AND  C.FECHACOMPRA <= '" & Fecha8.Text.Trim & "' "
            condicionContado = condicion
        End If
        If Fecha7.FechaCadena <> "" And Fecha8.FechaCadena = "" Then
            condicion = condicion & "AND C.FECHACOMPRA >= '" & Fecha7.Text.Trim & "' "
            condicionContado = condicion
        End If
        If Fecha7.FechaCadena = "" And Fecha8.FechaCadena <> "" Then
            condicion = condicion & "AND  C.FECHACOMPRA <= '" & Fecha8.Text.Trim & "' "
            condicionContado = condicion
        End If

        If TextBox4.Text.Trim <> "" Then
            condicion = condicion & " AND P.CODPROVEEDOR = " & TextBox4.Tag & " "
            condicionContado = condicion
        End If

        If Fecha4.FechaCadena <> "" And Fecha5.FechaCadena <> "" Then
            condicion = condicion & "AND FP.FECHAVCTO >= '" & Fecha4.Text.Trim & "' AND  FP.FECHAVCTO <= '" & Fecha5.Text.Trim & "' "
        End If
        If Fecha4.FechaCadena <> "" And Fecha5.FechaCadena = "" Then
            condicion = condicion & "AND FP.FECHAVCTO >= '" & Fecha4.Text.Trim & "' "
        End If
        If Fecha4.FechaCadena = "" And Fecha5.FechaCadena <> "" Then
            condicion = condicion & "AND  FP.FECHAVCTO <= '" & Fecha5.Text.Trim & "' "
        End If
    End Sub

    Private Sub cmdGenerar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        If DtGenerar.Rows.Count = 0 Then
            Call Mensaje("No hay detalles para generar planilla")
            Fecha4.Focus()
        Else
            GenerarPlanilla()
            Exit Sub
        End If
    End Sub


    'INICIO GENERAR PLANILLA
    Public Sub GenerarPlanilla()
        Dim i As Integer
        Dim j As Integer
        Dim rr As Planilla
        rr = New Planilla
        Dim h As Integer = 0
        Dim h1 As Integer = 1
        For i = 0 To DtGenerar.Rows.Count - 1
            If DtGenerar.Rows(i)("AUTORIZADO") = False Then
                h1 = 0
            Else
                j = 1
            End If
        Next

        If h1 = 0 And j <> 1 Then
            Call Mensaje("DEBE AUTORIZAR POR LO MENOS UNA LINEA PARA GENERAR")
            Exit Sub
        End If

INICIO:
        For i = 0 To DtGenerar.Rows.Count - 1
            If DtGenerar.Rows(i)("AUTORIZADO") = False Then
                h = 1
                DtGenerar.Rows.RemoveAt(i)
                DtGenerar.AcceptChanges()
                Exit For
            Else
                h = 0
            End If
        Next

        If h <> 0 Then GoTo INICIO

        If Otros = True Then rr.OtrasFormasPago = 1

        rr.DT = DtGenerar
        rr.cotiplanilla = TxtMoneda1.Text
        rr.totalGravadaCompra = gravada
        rr.exenta = exenta
        rr.TextBox6.Text = TextBox6.Text
        rr.TextBox6.Tag = TextBox6.Tag
        rr.Label21.Text = Label21.Text

        rr.ShowDialog()
        rr.Dispose()
        Call Limpiar()
        Call MakeTableGenerar()
        Call MakeTableOtro()
        Call DGStyle2()
    End Sub
    'FIN GENERAR PLANILLA



    'INICIO CREACION CAMPOS DMBTTOTAL PARA TODAS LAS FORMAS DE PAGO
    Private Sub MakeTableOtro()
        DtOtro = New DataTable("DtOtro")
        DtOtro.Clear()

        Dim column0 As DataColumn
        column0 = New DataColumn("codproveedor", GetType(System.String))
        Dim column1 As DataColumn
        column1 = New DataColumn("Nro. Proveedor", GetType(System.String))
        Dim column2 As DataColumn
        column2 = New DataColumn("Proveedor", GetType(System.String))
        Dim column3 As DataColumn
        column3 = New DataColumn("Factura", GetType(System.String))
        Dim column4 As DataColumn
        column4 = New DataColumn("Nro. Cuota", GetType(System.String))
        Dim column5 As DataColumn
        column5 = New DataColumn("ImporteCuota", GetType(System.String))
        Dim column6 As DataColumn
        column6 = New DataColumn("Saldo Factura", GetType(System.String))
        Dim column7 As DataColumn
        column7 = New DataColumn("Importe Pago", GetType(System.String))
        Dim column8 As DataColumn
        column8 = New DataColumn("Fecha de Compra", GetType(System.String))
        Dim column9 As DataColumn
        column9 = New DataColumn("Vencimiento", GetType(System.String))
        Dim column10 As DataColumn
        column10 = New DataColumn("Dias", GetType(System.String))
        Dim column11 As DataColumn
        column11 = New DataColumn("Retencion", GetType(System.String))
        Dim column12 As DataColumn
        column12 = New DataColumn("Moneda", GetType(System.String))
        Dim column13 As DataColumn
        column13 = New DataColumn("Porcentaje", GetType(String))
        Dim column14 As DataColumn
        column14 = New DataColumn("Autorizado", GetType(System.Boolean))
        Dim column15 As DataColumn
        column15 = New DataColumn("Codcompra", GetType(System.String))
        Dim column17 As DataColumn
        column17 = New DataColumn("VALORIVA", GetType(System.String))
        Dim column18 As DataColumn
        column18 = New DataColumn("MONTO", GetType(System.String))
        Dim column19 As DataColumn
        column19 = New DataColumn("BASE", GetType(System.String))
        Dim column20 As DataColumn
        column20 = New DataColumn("IMPORTECOMPRA", GetType(System.String))
        Dim column21 As DataColumn
        column21 = New DataColumn("IMPORTEIVA", GetType(System.String))
        Dim column22 As DataColumn
        column22 = New DataColumn("EXENTA", GetType(System.String))
        Dim column23 As DataColumn
        column23 = New DataColumn("GRAVADA", GetType(System.String))
        Dim column24 As DataColumn
        column24 = New DataColumn("NROTIMBRADO", GetType(System.String))

        DtOtro.Columns.Add(column0)
        DtOtro.Columns.Add(column1)
        DtOtro.Columns.Add(column2)
        DtOtro.Columns.Add(column3)
        DtOtro.Columns.Add(column4)
        DtOtro.Columns.Add(column5)
        DtOtro.Columns.Add(column6)
        DtOtro.Columns.Add(column8)
        DtOtro.Columns.Add(column9)
        DtOtro.Columns.Add(column10)
        DtOtro.Columns.Add(column7)
        DtOtro.Columns.Add(column11)
        DtOtro.Columns.Add(column12)
        DtOtro.Columns.Add(column13)
        DtOtro.Columns.Add(column14)
        DtOtro.Columns.Add(column15)
        DtOtro.Columns.Add(column17)
        DtOtro.Columns.Add(column18)
        DtOtro.Columns.Add(column19)
        DtOtro.Columns.Add(column20)
        DtOtro.Columns.Add(column21)
        DtOtro.Columns.Add(column22)
        DtOtro.Columns.Add(column23)
        DtOtro.Columns.Add(column24)
    End Sub
    'FIN

    Private Sub MakeTableGenerar()
        DtGenerar = New DataTable("DtGenerar")
        DtGenerar.Clear()

        Dim column0 As DataColumn
        column0 = New DataColumn("codproveedor", GetType(System.String))
        Dim column1 As DataColumn
        column1 = New DataColumn("Nro. Proveedor", GetType(System.String))
        Dim column2 As DataColumn
        column2 = New DataColumn("Proveedor", GetType(System.String))
        Dim column3 As DataColumn
        column3 = New DataColumn("Factura", GetType(System.String))
        Dim column4 As DataColumn
        column4 = New DataColumn("Nro. Cuota", GetType(System.String))
        Dim column5 As DataColumn
        column5 = New DataColumn("ImporteCuota", GetType(System.String))
        Dim column6 As DataColumn
        column6 = New DataColumn("Saldo Factura", GetType(System.String))
        Dim column7 As DataColumn
        column7 = New DataColumn("Importe Pago", GetType(System.String))
        Dim column8 As DataColumn
        column8 = New DataColumn("Fecha de Compra", GetType(System.String))
        Dim column9 As DataColumn
        column9 = New DataColumn("Vencimiento", GetType(System.String))
        Dim column10 As DataColumn
        column10 = New DataColumn("Dias", GetType(System.String))
        Dim column11 As DataColumn
        column11 = New DataColumn("Retencion", GetType(System.String))
        Dim column12 As DataColumn
        column12 = New DataColumn("Moneda", GetType(System.String))
        Dim column13 As DataColumn
        column13 = New DataColumn("Porcentaje", GetType(String))
        Dim column14 As DataColumn
        column14 = New DataColumn("Autorizado", GetType(System.Boolean))
        Dim column15 As DataColumn
        column15 = New DataColumn("Codcompra", GetType(System.String))
        Dim column16 As DataColumn
        column16 = New DataColumn("Iva", GetType(System.String))
        Dim column17 As DataColumn
        column17 = New DataColumn("VALORIVA", GetType(System.String))
        Dim column18 As DataColumn
        column18 = New DataColumn("MONTO", GetType(System.String))
        Dim column19 As DataColumn
        column19 = New DataColumn("BASE", GetType(System.String))
        Dim column20 As DataColumn
        column20 = New DataColumn("IMPORTECOMPRA", GetType(System.String))
        Dim column21 As DataColumn
        column21 = New DataColumn("IMPORTEIVA", GetType(System.String))
        Dim column22 As DataColumn
        column22 = New DataColumn("EXENTA", GetType(System.String))
        Dim column23 As DataColumn
        column23 = New DataColumn("GRAVADA", GetType(System.String))
        Dim column24 As DataColumn
        column24 = New DataColumn("NROORDEN", GetType(System.String))
        Dim column25 As DataColumn
        column25 = New DataColumn("NRORET", GetType(System.String))
        Dim column26 As DataColumn
        column26 = New DataColumn("NROEMISION", GetType(System.String))
        Dim column27 As DataColumn
        column27 = New DataColumn("NROTIMBRADO", GetType(System.String))
        Dim column28 As DataColumn
        column28 = New DataColumn("EXISTERET", GetType(System.String))
        Dim column29 As DataColumn
        column29 = New DataColumn("MODALIDAD", GetType(System.String))

        DtGenerar.Columns.Add(column0)
        DtGenerar.Columns.Add(column1)
        DtGenerar.Columns.Add(column2)
        DtGenerar.Columns.Add(column3)
        DtGenerar.Columns.Add(column4)
        DtGenerar.Columns.Add(column5)
        DtGenerar.Columns.Add(column6)
        DtGenerar.Columns.Add(column8)
        DtGenerar.Columns.Add(column9)
        DtGenerar.Columns.Add(column10)
        DtGenerar.Columns.Add(column7)
        DtGenerar.Columns.Add(column11)
        DtGenerar.Columns.Add(column12)
        DtGenerar.Columns.Add(column13)
        DtGenerar.Columns.Add(column14)
        DtGenerar.Columns.Add(column15)
        DtGenerar.Columns.Add(column16)
        DtGenerar.Columns.Add(column17)
        DtGenerar.Columns.Add(column18)
        DtGenerar.Columns.Add(column19)
        DtGenerar.Columns.Add(column20)
        DtGenerar.Columns.Add(column21)
        DtGenerar.Columns.Add(column22)
        DtGenerar.Columns.Add(column23)
        DtGenerar.Columns.Add(column24)
        DtGenerar.Columns.Add(column25)
        DtGenerar.Columns.Add(column26)
        DtGenerar.Columns.Add(column27)
        DtGenerar.Columns.Add(column28)
        DtGenerar.Columns.Add(column29)

    End Sub

    Private Sub MakeDataGenerar()

        Dim i As Integer
        'ver si existe ret
        If TxtMoneda5.Text > 0 Then
            If nroEmision <> "0" Then
                Call RangoRetencion()
            Else
                Exit Sub
            End If
        Else
            nroRet = ""
        End If

        i = DtGenerar.Rows.Count + 1
        Dim NewRow4 As DataRow
        NewRow4 = DtGenerar.NewRow()
        DtGenerar.Rows.Add(NewRow4)
        DtGenerar.Rows(i - 1)("codProveedor") = codproveedor
        DtGenerar.Rows(i - 1)("Nro. Proveedor") = numproveedor
        DtGenerar.Rows(i - 1)("NROTIMBRADO") = nROTimbrado
        DtGenerar.Rows(i - 1)("Proveedor") = proveedor
        DtGenerar.Rows(i - 1)("Factura") = numcompra1
        DtGenerar.Rows(i - 1)("Nro. Cuota") = numerocuota
        DtGenerar.Rows(i - 1)("ImporteCuota") = TxtMoneda2.Text
        DtGenerar.Rows(i - 1)("Saldo Factura") = TxtMoneda3.Text
        DtGenerar.Rows(i - 1)("Importe Pago") = TxtMoneda4.Text
        DtGenerar.Rows(i - 1)("Fecha de Compra") = fechacompra
        DtGenerar.Rows(i - 1)("Vencimiento") = fechavcto
        DtGenerar.Rows(i - 1)("Dias") = dias
        DtGenerar.Rows(i - 1)("Retencion") = TxtMoneda5.Text
        DtGenerar.Rows(i - 1)("Porcentaje") = porcentaje
        DtGenerar.Rows(i - 1)("Autorizado") = FlatCheckBox3.Checked
        DtGenerar.Rows(i - 1)("Codcompra") = numcompra
        DtGenerar.Rows(i - 1)("Moneda") = moneda
        DtGenerar.Rows(i - 1)("ValorIva") = IvaRetencion
        DtGenerar.Rows(i - 1)("Monto") = TxtMoneda9.Text
        DtGenerar.Rows(i - 1)("Base") = BaseNeta
        DtGenerar.Rows(i - 1)("IMPORTECOMPRA") = TxtMoneda9.Text
        DtGenerar.Rows(i - 1)("IMPORTEIVA") = ImporteIva
        DtGenerar.Rows(i - 1)("EXENTA") = TxtMoneda6.Text
        DtGenerar.Rows(i - 1)("GRAVADA") = TxtMoneda7.Text
        DtGenerar.Rows(i - 1)("NRORET") = nroRet
        DtGenerar.Rows(i - 1)("NROEMISION") = nroEmision
        DtGenerar.Rows(i - 1)("EXISTERET") = hayret
        DtGenerar.Rows(i - 1)("MODALIDAD") = modalidad
    End Sub

    Private Sub RangoRetencion()
        Dim nroComprobante As Long = 0
        Dim CodComprobante As Long = 0
        Dim Ceros As String = ""
        Try

            CodComprobante = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", EmpCodigo)
            'VERIFICA SI EXISTE UN COMPROBANTE QUE ESTE CON EL NOMBRE DE LA MAQUINA INGRESADO EN INDENTIFICAR MAQUINA
            nroComprobante = sentFuncion.Descripcion_Tabla("NROTIMBRADO", "DETPC", "IP='" & IpMaquina & "' AND CODCOMPROBANTE=" & CodComprobante & " AND CODSUCURSAL", SucCodigo, EmpCodigo)
            nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & CodComprobante & " AND IP", IpMaquina, EmpCodigo)
            If sentFuncion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE =" & CodComprobante & " AND IP", IpMaquina, EmpCodigo) Then
            Else
                nroEmision = "0"
            End If
            If nroEmision <> "0" Then
                If cuenta = 1 Then
                    'SI EL SISTEMA ENCUENTRA EL NUMTIMBRADO EN DETPC NO LE SUMA UNO AL NUMERO DE EMISION SINO LO IMPRIME TAL CUAL LO ENCUENTRA EN DETPC
                    nroEmision = Val(nroEmision)
                Else
                    nroEmision = Val(nroEmision) + 1
                End If
                If (nroEmision) > (sentFuncion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & CodComprobante & " AND IP", IpMaquina, EmpCodigo)) Then
                    MsgBox("El rango del nro de la retencion ha llegado al limite")
                    nroRet = ""
                    nroEmision = ""
                Else
                    Me.Tag = nroRet
                    Dim n As String = Me.Tag
                    n = nroEmision
                    If Len(n) < 13 Then
                        For j As Integer = Len(n) + 1 To 7
                            n = "0" & n
                            Ceros = Ceros & "0"
                        Next
                    End If
                    nroRet = SucursalTimbrado & CajaTimbrado & n

                End If
            Else
                cmdGenerar.Enabled = False
            End If
        Catch
            Call Mensaje("A ocurrido un error con el nombre de impresora y el último número de comprobante")
            nomImpresora = ""
            CodComprobante = 0
            nroRet = ""
            nroEmision = ""
        Finally

        End Try
    End Sub
    Private Sub MakeDataOtro(ByVal x As Integer)

        Dim i As Integer

        i = DtOtro.Rows.Count + 1
        Dim NewRow As DataRow
        NewRow = DtOtro.NewRow()
        DtOtro.Rows.Add(NewRow)
        DtOtro.Rows(i - 1)("codProveedor") = DtGenerar.Rows(x)("codProveedor")
        DtOtro.Rows(i - 1)("Nro. Proveedor") = DtGenerar.Rows(x)("Nro. Proveedor")
        DtOtro.Rows(i - 1)("Proveedor") = DtGenerar.Rows(x)("Proveedor")
        DtOtro.Rows(i - 1)("Factura") = DtGenerar.Rows(x)("Factura")
        DtOtro.Rows(i - 1)("Nro. Cuota") = DtGenerar.Rows(x)("Nro. Cuota")
        DtOtro.Rows(i - 1)("ImporteCuota") = DtGenerar.Rows(x)("ImporteCuota")
        DtOtro.Rows(i - 1)("Saldo Factura") = DtGenerar.Rows(x)("Saldo Factura")
        DtOtro.Rows(i - 1)("Importe Pago") = DtGenerar.Rows(x)("Importe Pago")
        DtOtro.Rows(i - 1)("Fecha de Compra") = DtGenerar.Rows(x)("Fecha de Compra")
        DtOtro.Rows(i - 1)("Vencimiento") = DtGenerar.Rows(x)("Vencimiento")
        DtOtro.Rows(i - 1)("Dias") = DtGenerar.Rows(x)("Dias")
        DtOtro.Rows(i - 1)("Retencion") = DtGenerar.Rows(x)("Retencion")
        DtOtro.Rows(i - 1)("Porcentaje") = DtGenerar.Rows(x)("Porcentaje")
        DtOtro.Rows(i - 1)("Autorizado") = DtGenerar.Rows(x)("Autorizado")
        DtOtro.Rows(i - 1)("Codcompra") = DtGenerar.Rows(x)("Codcompra")
        DtOtro.Rows(i - 1)("Moneda") = DtGenerar.Rows(x)("Moneda")
        DtOtro.Rows(i - 1)("ValorIva") = DtGenerar.Rows(x)("ValorIva")
        DtOtro.Rows(i - 1)("Monto") = DtGenerar.Rows(x)("Monto")
        DtOtro.Rows(i - 1)("Base") = DtGenerar.Rows(x)("Base")
        DtOtro.Rows(i - 1)("IMPORTECOMPRA") = DtGenerar.Rows(x)("IMPORTECOMPRA")
        DtOtro.Rows(i - 1)("IMPORTEIVA") = DtGenerar.Rows(x)("IMPORTEIVA")
        DtOtro.Rows(i - 1)("EXENTA") = DtGenerar.Rows(x)("EXENTA")
        DtOtro.Rows(i - 1)("GRAVADA") = DtGenerar.Rows(x)("GRAVADA")
    End Sub

End Class
