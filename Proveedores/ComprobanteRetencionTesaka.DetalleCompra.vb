' The methods ComprobanteRetencionTesaka calls that no piece of it held, as ComprobanteRetencionTesakaRenta (the form it was cloned from) has them.
Partial Public Class ComprobanteRetencionTesaka
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This copies one record into the controls through temporary bindings, then removes them.
    ''' Later edits are then not written back to dtCodigo or dtDescripcion.
    ''' </summary>
    Private Sub AsignarDataBinds()

        LimpiarDatabinds()
        ' CODRETEN must be bound first, because the description query below reads it from
        ' TextBox5.Tag.
        TextBox5.DataBindings.Add(New Binding("Tag", dtCodigo, "CODRETEN"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentRetencion.DsRecorrerDescripcion(Val(TextBox5.Tag))

        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        Label43.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
        Me.TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        Me.TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Me.Label39.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        ' This needs TextBox17.Tag already bound, and it uses the session's branch rather than the
        ' record's.
        Principal.nomImpresora = sentFuncion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & Val(Me.TextBox17.Tag) & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMRETEN"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHA"))
        Me.TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        Me.TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        Me.Label1.DataBindings.Add(New Binding("Text", dtDescripcion, "PROVEEDOR"))
        Me.TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
        Me.TextBox18.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        Me.TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Me.TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "CONCEPTO"))
        Me.TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "RESPONSABLE"))
        Me.TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "RUCRESPONSABLE"))
        decimalmoneda()
        Me.TxtMoneda18.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        Me.TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        Me.TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALEXENTA"))
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGRAVADA"))
        Me.TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALIVA"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALFACTURA"))
        Me.TxtMoneda31.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTORENTA"))
        Me.TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOIVA"))
        Me.TxtMoneda18.TextoSQL(Me.TxtMoneda18.Text)
        Me.TxtMoneda17.TextoSQL(Me.TxtMoneda17.Text)
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda4.TextoSQL(Me.TxtMoneda4.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda31.TextoSQL(Me.TxtMoneda31.Text)
        Me.TxtMoneda5.TextoSQL(Me.TxtMoneda5.Text)

        CargarDetalle()
        ' The bindings are cleared only after CargarDetalle, which still sees the bound values.
        LimpiarDatabinds()
    End Sub

    Private Sub PorcentajePredeterminado()
        Try
            Dim lista As New DataSet
            Me.TxtMoneda8.Text = ""
            lista = sentFuncion.Predeterminado("CODTIPORETEN", "PORCENTAJE", "BASEMINIMA", "TIPORETENCION", EmpCodigo, "PRIORIDAD")
            Me.TxtMoneda8.DataBindings.Clear()
            Me.TxtMoneda7.DataBindings.Clear()
            Me.TxtMoneda8.TxtMonedaDecimales = 2
            Me.TxtMoneda8.DataBindings.Add(New Binding("Text", lista, "Table.PORCENTAJE"))
            Me.TxtMoneda7.DataBindings.Add(New Binding("Text", lista, "Table.BASEMINIMA"))
            Me.TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            Me.TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            If TxtMoneda7.Text = "" Then
                TxtMoneda7.Text = CStr(0)
                Me.TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If TxtMoneda8.Text = "" Then
                Mensaje("No existe un porcentaje predeterminado, por favor ingrese uno")

            End If
        End Try
    End Sub

    Private Sub MonedaPredeterminada()
        Try
            Dim lista As New DataSet
            lista = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            Me.TextBox18.DataBindings.Clear()

            Me.TextBox18.DataBindings.Add(New Binding("Text", lista, "Table.NUMMONEDA"))
            Me.TextBox18.DataBindings.Add(New Binding("Tag", lista, "Table.CODMONEDA"))
            decimalmoneda()

            MonedaCotizacion()

        Catch
        Finally
            If TextBox18.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If

        End Try
    End Sub

    Public Sub decimalMonedaCompra()

        Dim codMoneda As Object = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox11.Text.Trim, EmpCodigo)

        ' Chooses by the purchase currency's DECIMALES (codMoneda): 0 shows whole numbers, any
        ' other value uses CANDECIMALESIMPORTE.
        If codMoneda = 0 Then
            TxtMoneda20.TxtMonedaDecimales = 0
            TxtMoneda21.TxtMonedaDecimales = 0
            TxtMoneda6.TxtMonedaDecimales = 0
        Else
            TxtMoneda20.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda21.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

    End Sub

    Private Sub CargarCuotas(ByVal codCompra As Long, ByVal NumCompra As String)
        Dim NumCuotaMin As Long
        Dim NumCuotaMax As Long
        Dim i As Integer
        Dim PendiendeMin As Long
        Dim PendiendeMax As Long

        NumCuotaMin = sentFuncion.MinimoFecha("NUMEROCUOTA", "FACTURAPAGAR WHERE CODCOMPRA = " & Val(TextBox7.Tag) & " ")
        NumCuotaMax = sentFuncion.Maximo("NUMEROCUOTA", "FACTURAPAGAR WHERE CODCOMPRA = " & Val(TextBox7.Tag) & " ")

        PendiendeMin = sentFuncion.MinimoFecha("NUMEROCUOTA", "FACTURAPAGAR WHERE SALDOCUOTA > 0 AND CODCOMPRA = " & Val(TextBox7.Tag) & " ")
        PendiendeMax = sentFuncion.Maximo("NUMEROCUOTA", "FACTURAPAGAR WHERE SALDOCUOTA > 0 AND CODCOMPRA = " & Val(TextBox7.Tag) & " ")

        ' Adds one line for every instalment number from the lowest to the highest with a balance,
        ' including any number in between. The queries above key on TextBox7.Tag, so it must
        ' already hold the purchase code.
        For i = PendiendeMin To PendiendeMax

            DatosCompra(codCompra, i, 1)
            TextBox7.Tag = codCompra
            TextBox7.Text = NumCompra
            TxtMoneda9.Text = i  'Carga en cuota el numero de la secuencia
            TxtMoneda19.Text = TxtMoneda8.Text
            TxtMoneda19.TextoSQL(TxtMoneda19.Text)
            ' Setting Text does not raise Validated, so the handler is called directly to apply
            ' the copied percentage.
            TxtMoneda19_Validated(Nothing, Nothing)

            agregarDetalleAutomatico(codCompra, NumCompra, i)


        Next
        ' The purchase is recalculated only when the pending range runs from its first to its last
        ' instalment.
        If NumCuotaMin = PendiendeMin And NumCuotaMax = PendiendeMax Then
            RecalcularCompra(codCompra)
        End If
        agregarNuevoDetalle()
    End Sub

    Public Sub agregarNuevoDetalle()

        limpiarDetalle()
        TextBox7.Focus()

    End Sub

    ''' <summary>
    ''' Fills the amount fields from one purchase or instalment. The retention currency code is in
    ''' TextBox18.Tag and the purchase currency code in TextBox11.Tag, and amounts are converted
    ''' only when the two codes differ.
    ''' </summary>
    Private Sub DatosCompra(ByVal codCompra As Long, ByVal CodCuota As Long, ByVal modalidadPago As Integer)
        'modalidad=0 es a credito modalidad=1 es al contado
        Dim dtCompra As New DataTable
        dtCompra = sentRetencion.DatosCompra(codCompra, CodCuota)
        ' Only the first row is read, and with no rows every field keeps its previous value.
        If dtCompra.Rows.Count > 0 Then
            Fecha2.Text = dtCompra.Rows(0).Item("FECHACOMPRA")
            TextBox11.Tag = dtCompra.Rows(0).Item("CODMONEDA")
            TextBox11.Text = dtCompra.Rows(0).Item("NUMMONEDA")
            ' Any modalidadPago other than 0 takes the cash branch, not only 1.
            If modalidadPago = 0 Then 'CREDITO
                'Si la moneda de IR en la compra es diferente a la moneda de la Retencion Entonces hay que dividir o multiplicar
                If (Val(TextBox18.Tag) <> Val(TextBox11.Tag)) Then
                    'Si la moneda de la retencion es Guaraní
                    If TextBox18.Text.Trim = Principal.MONEDA1 Then
                        TxtMoneda6.Text = dtCompra.Rows(0).Item("TOTALCOMPRA")
                        TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                        TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                        ' When the retention currency is Principal.MONEDA1, each purchase amount
                        ' is multiplied by the rate in TxtMoneda17 and rounded to candecimales, so
                        ' TxtMoneda17 must already hold a number.
                        TxtMoneda1.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda27.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda28.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda14.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                    Else
                        TxtMoneda6.Text = dtCompra.Rows(0).Item("TOTALCOMPRA")
                        TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                        TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                        ' For any other retention currency the amounts are divided by TxtMoneda18
                        ' instead, and a zero there throws DivideByZeroException.
                        TxtMoneda1.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda27.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda28.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda14.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                    End If
                Else
                    'Si son Iguales las Monedas entonces no se Multiplica ni se divide
                    decimalMonedaCompra()
                    TxtMoneda6.Text = dtCompra.Rows(0).Item("TOTALCOMPRA")
                    TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                    TxtMoneda1.Text = dtCompra.Rows(0).Item("TOTALCOMPRA")
                    TxtMoneda27.Text = dtCompra.Rows(0).Item("TOTALGRAVADA")
                    TxtMoneda28.Text = dtCompra.Rows(0).Item("TOTALEXENTA")
                    TxtMoneda14.Text = dtCompra.Rows(0).Item("TOTALIVA")
                    TxtMoneda12.Text = dtCompra.Rows(0).Item("TOTALGRAVADA")
                End If
            Else 'Contado
                ' In the cash case only the instalment balance is withheld, so it is split into
                ' exempt, tax and taxable parts in the same proportion as the whole purchase.
                Dim SaldoCuotaIvaIncluido As Decimal
                Dim SaldoCuota As Decimal
                Dim ivaParcial As Decimal
                Dim baseiva As Decimal
                Dim TotalIva As Decimal
                Dim pexenta As Decimal
                Dim piva As Decimal
                Dim exentat As Decimal
                Dim ivat As Decimal
                Dim totalcompra1 As Decimal
                Dim GrabadaT As Decimal
                Dim exenteT As Decimal
                Dim ivaTotal As Decimal
                If (Val(TextBox18.Tag) <> Val(TextBox11.Tag)) Then
                    'Si la moneda de la retencion es Guaraní
                    If TextBox18.Text.Trim = Principal.MONEDA1 Then
                        'el importe tomamos con iva
                        SaldoCuotaIvaIncluido = dtCompra.Rows(0).Item("SALDOCUOTARETENCION")
                        totalcompra1 = dtCompra.Rows(0).Item("TOTALCOMPRA")
                        TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                        TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                        SaldoCuota = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTA") * CDec(TxtMoneda17.Text)), candecimales)
                        ivaParcial = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTARETENCION") * CDec(TxtMoneda17.Text)), candecimales)
                        TotalIva = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") * CDec(TxtMoneda17.Text)), candecimales)
                        GrabadaT = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                        exenteT = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") * CDec(TxtMoneda17.Text)), candecimales)
                        ivaTotal = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") * CDec(TxtMoneda17.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") * CDec(TxtMoneda17.Text)), candecimales)
                        ' TotalIva holds the converted purchase total here, so pexenta and piva
                        ' are percentages of the whole purchase. Those totals were already rounded
                        ' to candecimales, so the percentages come from rounded figures. A zero
                        ' total makes Decimal.Divide throw DivideByZeroException.
                        pexenta = Decimal.Divide(exenteT * 100, TotalIva)
                        exentat = Math.Round(Decimal.Divide(pexenta * ivaParcial, 100), candecimales)
                        piva = Decimal.Divide(ivaTotal * 100, TotalIva)
                        ivat = Math.Round(Decimal.Divide(piva * ivaParcial, 100), candecimales)
                        ' The taxable part is taken as the remainder, so exempt, tax and taxable
                        ' always add up to ivaParcial even after the other two are rounded.
                        ' Example: total 1000, exempt 200, tax 80 and balance 500 give pexenta 20
                        ' and exentat 100, piva 8 and ivat 40, and baseiva 360.
                        baseiva = ivaParcial - exentat - ivat
                        ' TxtMoneda6 shows the balance exactly as read, without conversion, while
                        ' TxtMoneda1 shows the converted ivaParcial.
                        TxtMoneda6.Text = CStr(SaldoCuotaIvaIncluido)
                        TxtMoneda1.Text = CStr(ivaParcial)
                        TxtMoneda27.Text = baseiva
                        TxtMoneda28.Text = CStr(exentat)
                        TxtMoneda14.Text = CStr(ivat)
                    Else
                        'el importe tomamos con iva
                        SaldoCuotaIvaIncluido = dtCompra.Rows(0).Item("SALDOCUOTARETENCION")
                        totalcompra1 = dtCompra.Rows(0).Item("TOTALCOMPRA")
                        TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                        TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                        SaldoCuota = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTA") / CDec(TxtMoneda18.Text)), candecimales)
                        ivaParcial = Math.Round(CDec(dtCompra.Rows(0).Item("SALDOCUOTARETENCION") / CDec(TxtMoneda18.Text)), candecimales)
                        TotalIva = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALCOMPRA") / CDec(TxtMoneda18.Text)), candecimales)
                        GrabadaT = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                        exenteT = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALEXENTA") / CDec(TxtMoneda18.Text)), candecimales)
                        ivaTotal = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALIVA") / CDec(TxtMoneda18.Text)), candecimales)
                        TxtMoneda12.Text = Math.Round(CDec(dtCompra.Rows(0).Item("TOTALGRAVADA") / CDec(TxtMoneda18.Text)), candecimales)
                        pexenta = Decimal.Divide(exenteT * 100, TotalIva)
                        exentat = Math.Round(Decimal.Divide(pexenta * ivaParcial, 100), candecimales)
                        piva = Decimal.Divide(ivaTotal * 100, TotalIva)
                        ivat = Math.Round(Decimal.Divide(piva * ivaParcial, 100), candecimales)
                        baseiva = ivaParcial - exentat - ivat
                        TxtMoneda6.Text = CStr(SaldoCuotaIvaIncluido)
                        TxtMoneda1.Text = CStr(ivaParcial)
                        TxtMoneda27.Text = baseiva
                        TxtMoneda28.Text = CStr(exentat)
                        TxtMoneda14.Text = CStr(ivat)
                    End If
                Else
                    decimalMonedaCompra()
                    SaldoCuota = dtCompra.Rows(0).Item("SALDOCUOTA")
                    SaldoCuotaIvaIncluido = dtCompra.Rows(0).Item("SALDOCUOTARETENCION")
                    totalcompra1 = dtCompra.Rows(0).Item("TOTALCOMPRA")
                    TxtMoneda20.Text = dtCompra.Rows(0).Item("COTIZACION1")
                    TxtMoneda21.Text = dtCompra.Rows(0).Item("COTIZACION2")
                    TotalIva = dtCompra.Rows(0).Item("TOTALCOMPRA")
                    GrabadaT = dtCompra.Rows(0).Item("TOTALGRAVADA")
                    exenteT = dtCompra.Rows(0).Item("TOTALEXENTA")
                    ivaTotal = dtCompra.Rows(0).Item("TOTALIVA")
                    ' With equal currencies the split works on SALDOCUOTARETENCION as read,
                    ' unconverted and unrounded, so TxtMoneda6 and TxtMoneda1 end up with the same
                    ' value.
                    pexenta = Decimal.Divide((exenteT * 100), TotalIva)
                    exentat = Math.Round(Decimal.Divide(pexenta * SaldoCuotaIvaIncluido, 100), candecimales)
                    piva = Decimal.Divide((ivaTotal * 100), TotalIva)
                    ivat = Math.Round(Decimal.Divide(piva * SaldoCuotaIvaIncluido, 100), candecimales)
                    baseiva = SaldoCuotaIvaIncluido - exentat - ivat
                    TxtMoneda6.Text = CStr(SaldoCuotaIvaIncluido)
                    TxtMoneda1.Text = CStr(SaldoCuotaIvaIncluido)
                    TxtMoneda27.Text = baseiva
                    TxtMoneda28.Text = CStr(exentat)
                    TxtMoneda14.Text = CStr(ivat)
                    TxtMoneda12.Text = GrabadaT
                End If
            End If
            ' These calls run after every branch, so each field gets the value written last above.
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
            TxtMoneda20.TextoSQL(TxtMoneda20.Text)
            TxtMoneda21.TextoSQL(TxtMoneda21.Text)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda27.TextoSQL(TxtMoneda27.Text)
            TxtMoneda28.TextoSQL(TxtMoneda28.Text)
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
            TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        End If
    End Sub

    ''' <summary>
    ''' Writes the entry fields into dtCompras: in edit mode (EstadoDetalle 2) over row Linea,
    ''' otherwise as a new row whose "Compra" column holds its 1-based position.
    ''' </summary>
    Private Sub MakeDataSet()

        If TxtMoneda19.Text = "" Then TxtMoneda19.TextoSQL(0)
        If TxtMoneda29.Text = "" Then TxtMoneda29.TextoSQL(0)
        If TxtMoneda11.Text = "" Then TxtMoneda11.TextoSQL(0)
        If TxtMoneda30.Text = "" Then TxtMoneda30.TextoSQL(0)

        If EstadoDetalle = 2 Then
            dtCompras.Rows(Linea - 1).Item("CodCompra") = TextBox7.Tag
            dtCompras.Rows(Linea - 1).Item("NumCompra") = TextBox7.Text.Trim
            dtCompras.Rows(Linea - 1).Item("Cuota") = TxtMoneda9.Text
            dtCompras.Rows(Linea - 1).Item("ModalidadPago") = TxtMoneda9.Tag
            dtCompras.Rows(Linea - 1).Item("FechaCompra") = Fecha2.FechaCadena
            dtCompras.Rows(Linea - 1).Item("TotalMonedaCompra") = TxtMoneda6.Text
            dtCompras.Rows(Linea - 1).Item("TotalCompra") = TxtMoneda1.Text
            dtCompras.Rows(Linea - 1).Item("TotalIva") = TxtMoneda14.Text
            dtCompras.Rows(Linea - 1).Item("CodMonedaCompra") = TextBox11.Tag
            dtCompras.Rows(Linea - 1).Item("MonedaCompra") = TextBox11.Text.Trim
            dtCompras.Rows(Linea - 1).Item("Cot1Compra") = TxtMoneda20.Text
            dtCompras.Rows(Linea - 1).Item("Cot2Compra") = TxtMoneda21.Text

            dtCompras.Rows(Linea - 1).Item("ImporteExenta") = TxtMoneda28.Text
            dtCompras.Rows(Linea - 1).Item("ImporteGravada") = TxtMoneda27.Text
            dtCompras.Rows(Linea - 1).Item("Porcentaje") = TxtMoneda19.Text
            dtCompras.Rows(Linea - 1).Item("ImporteRetenido") = TxtMoneda11.Text

            dtCompras.Rows(Linea - 1).Item("PorcentajeRenta") = TxtMoneda29.Text
            dtCompras.Rows(Linea - 1).Item("ImporteRenta") = TxtMoneda30.Text
            dtCompras.Rows(Linea - 1).Item("TotalFactura") = TxtMoneda12.Text

            ' Resetting both returns the form to add mode, so the next save appends instead of
            ' overwriting this row.
            Linea = 0
            EstadoDetalle = 0
        Else
            Dim NumFila As Integer
            ' Index NumFila - 1 addresses the new row only because Rows.Add appends at the end.
            NumFila = dtCompras.Rows.Count + 1
            Dim row As DataRow
            row = dtCompras.NewRow
            row("Compra") = NumFila
            dtCompras.Rows.Add(row)

            dtCompras.Rows(NumFila - 1).Item("CodCompra") = TextBox7.Tag
            dtCompras.Rows(NumFila - 1).Item("NumCompra") = TextBox7.Text.Trim
            dtCompras.Rows(NumFila - 1).Item("Cuota") = TxtMoneda9.Text
            dtCompras.Rows(NumFila - 1).Item("ModalidadPago") = TxtMoneda9.Tag
            dtCompras.Rows(NumFila - 1).Item("FechaCompra") = Fecha2.FechaCadena
            dtCompras.Rows(NumFila - 1).Item("TotalMonedaCompra") = TxtMoneda6.Text
            dtCompras.Rows(NumFila - 1).Item("TotalCompra") = TxtMoneda1.Text
            dtCompras.Rows(NumFila - 1).Item("TotalIva") = TxtMoneda14.Text
            dtCompras.Rows(NumFila - 1).Item("CodMonedaCompra") = TextBox11.Tag
            dtCompras.Rows(NumFila - 1).Item("MonedaCompra") = TextBox11.Text.Trim
            dtCompras.Rows(NumFila - 1).Item("Cot1Compra") = TxtMoneda20.Text
            dtCompras.Rows(NumFila - 1).Item("Cot2Compra") = TxtMoneda21.Text

            dtCompras.Rows(NumFila - 1).Item("ImporteExenta") = TxtMoneda28.Text
            dtCompras.Rows(NumFila - 1).Item("ImporteGravada") = TxtMoneda27.Text
            dtCompras.Rows(NumFila - 1).Item("Porcentaje") = TxtMoneda19.Text
            dtCompras.Rows(NumFila - 1).Item("ImporteRetenido") = TxtMoneda11.Text

            dtCompras.Rows(NumFila - 1).Item("PorcentajeRenta") = TxtMoneda29.Text
            dtCompras.Rows(NumFila - 1).Item("ImporteRenta") = TxtMoneda30.Text
            dtCompras.Rows(NumFila - 1).Item("TotalFactura") = TxtMoneda12.Text

        End If
        ' Totals are recomputed only when Val(TextBox5.Tag) is 0.
        If Val(TextBox5.Tag) = 0 Then
            MakeTotales()
        End If
    End Sub

    Sub limpiarDetalle()

        TextBox7.Tag = 0
        TextBox7.Text = ""
        TxtMoneda9.Tag = 0
        TxtMoneda9.Text = ""
        Fecha2.ResetText()
        TextBox11.Text = ""
        TextBox11.Tag = 0
        TxtMoneda20.Text = ""
        TxtMoneda21.Text = ""
        TxtMoneda27.Text = "" 'gravada
        TxtMoneda28.Text = "" 'exenta
        TxtMoneda14.Text = ""
        TxtMoneda19.Text = "" 'PorcRetencion
        TxtMoneda11.Text = "" 'ImporteRetenido
        TxtMoneda1.Text = ""
        TxtMoneda29.Text = "" 'PorcRenta
        TxtMoneda30.Text = "" 'Imporeta Renta
        TxtMoneda6.Text = ""
        TxtMoneda12.Text = ""

        ' EstadoDetalle 0 and Linea 0 put the form in new-line mode. EliminarDetalle refuses to
        ' act in this state.
        EstadoDetalle = 0
        Linea = 0

        ' The percentage fields are reset to two decimals, and the amount fields are unlocked for
        ' entry.
        TxtMoneda19.TxtMonedaDecimales = 2
        TxtMoneda29.TxtMonedaDecimales = 2
        TxtMoneda28.ReadOnly = False
        TxtMoneda27.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda14.ReadOnly = False
    End Sub

    Private Sub LimpiarDatabinds()
        ' Under Mono a cleared binding still writes its box back when the box is left (the type search's
        ' text in TextBox17.Tag, which CODCOMPROBANTE can't take, kept the focus there): they write nothing.
        For Each enlace As Binding In Me.BindingContext(dtDescripcion).Bindings
            enlace.DataSourceUpdateMode = DataSourceUpdateMode.Never
        Next

        TextBox6.DataBindings.Clear()
        Label43.DataBindings.Clear()
        Me.TextBox17.DataBindings.Clear()
        Me.Label39.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Me.Label1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox10.DataBindings.Clear()
        Me.TextBox18.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox13.DataBindings.Clear()
        Me.TextBox14.DataBindings.Clear()
        Me.TxtMoneda17.DataBindings.Clear()
        Me.TxtMoneda18.DataBindings.Clear()
        Me.TxtMoneda4.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda5.DataBindings.Clear()
        Me.TxtMoneda10.DataBindings.Clear()
        Me.TxtMoneda31.DataBindings.Clear()
    End Sub

  Private Sub TxtMoneda19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda19.Validated
    If cmdGrabar.Enabled = True Then
      If TxtMoneda19.Text = "" Then
        TxtMoneda19.Text = 0
      End If
      If CDec(TxtMoneda19.Text) > 0 Then
        If CDec(TxtMoneda19.Text) <> 0 And CDec(TxtMoneda19.Text) <> CDec(TxtMoneda8.Text) Then
          Mensaje("El porcentaje de Retención es diferente a lo establecido")
          TxtMoneda19.Focus()
        End If
        TxtMoneda11.TextoSQL(sentFuncion.Ajuste(CDbl(TxtMoneda19.Text) * CDec(TxtMoneda14.Text) / 100, candecimales))
      Else
        TxtMoneda19.Text = ""
        TxtMoneda11.Text = ""
      End If
    End If
  End Sub

    Public Sub agregarDetalleAutomatico(ByVal CodCompra As Long, ByVal Numcompra As String, ByVal NumCuota As Long)
        TextBox7.Tag = CodCompra
        TextBox7.Text = Numcompra
        TxtMoneda9.Text = NumCuota

        If TextBox7.Text.Length = 0 Then
            Mensaje("Ingrese una Compra")
            TextBox7.Focus()
            Exit Sub
        End If

        If TxtMoneda9.Text.Length = 0 Then
            Mensaje("Ingrese una Cuota")
            TxtMoneda9.Focus()
            Exit Sub
        End If

        ' Empty percentages and retained amounts become 0 so the zero checks below can run.
        If TxtMoneda29.Text = "" Then
            TxtMoneda29.Text = 0
        End If
        If TxtMoneda30.Text = "" Then
            TxtMoneda30.Text = 0
        End If
        If TxtMoneda19.Text = "" Then
            TxtMoneda19.Text = 0
        End If
        If TxtMoneda11.Text = "" Then
            TxtMoneda11.Text = 0
        End If

        ' Exenta, gravada and IVA must add up exactly to the total, e.g. 100000 + 90909 + 9091 =
        ' 200000. CDec throws on empty text, so these fields need a number, which their Validated
        ' handlers supply as 0.
        If (CDec(TxtMoneda28.Text) + CDec(TxtMoneda27.Text) + CDec(TxtMoneda14.Text)) <> CDec(TxtMoneda1.Text) Then
            Mensaje("La suma de Exenta + Gravada + Iva debe ser igual al Total de la Factura")
            TextBox7.Focus()
            Exit Sub
        End If
        If IsNumeric(TxtMoneda19.Text) = False And IsNumeric(TxtMoneda29.Text) = False Then
            Mensaje("Ingrese el Porcentaje de Renta o IVA")
            TxtMoneda29.Focus()
            Exit Sub
        ElseIf CDec(TxtMoneda19.Text) = 0 And CDec(TxtMoneda29.Text) = 0 Then
            Mensaje("Ingrese el Porcentaje de Renta o IVA")
            TxtMoneda29.Focus()
            Exit Sub
        End If

        If IsNumeric(TxtMoneda11.Text) = False And IsNumeric(TxtMoneda30.Text) = False Then
            Mensaje("Ingrese el Importe o IVA Retenido")
            TxtMoneda30.Focus()
            Exit Sub
        ElseIf CDec(TxtMoneda11.Text) = 0 And CDec(TxtMoneda30.Text) = 0 Then
            Mensaje("Ingrese el Importe o IVA Retenido")
            TxtMoneda30.Focus()
            Exit Sub
        End If

        Dim i As Long

        ' The index is 1-based to match Linea. In state 2 the line being edited is skipped. In
        ' state 0 every line is compared. Any other state skips the duplicate check.
        For i = 1 To dtCompras.Rows.Count
            If EstadoDetalle = 2 And i <> Linea Then
                If dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag And dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text Then
                    Mensaje("Ya existe este codigo en el detalle")
                    TextBox7.Focus()
                    Exit Sub
                End If
            Else
                If EstadoDetalle = 0 Then
                    If dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag And dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text Then
                        Mensaje("Ya existe este codigo en el detalle")
                        TextBox7.Focus()
                        Exit Sub
                    End If
                End If
            End If

        Next

        MakeDataSet()

        MakeStyleCompra()
        ' Clearing also resets EstadoDetalle and Linea, so the next entry starts as a new line.
        limpiarDetalle()

        If dtCompras.Rows.Count <= 0 Then
            dgCompras.TableStyles.Clear()
            dgCompras.DataSource = Nothing
        Else
            dgCompras.DataSource = dtCompras
            Dim nr As Integer = dtCompras.Rows.Count - 1
            Dim mycell As DataGridCell = New DataGridCell(nr, 0)
            dgCompras.CurrentCell = mycell
        End If
        TextBox7.Focus()

    End Sub

    ''' <summary>
    ''' Makes the lines of one purchase in dtCompras add up to that purchase's stored totals, shows
    ''' each corrected last-line value in its field, then refreshes the totals.
    ''' </summary>
    Private Sub RecalcularCompra(ByVal codCompra As Long)

        Dim dtaux2 As New DataTable
        Dim I As Integer
        Dim recalcularTotalSinIva As Decimal = 0
        Dim recalcularTotalExenta As Decimal = 0
        Dim recalcularTotalGravada As Decimal = 0
        Dim recalcularTotalIva As Decimal = 0
        Dim recalcularRetenido As Decimal = 0

        Dim totalCompra As Decimal
        Dim totalExenta As Decimal
        Dim totalGravada As Decimal
        Dim totalIva As Decimal

        Dim diffSinIva As Decimal
        Dim diffTotalExenta As Decimal
        Dim diffTotalGrava As Decimal
        Dim diffTotalIva As Decimal
        Dim TotalRetenidoGeneral As Decimal
        Dim lINEAIMPORTE As Integer
        Dim totalRenta As Decimal
        Dim RentaGeneral As Decimal = 0

        dtaux2.Rows.Clear()


        'CARGAR CALCULO REAL
        For I = 0 To dtCompras.Rows.Count - 1
            ' Val compares the code numerically, so a code with leading zeros or spaces still
            ' matches.
            If Val(dtCompras.Rows(I)("CODCOMPRA")) = codCompra Then

                recalcularTotalSinIva = recalcularTotalSinIva + CType(dtCompras.Rows(I)("TotalCompra"), Decimal)
                recalcularTotalExenta = recalcularTotalExenta + CType(dtCompras.Rows(I)("ImporteExenta"), Decimal)
                recalcularTotalGravada = recalcularTotalGravada + CType(dtCompras.Rows(I)("ImporteGravada"), Decimal)
                recalcularTotalIva = recalcularTotalIva + CType(dtCompras.Rows(I)("TotalIva"), Decimal)
                recalcularRetenido = recalcularRetenido + CType(dtCompras.Rows(I)("ImporteRetenido"), Decimal)
                RentaGeneral = RentaGeneral + CType(dtCompras.Rows(I)("ImporteRenta"), Decimal)
                ' After the loop this holds the index of the last row belonging to the purchase.
                lINEAIMPORTE = I
            End If
        Next

        ' The stored invoice totals are read from row 0, so this call must return at least one
        ' row. An empty table raises an exception here.
        dtaux2 = sentCompra.DsRecorrerDatosCompra(codCompra, Principal.EmpCodigo)


        totalCompra = dtaux2.Rows(0).Item("TOTALCOMPRA")
        totalExenta = dtaux2.Rows(0).Item("TOTALEXENTA")
        totalGravada = dtaux2.Rows(0).Item("TOTALGRAVADA")
        totalIva = dtaux2.Rows(0).Item("TOTALIVA")

        ' The withholding rate in TxtMoneda8 applies to the IVA total, not the taxed amount. For
        ' example, a rate of 30 and an IVA of 10000 give 3000. Math.Round uses banker's rounding
        ' to candecimales places.
        totalRenta = Math.Round(CType(TxtMoneda8.Text, Decimal) * totalIva / 100, candecimales)

        diffSinIva = totalCompra - recalcularTotalSinIva
        diffTotalGrava = totalGravada - recalcularTotalGravada
        diffTotalExenta = totalExenta - recalcularTotalExenta
        diffTotalIva = totalIva - recalcularTotalIva
        ' The withholding target comes from the rate, not from the stored invoice, unlike the
        ' other four totals.
        TotalRetenidoGeneral = totalRenta - recalcularRetenido

        ' The whole gap goes onto the last line of the purchase, so that line alone absorbs any
        ' rounding. For example, a stored total of 100000 with lines of 60000 and 39999 gives a
        ' difference of 1, and the last line becomes 40000. When the difference is zero the field
        ' is left as it is.
        If diffSinIva > 0 Then
            TxtMoneda1.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalCompra"), Decimal) + diffSinIva

            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Else
            If diffSinIva < 0 Then
                TxtMoneda1.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalCompra"), Decimal) + diffSinIva

                TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            End If
        End If

        If diffTotalExenta > 0 Then
            TxtMoneda28.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteExenta"), Decimal) + diffTotalExenta

            TxtMoneda28.TextoSQL(TxtMoneda28.Text)
        Else
            If diffTotalExenta < 0 Then
                TxtMoneda28.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteExenta"), Decimal) + diffTotalExenta

                TxtMoneda28.TextoSQL(TxtMoneda28.Text)
            End If
        End If


        If diffTotalGrava > 0 Then
            TxtMoneda27.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteGravada"), Decimal) + diffTotalGrava

            TxtMoneda27.TextoSQL(TxtMoneda27.Text)
        Else
            If diffTotalGrava < 0 Then
                TxtMoneda27.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteGravada"), Decimal) + diffTotalGrava

                TxtMoneda27.TextoSQL(TxtMoneda27.Text)
            End If
        End If


        If diffTotalIva > 0 Then
            TxtMoneda14.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalIva"), Decimal) + diffTotalIva

            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        Else
            If diffTotalIva < 0 Then
                TxtMoneda14.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalIva"), Decimal) + diffTotalIva

                TxtMoneda14.TextoSQL(TxtMoneda14.Text)
            End If
        End If


        If TotalRetenidoGeneral > 0 Then
            TxtMoneda11.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteRetenido"), Decimal) + TotalRetenidoGeneral

            TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        Else
            If TotalRetenidoGeneral < 0 Then
                TxtMoneda11.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteRetenido"), Decimal) + TotalRetenidoGeneral

                TxtMoneda11.TextoSQL(TxtMoneda11.Text)
            End If
        End If

        MakeTotales()
    End Sub

    Public Sub MakeTotales()

        Dim i As Integer
        Dim nro As Decimal
        Dim exentas As Decimal = 0
        Dim gravadas As Decimal = 0
        Dim iva As Decimal = 0
        Dim Retenido As Decimal = 0
        Dim Renta As Decimal = 0

        Dim Modalidad As String
        Dim devTotal As String
        Dim devexe As String
        Dim devgra As String
        Dim devIva As String

        nro = 0
        exentas = 0
        gravadas = 0
        iva = 0
        Retenido = 0
        Renta = 0

        For i = 0 To dtCompras.Rows.Count - 1
            nro += CDec(dtCompras.Rows(i).Item("TotalCompra"))
            exentas += CDec(dtCompras.Rows(i).Item("ImporteExenta"))
            gravadas += CDec(dtCompras.Rows(i).Item("ImporteGravada"))
            iva += CDec(dtCompras.Rows(i).Item("TotalIva"))
            Retenido += CDec(dtCompras.Rows(i).Item("ImporteRetenido"))
            Renta += CDec(dtCompras.Rows(i).Item("ImporteRenta"))

            devTotal = sentFuncion.Descripcion_Tabla("SUM(TOTALDEVOLUCION)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
            Modalidad = sentFuncion.Descripcion_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
            ' Returns are netted only when the purchase has any and its MODALIDADPAGO is 0; every
            ' other purchase keeps its gross figures. Renta is never reduced by returns.
            If devTotal <> "0" And CDbl(Modalidad) = 0 Then
                devexe = sentFuncion.Descripcion_Tabla("SUM(TOTALEXENTA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
                devgra = sentFuncion.Descripcion_Tabla("SUM(TOTALGRAVADA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
                devIva = sentFuncion.Descripcion_Tabla("SUM(TOTALIVA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)

                ' The sums come back as text. The dot is swapped for a comma before CDec, which
                ' parses with the current culture's decimal separator.
                nro -= CDec(devTotal.Replace(".", ","))
                exentas -= CDec(devexe.Replace(".", ","))
                gravadas -= CDec(devgra.Replace(".", ","))
                iva -= CDec(devIva.Replace(".", ","))
                ' Retained VAT drops by the returned VAT times the line's own percentage (Porcentaje).
                ' For example, 1000 of returned VAT at 30 takes 300 off Retenido.
                Retenido -= ((CDec(devIva.Replace(".", ",")) * CDec(dtCompras.Rows(i).Item("Porcentaje"))) / 100)

            End If

        Next
        TxtMoneda10.Text = exentas
        TxtMoneda3.Text = gravadas
        TxtMoneda4.Text = iva
        TxtMoneda2.Text = nro
        TxtMoneda5.Text = Retenido
        TxtMoneda31.Text = Renta

        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda31.TextoSQL(TxtMoneda31.Text)
    End Sub

    Private Sub MonedaCotizacion()
        Try
            Dim lista As New DataSet
            If Fecha1.FechaCadena = "" Then
                Mensaje("Debe ingresar una fecha..!!!")
                Fecha1.Focus()
                Exit Sub
            End If
            lista = sentFuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox18.Tag), Fecha1.FechaCadena)
            Me.TxtMoneda17.DataBindings.Clear()
            Me.TxtMoneda18.DataBindings.Clear()

            Me.TxtMoneda18.DataBindings.Add(New Binding("Text", lista, "Table.Cotizacion1Venta"))
            Me.TxtMoneda18.TextoSQL(TxtMoneda18.Text)
            Me.TxtMoneda17.DataBindings.Add(New Binding("text", lista, "Table.Cotizacion2Venta"))
            Me.TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        Catch
        Finally
            If Me.TxtMoneda18.Text = "" OrElse CDbl(Me.TxtMoneda18.Text) = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una")

            End If
        End Try
    End Sub

End Class
