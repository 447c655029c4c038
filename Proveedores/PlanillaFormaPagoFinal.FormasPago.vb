' Builds the payment detail table dtResultadoCompras (named "Planilla", columns from
' MakeTableCompras) from the invoices in Agenda.dtResultado and the payment forms in detFormaPago.
' Each cash invoice yields one EFE row for its whole SALDO. Every other invoice is paid by taking
' IMPORTE from the supplier's non-MASIVO payment forms in order, one row per invoice and form
' pair. MakeFormaPago gets its suppliers from a database query, MakeFormaPago_Sin_Proveedor groups
' all invoices by supplier, and MakeFormaPago_ also carries IMPORTERETENCION and first deducts
' cash invoices from EFE forms. Each method replaces dtResultadoCompras and works on copies of the
' source tables. Currency and exchange-rate fields come from txtclasemoneda, TxtMoneda1 and
' TxtMoneda2.
Partial Public Class PlanillaFormaPagoFinal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Goes through the distinct suppliers that the database lists for the planilla in the form's
    ''' Tag, then splits each supplier's payment forms across that supplier's invoices.
    ''' </summary>
    Private Sub MakeFormaPago()
        Dim TxtImporte As New TxtMoneda.TxtMoneda
        TxtImporte.TxtMonedaDecimales = CANDECIMALESIMPORTE

        Dim dtGastosUsdB As DataTable
        Dim subReturn As Decimal = 0


        ' Only its view is filtered, to MASIVO = 1, and the first row of that view gives the
        ' concept and cash-box fields for cash invoices.
        dtGastosUsdB = detFormaPago.Copy()

        ' Replaced on every call, so rows from an earlier run never mix with this one;
        ' MakeTableCompras must set up the columns before any row is added.
        dtResultadoCompras = New DataTable("Planilla")
        MakeTableCompras(dtResultadoCompras)

        '******************************************** TABLA DE GASTOS ***************************************

        For Each dw_proveedor As DataRow In sentfuncion.DsRecorrerTablaDistinct("P.CODPROVEEDOR", "PLANILLADETALLE P", "CODPLANILLA =  " & Me.Tag & " ----------------", "---", EmpCodigo).Tables("Table").Rows
            Dim dtResultadoPorProveedor As DataTable
            ' A fresh copy for each supplier, so the SALDO reductions made while allocating stay
            ' in this pass and are not written back to Agenda.dtResultado.
            dtResultadoPorProveedor = Agenda.dtResultado.Copy()

            ' Efectivo Desc puts a supplier's cash invoices before the others, and ToTable below
            ' keeps that order.
            dtResultadoPorProveedor.DefaultView.Sort = " CodProveedor, Efectivo Desc "

            dtResultadoPorProveedor.DefaultView.RowFilter = ""
            dtResultadoPorProveedor.DefaultView.RowFilter = "CODPROVEEDOR =" & dw_proveedor("NUMCODIGO")
            ' Turns the view into a new table that holds only this supplier's invoices, in sorted
            ' order.
            dtResultadoPorProveedor = dtResultadoPorProveedor.DefaultView.ToTable()

            Dim dtGastosUsd1 As DataTable
            dtGastosUsd1 = detFormaPago.Copy()
            ' Each supplier gets its own copy of the payment forms, so IMPORTE used by one invoice
            ' is gone for that supplier's later invoices but other suppliers are unaffected.
            dtGastosUsd1.DefaultView.RowFilter = "CODPROVEEDOR =" & dw_proveedor("NUMCODIGO") & " AND MASIVO = 0"
            dtGastosUsd1 = dtGastosUsd1.DefaultView.ToTable().Copy()

            dtGastosUsdB.DefaultView.RowFilter = "MASIVO = 1"

            For Each dwRow As DataRow In dtResultadoPorProveedor.Rows
                ' A cash invoice is paid in full by one EFE row for its SALDO and uses none of the
                ' payment forms.
                If dwRow("Efectivo") = True Then
                    Dim dtRow_Detalle As DataRow = dtResultadoCompras.NewRow()
                    dtRow_Detalle("CODCOMPRA") = dwRow("CODCOMPRA")
                    dtRow_Detalle("NUMCOMPRA") = dwRow("Nro. Compra")
                    dtRow_Detalle("CUOTA") = dwRow("CUOTA")
                    ' CODTIPOPAGO is found from the EFE code through sentfuncion.Validar_Tabla for
                    ' the company EmpCodigo.
                    dtRow_Detalle("CODTIPOPAGO") = sentfuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "EFE", EmpCodigo)
                    dtRow_Detalle("NUMTIPOPAGO") = "EFE"
                    dtRow_Detalle("CODMONEDA") = txtclasemoneda.Tag
                    dtRow_Detalle("NUMMONEDA") = txtclasemoneda.Text
                    dtRow_Detalle("COTIZACION1") = TxtMoneda1.Text.Trim()
                    dtRow_Detalle("COTIZACION2") = TxtMoneda2.Text.Trim()
                    dtRow_Detalle("CODPROVEEDOR") = dwRow("CODPROVEEDOR")
                    dtRow_Detalle("PROVEEDOR") = dwRow("PROVEEDOR")
                    dtRow_Detalle("MODALIDADPAGO") = dwRow("Modalidad de Pago")
                    ' DefaultView(0) is the first MASIVO = 1 payment form, so a cash invoice needs
                    ' at least one such row in detFormaPago.
                    dtRow_Detalle("CODCONCEPTO") = dtGastosUsdB.DefaultView(0)("CODCONCEPTO").ToString()
                    dtRow_Detalle("DESCONCEPTO") = dtGastosUsdB.DefaultView(0)("DESCONCEPTO").ToString()
                    dtRow_Detalle("NUMCAJA") = dtGastosUsdB.DefaultView(0)("NUMCAJA").ToString()
                    dtRow_Detalle("NUMEROCAJA") = dtGastosUsdB.DefaultView(0)("NUMEROCAJA").ToString()
                    dtRow_Detalle("IMPORTE") = dwRow("SALDO")
                    dtResultadoCompras.Rows.Add(dtRow_Detalle)
                Else
                    '' INGRESO DE DEBITOS Y CREDITOS
                    For Each dw As DataRow In dtGastosUsd1.Rows
                        ' Skips the pair when either side has nothing left. After SALDO reaches
                        ' zero, every later form is skipped, and its leftover IMPORTE stays for
                        ' the supplier's next invoice.
                        If Not (dw("IMPORTE") = "0" Or dwRow("SALDO") = "0") Then
                            ' subReturn first holds IMPORTE minus SALDO only to pick a branch,
                            ' then holds the amount applied. For example, IMPORTE 40 against SALDO
                            ' 100 gives -60, so 40 is applied and SALDO drops to 60. A next form
                            ' of 80 gives 20, so 60 is applied, IMPORTE keeps 20 and SALDO becomes
                            ' 0.
                            subReturn = dw("IMPORTE") - dwRow("SALDO")
                            If subReturn < 0 Then

                                subReturn = dw("IMPORTE")
                                ' Written back into the copied invoice row, so the next payment
                                ' form sees the reduced SALDO.
                                dwRow("SALDO") = dwRow("SALDO") - dw("IMPORTE")
                                dw("IMPORTE") = "0"
                            Else

                                subReturn = dwRow("SALDO")
                                dw("IMPORTE") = dw("IMPORTE") - dwRow("SALDO")
                                dwRow("SALDO") = "0"

                            End If

                            Dim dtRow_Detalle As DataRow = dtResultadoCompras.NewRow()
                            dtRow_Detalle("CODCOMPRA") = dwRow("CODCOMPRA")
                            dtRow_Detalle("NUMCOMPRA") = dwRow("Nro. Compra")
                            dtRow_Detalle("CUOTA") = dwRow("CUOTA")
                            dtRow_Detalle("CODTIPOPAGO") = dw("CODTIPOPAGO")
                            dtRow_Detalle("NUMTIPOPAGO") = dw("NUMTIPOPAGO")
                            dtRow_Detalle("NUMCAJA") = dw("NUMCAJA")
                            dtRow_Detalle("NUMEROCAJA") = dw("NUMEROCAJA")

                            dtRow_Detalle("CODCONCEPTO") = dw("CODCONCEPTO")
                            dtRow_Detalle("DESCONCEPTO") = dw("DESCONCEPTO")

                            ' Here the supplier fields come from the payment form, while the cash
                            ' branch takes them from the invoice. After the supplier filter both
                            ' give the same supplier.
                            dtRow_Detalle("CODPROVEEDOR") = dw("CODPROVEEDOR")
                            dtRow_Detalle("PROVEEDOR") = dw("PROVEEDOR")
                            dtRow_Detalle("CODMONEDA") = txtclasemoneda.Tag
                            dtRow_Detalle("NUMMONEDA") = txtclasemoneda.Text
                            dtRow_Detalle("COTIZACION1") = TxtMoneda1.Text.Trim()
                            dtRow_Detalle("COTIZACION2") = TxtMoneda2.Text.Trim()
                            dtRow_Detalle("MODALIDADPAGO") = dwRow("Modalidad de Pago")

                            ' The Decimal is passed through TxtImporte, and the formatted Text is
                            ' what goes into IMPORTE.
                            TxtImporte.TextoSQL(subReturn)
                            dtRow_Detalle("IMPORTE") = TxtImporte.Text

                            dtResultadoCompras.Rows.Add(dtRow_Detalle)
                        End If
                    Next

                    '' FIN DE INGRESO DE DEBITOS Y CREDITOS
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Uses the same allocation as MakeFormaPago, but runs over every invoice in Agenda.dtResultado
    ''' instead of a supplier list read from the database. It formats amounts with canDecimales.
    ''' </summary>
    Private Sub MakeFormaPago_Sin_Proveedor()

        Dim dtResultadoPorProveedor As DataTable
        dtResultadoPorProveedor = Agenda.dtResultado.Copy()

        Dim TxtImporte As New TxtMoneda.TxtMoneda
        TxtImporte.TxtMonedaDecimales = canDecimales

        Dim dtGastosUsdB As DataTable
        Dim subReturn As Decimal = 0


        dtGastosUsdB = detFormaPago.Copy()

        dtResultadoCompras = New DataTable("Planilla")
        MakeTableCompras(dtResultadoCompras)
        'Ordenar por proveedor        
        dtResultadoPorProveedor.DefaultView.Sort = " CodProveedor, Efectivo Desc "
        ' The sort matters. The supplier-change check below rebuilds the payment forms only when
        ' CODPROVEEDOR differs from the previous row, so a supplier that came up again later would
        ' get its forms back at full IMPORTE.
        dtResultadoPorProveedor = dtResultadoPorProveedor.DefaultView.ToTable()
        '******************************************** TABLA DE GASTOS ***************************************

        Dim dtGastosUsd1 As DataTable = Nothing
        ' Holds the supplier whose payment forms dtGastosUsd1 currently contains.
        Dim proveedorGastos As String = ""
        For Each dwRow As DataRow In dtResultadoPorProveedor.Rows
            ' Filtered by the current invoice's supplier and limited to non-MASIVO payment forms.
            ' The table is rebuilt at each supplier's first invoice row (the rows are sorted by
            ' supplier), so whatever IMPORTE remains after one invoice is carried to the next.
            If proveedorGastos <> dwRow("CODPROVEEDOR").ToString() Then
                proveedorGastos = dwRow("CODPROVEEDOR").ToString()
                dtGastosUsd1 = detFormaPago.Copy()
                dtGastosUsd1.DefaultView.RowFilter = "CODPROVEEDOR =" & dwRow("CODPROVEEDOR") & " AND MASIVO = 0"
                dtGastosUsd1 = dtGastosUsd1.DefaultView.ToTable().Copy()
            End If

            dtGastosUsdB.DefaultView.RowFilter = "MASIVO = 1"

            'Comprobantes que son en efectivo o sin dados de baja total ó descontada
            If dwRow("Efectivo") = True Then
                Dim dtRow_Detalle As DataRow = dtResultadoCompras.NewRow()
                dtRow_Detalle("CODCOMPRA") = dwRow("CODCOMPRA")
                dtRow_Detalle("NUMCOMPRA") = dwRow("Nro. Compra")
                dtRow_Detalle("CUOTA") = dwRow("CUOTA")
                dtRow_Detalle("CODTIPOPAGO") = sentfuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "EFE", EmpCodigo)
                dtRow_Detalle("NUMTIPOPAGO") = "EFE"
                dtRow_Detalle("CODMONEDA") = txtclasemoneda.Tag
                dtRow_Detalle("NUMMONEDA") = txtclasemoneda.Text
                dtRow_Detalle("COTIZACION1") = TxtMoneda1.Text.Trim()
                dtRow_Detalle("COTIZACION2") = TxtMoneda2.Text.Trim()
                dtRow_Detalle("CODPROVEEDOR") = dwRow("CODPROVEEDOR")
                dtRow_Detalle("PROVEEDOR") = dwRow("PROVEEDOR")
                dtRow_Detalle("MODALIDADPAGO") = dwRow("Modalidad de Pago")
                ' Like MakeFormaPago, this reads the first MASIVO = 1 form, so at least one must
                ' exist when a cash invoice appears.
                dtRow_Detalle("CODCONCEPTO") = dtGastosUsdB.DefaultView(0)("CODCONCEPTO").ToString()
                dtRow_Detalle("DESCONCEPTO") = dtGastosUsdB.DefaultView(0)("DESCONCEPTO").ToString()
                dtRow_Detalle("NUMCAJA") = dtGastosUsdB.DefaultView(0)("NUMCAJA").ToString()
                dtRow_Detalle("NUMEROCAJA") = dtGastosUsdB.DefaultView(0)("NUMEROCAJA").ToString()

                dtRow_Detalle("IMPORTE") = dwRow("SALDO")
                dtResultadoCompras.Rows.Add(dtRow_Detalle)
            Else
                '' INGRESO DE DEBITOS Y CREDITOS
                For Each dw As DataRow In dtGastosUsd1.Rows
                    ' The loop keeps going after SALDO reaches zero, but this test skips the
                    ' remaining forms, which keep their IMPORTE for the next invoice.
                    If Not (dw("IMPORTE") = "0" Or dwRow("SALDO") = "0") Then
                        subReturn = dw("IMPORTE") - dwRow("SALDO")
                        If subReturn < 0 Then

                            subReturn = dw("IMPORTE")
                            ' Changes SALDO only in the sorted copy; Agenda.dtResultado keeps its
                            ' original values.
                            dwRow("SALDO") = dwRow("SALDO") - dw("IMPORTE")
                            dw("IMPORTE") = "0"
                        Else

                            subReturn = dwRow("SALDO")
                            dw("IMPORTE") = dw("IMPORTE") - dwRow("SALDO")
                            dwRow("SALDO") = "0"

                        End If

                        Dim dtRow_Detalle As DataRow = dtResultadoCompras.NewRow()
                        dtRow_Detalle("CODCOMPRA") = dwRow("CODCOMPRA")
                        dtRow_Detalle("NUMCOMPRA") = dwRow("Nro. Compra")
                        dtRow_Detalle("CUOTA") = dwRow("CUOTA")
                        dtRow_Detalle("CODTIPOPAGO") = dw("CODTIPOPAGO")
                        dtRow_Detalle("NUMTIPOPAGO") = dw("NUMTIPOPAGO")
                        dtRow_Detalle("NUMCAJA") = dw("NUMCAJA")
                        dtRow_Detalle("NUMEROCAJA") = dw("NUMEROCAJA")

                        dtRow_Detalle("CODCONCEPTO") = dw("CODCONCEPTO")
                        dtRow_Detalle("DESCONCEPTO") = dw("DESCONCEPTO")

                        dtRow_Detalle("CODPROVEEDOR") = dw("CODPROVEEDOR")
                        dtRow_Detalle("PROVEEDOR") = dw("PROVEEDOR")
                        dtRow_Detalle("CODMONEDA") = txtclasemoneda.Tag
                        dtRow_Detalle("NUMMONEDA") = txtclasemoneda.Text
                        dtRow_Detalle("COTIZACION1") = TxtMoneda1.Text.Trim()
                        dtRow_Detalle("COTIZACION2") = TxtMoneda2.Text.Trim()
                        dtRow_Detalle("MODALIDADPAGO") = dwRow("Modalidad de Pago")

                        ' Formats with canDecimales; IMPORTE receives the control's Text.
                        TxtImporte.TextoSQL(subReturn)
                        dtRow_Detalle("IMPORTE") = TxtImporte.Text

                        dtResultadoCompras.Rows.Add(dtRow_Detalle)
                    End If
                Next

                '' FIN DE INGRESO DE DEBITOS Y CREDITOS
            End If
        Next

    End Sub

    ''' <summary>
    ''' This variant also copies IMPORTERETENCION and deducts cash invoices from the supplier's EFE
    ''' forms. It stops allocating an invoice through a flag instead of setting SALDO to zero.
    ''' </summary>
    Private Sub MakeFormaPago_()
        Dim subReturn As Decimal = 0
        ' A 0/1 flag, where 1 means the current invoice has been fully covered.
        Dim fila_anterior As Integer
        ' Names in VB ignore case, so the For x loop below counts with this same variable.
        Dim X As Integer
        Dim CUOTASFALTANTE As Decimal


        dtResultadoCompras = New DataTable("Planilla")


        Dim dtResultadoPorProveedor As DataTable
        dtResultadoPorProveedor = Agenda.dtResultado.Copy()

        fila_anterior = 0
        X = 0
        ' Formats both the retention and the applied amount. The one control is reused, so each
        ' Text must be read right after its own TextoSQL call.
        Dim ImporteRetencion As New TxtMoneda.TxtMoneda
        ImporteRetencion.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        ' MakeTableCompras gives the new table its columns, including IMPORTERETENCION, before any
        ' row is added.
        MakeTableCompras(dtResultadoCompras)
        'Ordenar por proveedor
        dtResultadoPorProveedor.DefaultView.Sort = "CodProveedor, EFECTIVO Desc"
        ' Cash invoices sort first within a supplier, so their EFE deductions below happen before
        ' that supplier's debit and credit allocation reads the same forms.
        dtResultadoPorProveedor = dtResultadoPorProveedor.DefaultView.ToTable()

        ' Reduced to MASIVO = 1 rows once, before the loop, so DefaultView(0) below is the first
        ' of those rows for every cash invoice.
        Dim dtGastosMDS As DataTable
        dtGastosMDS = detFormaPago.Copy()
        dtGastosMDS.DefaultView.RowFilter = "MASIVO = 1"
        dtGastosMDS = dtGastosMDS.DefaultView.ToTable

        Dim dtGastos1USD As DataTable = Nothing
        Dim proveedorGastos As String = ""
        For Each dwRow As DataRow In dtResultadoPorProveedor.Rows
            ' Includes this supplier's MASIVO rows too. The debit and credit loop skips them, and
            ' the cash branch ignores them. Made at the supplier's first invoice row (the rows are
            ' sorted by supplier), so what one invoice takes off a payment form stays taken.
            If proveedorGastos <> dwRow("codproveedor").ToString() Then
                proveedorGastos = dwRow("codproveedor").ToString()
                dtGastos1USD = detFormaPago.Copy()
                dtGastos1USD.DefaultView.RowFilter = "codProveedor =" & dwRow("codproveedor")
                dtGastos1USD = dtGastos1USD.DefaultView.ToTable()
            End If

            'Comprobantes que son en efectivo o sin dados de baja total ó descontada
            If dwRow("Efectivo") = True Then
                Dim dtRow_Detalle As DataRow = dtResultadoCompras.NewRow()
                dtRow_Detalle("CODCOMPRA") = dwRow("CODCOMPRA")
                dtRow_Detalle("NUMCOMPRA") = dwRow("Nro. Compra")
                dtRow_Detalle("CUOTA") = dwRow("CUOTA")
                dtRow_Detalle("CODTIPOPAGO") = sentfuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "EFE", EmpCodigo)
                dtRow_Detalle("NUMTIPOPAGO") = "EFE"
                dtRow_Detalle("CODMONEDA") = txtclasemoneda.Tag
                dtRow_Detalle("NUMMONEDA") = txtclasemoneda.Text
                dtRow_Detalle("COTIZACION1") = TxtMoneda1.Text.Trim()
                dtRow_Detalle("COTIZACION2") = TxtMoneda2.Text.Trim()
                dtRow_Detalle("CODPROVEEDOR") = dwRow("CODPROVEEDOR")
                dtRow_Detalle("PROVEEDOR") = dwRow("PROVEEDOR")
                dtRow_Detalle("MODALIDADPAGO") = dwRow("Modalidad de Pago")
                dtRow_Detalle("CODCONCEPTO") = dtGastosMDS.DefaultView(0)("CODCONCEPTO").ToString()
                dtRow_Detalle("DESCONCEPTO") = dtGastosMDS.DefaultView(0)("DESCONCEPTO").ToString()
                dtRow_Detalle("NUMCAJA") = dtGastosMDS.DefaultView(0)("NUMCAJA").ToString()
                dtRow_Detalle("NUMEROCAJA") = dtGastosMDS.DefaultView(0)("NUMEROCAJA").ToString()
                ' Clearing the view filter does not affect the Rows loop that follows, which
                ' indexes the table directly.
                dtGastos1USD.DefaultView.RowFilter = ""
                dtRow_Detalle("IMPORTE") = dwRow("SALDO")
                For i As Integer = 0 To dtGastos1USD.Rows.Count - 1
                    If dtGastos1USD.Rows(i)("NUMTIPOPAGO") = "EFE" Then
                        ' Takes the cash invoice's SALDO off every EFE payment form of this
                        ' supplier in this per-supplier copy.
                        dtGastos1USD.Rows(i)("IMPORTE") -= dwRow("SALDO")
                    End If
                Next
                ' The invoice's retention is stored as the control's formatted Text.
                ImporteRetencion.TextoSQL(dwRow("IMPORTERETENCION"))
                dtRow_Detalle("IMPORTERETENCION") = ImporteRetencion.Text
                dtResultadoCompras.Rows.Add(dtRow_Detalle)

            Else
                '' INGRESO DE DEBITOS Y CREDITOS
                fila_anterior = 0

                For x = 0 To dtGastos1USD.Rows.Count - 1

                    ' Payment forms that are used up or MASIVO are passed over, and all of them once
                    ' the invoice is paid.
                    If dtGastos1USD.Rows(x)("IMPORTE") = "0" Or dtGastos1USD.Rows(x)("MASIVO") = True Or fila_anterior = 1 Then
                    Else

                        subReturn = dtGastos1USD.Rows(x)("IMPORTE") - dwRow("SALDO")
                        If subReturn < 0 Then
                            ' CUOTASFALTANTE is the smaller of IMPORTE and SALDO. For example,
                            ' IMPORTE 40 against SALDO 100 writes 40 and leaves SALDO 60. IMPORTE
                            ' 120 against SALDO 100 writes 100, leaves IMPORTE 20 and marks the
                            ' invoice paid (fila_anterior).
                            CUOTASFALTANTE = dtGastos1USD.Rows(x)("IMPORTE")
                            dwRow("SALDO") -= CUOTASFALTANTE
                            dtGastos1USD.Rows(x)("IMPORTE") = "0"

                        Else
                            ' The flag is set here because this branch leaves SALDO as it is. Only
                            ' fila_anterior stops the later forms from applying the same SALDO
                            ' again.
                            fila_anterior = 1
                            CUOTASFALTANTE = dwRow("SALDO")
                            ' Any IMPORTE left over stays in dtGastos1USD for this supplier's next
                            ' invoice.
                            dtGastos1USD.Rows(x)("IMPORTE") -= dwRow("SALDO")

                        End If

                        Dim dtRow_Detalle As DataRow = dtResultadoCompras.NewRow()
                        dtRow_Detalle("CODCOMPRA") = dwRow("CODCOMPRA")
                        dtRow_Detalle("NUMCOMPRA") = dwRow("Nro. Compra")
                        dtRow_Detalle("CUOTA") = dwRow("CUOTA")
                        ' Payment type, cash box, concept and supplier come from the form that was
                        ' used; the invoice gives its numbers and payment mode.
                        dtRow_Detalle("CODTIPOPAGO") = dtGastos1USD.Rows(x)("CODTIPOPAGO")
                        dtRow_Detalle("NUMTIPOPAGO") = dtGastos1USD.Rows(x)("NUMTIPOPAGO")
                        dtRow_Detalle("NUMCAJA") = dtGastos1USD.Rows(x)("NUMCAJA")
                        dtRow_Detalle("NUMEROCAJA") = dtGastos1USD.Rows(x)("NUMEROCAJA")
                        dtRow_Detalle("CODCONCEPTO") = dtGastos1USD.Rows(x)("CODCONCEPTO")
                        dtRow_Detalle("DESCONCEPTO") = dtGastos1USD.Rows(x)("DESCONCEPTO")
                        dtRow_Detalle("CODPROVEEDOR") = dtGastos1USD.Rows(x)("CODPROVEEDOR")
                        dtRow_Detalle("PROVEEDOR") = dtGastos1USD.Rows(x)("PROVEEDOR")
                        dtRow_Detalle("CODMONEDA") = txtclasemoneda.Tag
                        dtRow_Detalle("NUMMONEDA") = txtclasemoneda.Text
                        dtRow_Detalle("COTIZACION1") = TxtMoneda1.Text.Trim()
                        dtRow_Detalle("COTIZACION2") = TxtMoneda2.Text.Trim()
                        ' Every payment-form row an invoice produces repeats that invoice's full
                        ' retention.
                        ImporteRetencion.TextoSQL(dwRow("IMPORTERETENCION"))
                        dtRow_Detalle("IMPORTERETENCION") = ImporteRetencion.Text

                        dtRow_Detalle("MODALIDADPAGO") = dwRow("Modalidad de Pago")

                        ' Reusing the control overwrites the Text already copied into
                        ' IMPORTERETENCION, so these two reads have to stay in this order.
                        ImporteRetencion.TextoSQL(CUOTASFALTANTE)
                        dtRow_Detalle("IMPORTE") = ImporteRetencion.Text

                        dtResultadoCompras.Rows.Add(dtRow_Detalle)
                    End If
                Next
                '' FIN DE INGRESO DE DEBITOS Y CREDITOS
            End If


        Next

    End Sub

End Class
