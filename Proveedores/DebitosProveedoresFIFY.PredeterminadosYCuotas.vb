' Handles the amounts, defaults, exchange rates and installment plan of a supplier debit form.
' totales adds exempt, taxed and VAT amounts, subtracts the retention, and rebuilds the
' installments when a plan already exists. The default loaders bind the first row returned by
' sentFuncion.Predeterminado to code/number/description controls. MonedaPredeterminada then calls
' MonedaCotizacion, which needs the currency code in TextBox4.Tag. Installments live in
' detcobranza inside myDataSet2. Linea_2 and EstadoDetalle2 let a grid click switch
' MakeDataSetCobranza from appending a row to overwriting the clicked one.
Imports Funcion.Funcion
Imports System.Data.SqlClient

Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' The empty-amount check runs only while cmdGrabar is enabled. On an empty field it warns and
    ''' returns focus to that field.
    ''' </summary>
    Private Sub TxtMoneda6_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.cmdGrabar.Enabled = True Then
            If TxtMoneda6.Text = "" Then
                Mensaje("Debe cargar un monto para Total Exenta", WinPopup1)
                TxtMoneda6.Focus()
            End If
        End If

    End Sub

    Private Sub TxtMoneda9_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.cmdGrabar.Enabled = True Then
            If TxtMoneda9.Text = "" Then
                Mensaje("Debe ingresar un Total Gravada", WinPopup1)
                TxtMoneda9.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaving the VAT field recomputes the total and, when possible, the installment plan.
    ''' </summary>
    Private Sub TxtMoneda8_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        totales()
    End Sub

    ''' <summary>
    ''' Computes the total as exempt + taxed + VAT - retention. For example, 100 + 200 + 42 - 10
    ''' gives 332. Any empty field counts as zero.
    ''' </summary>
    Private Sub totales()

        ' An empty exempt or taxed field has its base value reset to zero. The local amounts below
        ' still default to zero while the text is empty.
        If TxtMoneda6.Text.Length = 0 Then
            TxtMoneda6.TxtMonedaBase = 0
        End If

        If TxtMoneda9.Text.Length = 0 Then
            TxtMoneda9.TxtMonedaBase = 0
        End If

        Dim impExcenta As Decimal
        Dim impGravada As Decimal

        If Not TxtMoneda6.Text = "" Then
            impExcenta = CDec(TxtMoneda6.Text)
        End If

        If Not TxtMoneda9.Text = "" Then
            impGravada = CDec(TxtMoneda9.Text)
        End If

        Dim impIva As Decimal
        Dim impRetencion As Decimal
        Dim Total As Decimal

        If Not TxtMoneda3.Text.Trim = "" Then
            impRetencion = CDec(TxtMoneda3.Text)
        Else
            impRetencion = 0
        End If

        If Not TxtMoneda8.Text.Trim = "" Then
            impIva = CDec(TxtMoneda8.Text)
        Else
            impIva = 0
        End If

        Total = impExcenta + impGravada + impIva - impRetencion

        ' The total is written as plain text first and then passed through TextoText so the
        ' control shows it formatted.
        TxtMoneda7.Text = CStr(Total)
        TxtMoneda7.TextoText(TxtMoneda7.Text)

        ' The plan is regenerated only when installments already exist and a first due date is
        ' entered, so they stay in line with the new total.
        If detcobranza.Rows.Count <> 0 Then
            If Not TextBox22.Text.Trim = "" Then
                GeneraCuotas()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the default currency ordered by PRIORIDAD, shows its number and description, and keeps
    ''' its code in the Tag. Any exception is swallowed, and the Finally block warns when no
    ''' currency number ended up bound.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim ds As DataSet
            ds = New DataSet
            ds = sentFuncion.Predeterminado("CODMONEDA", _
                                            "NUMMONEDA", _
                                            "DESMONEDA", _
                                             "MONEDA", _
                                             EmpCodigo, "PRIORIDAD")

            ' Bindings are cleared first because adding a second binding to the same property
            ' throws when this runs again.
            TextBox4.DataBindings.Clear()
            Label16.DataBindings.Clear()

            Label16.DataBindings.Add(New System.Windows.Forms.Binding _
                          ("Text", ds, "Table.DESMONEDA"))

            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding _
                                ("Text", ds, "Table.NUMMONEDA"))

            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding _
                                ("Tag", ds, "Table.CODMONEDA"))

            ' codmoneda is taken from the freshly bound Tag before the exchange rates are looked
            ' up for it.
            codmoneda = TextBox4.Tag
            MonedaCotizacion()


        Catch

        Finally
            If TextBox4.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", WinPopup1)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as the currency default, for the cost centre. There is no follow-up lookup.
    ''' </summary>
    Private Sub CentroCostoPredeterminada()
        Try
            Dim ds As DataSet
            ds = New DataSet
            ds = sentFuncion.Predeterminado("CODCENTRO", _
                                            "NUMCENTRO", _
                                            "DESCENTRO", _
                                             "CENTROCOSTO", _
                                             EmpCodigo, "PRIORIDAD")

            TextBox12.DataBindings.Clear()
            Label29.DataBindings.Clear()

            Label29.DataBindings.Add(New System.Windows.Forms.Binding _
                          ("Text", ds, "Table.DESCENTRO"))

            TextBox12.DataBindings.Add(New System.Windows.Forms.Binding _
                                ("Text", ds, "Table.NUMCENTRO"))

            TextBox12.DataBindings.Add(New System.Windows.Forms.Binding _
                                ("Tag", ds, "Table.CODCENTRO"))

        Catch
        Finally
            If TextBox12.Text = "" Then
                Mensaje("No existe un centro de costo predeterminado, por favor ingrese uno", WinPopup1)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Loads the default expense type (filtered by PREDETERMINADO), then resolves its linked
    ''' chart-of-accounts entry into TxtConta1 and Label32.
    ''' </summary>
    Private Sub TipoGastoPredeterminado()
        Try
            Dim ds As DataSet
            ds = New DataSet
            ds = sentFuncion.Predeterminado("CODTIPOGASTODET", _
                                            "NUMTIPOGASTODET", _
                                            "DESTIPOGASTODET", _
                                             "TIPOGASTODET", _
                                             EmpCodigo, "PREDETERMINADO")

            TextBox1.DataBindings.Clear()
            Label21.DataBindings.Clear()

            Label21.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, _
                                    "Table.DESTIPOGASTODET"))

            TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, _
                                    "Table.NUMTIPOGASTODET"))

            TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, _
                                    "Table.CODTIPOGASTODET"))

            ' The account code is read with ISNULL, so an expense type without an account yields 0
            ' instead of a null. The number and description are then looked up by that code.
            TxtConta1.Tag = sentFuncion.Validar_Tabla("ISNULL(CODPLANCUENTA, 0)", "TIPOGASTODET", "CODTIPOGASTODET", _
                                                              Val(TextBox1.Tag), EmpCodigo)

            TxtConta1.Text = sentFuncion.Descripcion_Tabla("NUMPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", _
                                                                     TxtConta1.Tag, EmpCodigo)

            Label32.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", _
                                                                     TxtConta1.Tag, EmpCodigo)

            TxtConta1.SetText(TxtConta1.Text)

            ' A description that comes back as "0" is shown as empty rather than as a literal 0.
            If Label32.Text.Trim = "0" Then
                Label32.Text = ""
            End If

        Catch ex As Exception
            ' On any failure the account fields are reset and the error is shown. The Finally
            ' block still checks that an expense type was found.
            TxtConta1.Tag = Nothing
            TxtConta1.Text = ""
            TxtConta1.SetText(TxtConta1.Text)
            Label32.Text = ""
            Mensaje(ex.Message, WinPopup1)
        Finally
            If TextBox1.Text = "" Then
                Mensaje("No existe un Tipo de Gasto predeterminado, por favor ingrese uno", WinPopup1)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fetches the four exchange rates for the currency in TextBox4.Tag on the date in Fecha1. They
    ''' are stored in the radio buttons' Tag properties, so the rate handlers can copy whichever
    ''' rate is chosen.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim ds As DataSet
            ds = New DataSet
            ds = sentFuncion.Moneda_CotizacionSET(EmpCodigo, TextBox4.Tag, Fecha1.FechaCadena)

            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()

            rbCotizacion2Venta.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Clear()
            rbCotizacion2Compra.DataBindings.Clear()

            rbCotizacion1Venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.Cotizacion1Venta"))
            rbCotizacion1Compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.Cotizacion1Compra"))
            rbCotizacion2Venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.Cotizacion2Venta"))
            rbCotizacion2Compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.Cotizacion2Compra"))

            ' The field is filled explicitly as well as by checking the button, because the
            ' CheckedChanged handlers copy the rate only while cmdGrabar is enabled.
            rbCotizacion1Venta.Checked = True
            TxtMoneda1.Text = rbCotizacion1Venta.Tag
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            rbCotizacion2Venta.Checked = True
            TxtMoneda2.Text = rbCotizacion2Venta.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

            rbCotizacion2Venta.Checked = True

        Catch
            ' Clearing the fields on failure guarantees that the Finally block shows the
            ' missing-rate warning.
            rbCotizacion1Venta.Tag = Nothing
            rbCotizacion1Compra.Tag = Nothing
            rbCotizacion2Venta.Tag = Nothing
            rbCotizacion2Compra.Tag = Nothing
            TxtMoneda1.Text = ""
            TxtMoneda2.Text = ""
        Finally
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una", WinPopup1)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Full reset of the payment entry: the installment count goes back to 1 and the shown total is
    ''' cleared as well.
    ''' </summary>
    Private Sub limpiaFormaPago()
        Me.NumericUpDown1.Value = 1
        TxtMoneda16.Text = ""
        TxtMoneda13.Text = ""
        Me.TextBox25.Text = ""
        TxtMoneda14.Text = ""

        Me.NumericUpDown1.Focus()
    End Sub

    ''' <summary>
    ''' Clears only the single-installment entry fields, leaving the count and the total untouched.
    ''' </summary>
    Private Sub limpiardetallepago()
        TxtMoneda16.Text = ""
        TxtMoneda13.Text = ""
        Me.TextBox25.Text = ""

    End Sub

    ''' <summary>
    ''' Replaces detcobranza with a new, empty table. Importe and Vencimiento are string columns, so
    ''' the rounding adjustments in GeneraCuotas add to them through late-bound numeric conversion.
    ''' </summary>
    Private Function MakeTableFpago()

        Dim Colcuota, ColVencimiento, ColImporte, ColLin As DataColumn

        detcobranza = New DataTable("detcobranza")
        ColLin = New DataColumn("Lin", GetType(System.Int64))
        Colcuota = New DataColumn("Cuota", GetType(System.Int64))
        ColImporte = New DataColumn("Importe", GetType(System.String))
        ColVencimiento = New DataColumn("Vencimiento", GetType(System.String))

        detcobranza.Columns.Add(ColLin)
        detcobranza.Columns.Add(Colcuota)
        detcobranza.Columns.Add(ColImporte)
        detcobranza.Columns.Add(ColVencimiento)

    End Function

    ''' <summary>
    ''' Writes the entry fields into detcobranza. When EstadoDetalle2 is 2, it overwrites the row
    ''' that Linea_2 selected (Lin is 1-based, so index Lin - 1). Otherwise it appends a row whose
    ''' Lin is the row count + 1; with 3 rows, the new row gets Lin 4 at index 3.
    ''' </summary>
    Private Function MakeDataSetCobranza()

        ' Empty number and amount fields become 0 so the conversions below do not fail on an empty
        ' string.
        If TxtMoneda16.Text.Length = 0 Then TxtMoneda16.Text = 0
        If TxtMoneda13.Text.Length = 0 Then TxtMoneda13.Text = 0

        Dim cuota As Long
        Dim impimporte As Decimal
        Dim Fila As DataRow

        cuota = TxtMoneda16.Text
        impimporte = TxtMoneda13.Text

        ' The table is attached once. GeneraCuotas creates a new DataSet and table, so each
        ' rebuild attaches again.
        If myDataSet2.Tables.Contains("detcobranza") = False Then
            myDataSet2.Tables.Add(detcobranza)
        End If

        If EstadoDetalle2 = 2 Then

            detcobranza.Rows(Linea_2 - 1)("Cuota") = cuota
            detcobranza.Rows(Linea_2 - 1)("Importe") = impimporte
            detcobranza.Rows(Linea_2 - 1)("Vencimiento") = TextBox25.Text

            ' Resetting the edit state makes the next save append unless another row is selected.
            Linea_2 = Nothing
            EstadoDetalle2 = Nothing

        Else

            Dim i As Integer = detcobranza.Rows.Count + 1
            Fila = detcobranza.NewRow()
            Fila("Lin") = i

            detcobranza.Rows.Add(Fila)

            detcobranza.Rows(i - 1)("Cuota") = cuota
            detcobranza.Rows(i - 1)("Importe") = impimporte
            detcobranza.Rows(i - 1)("Vencimiento") = TextBox25.Text
        End If

    End Function

    ''' <summary>
    ''' Builds the grid style. Lin gets width 0, so it stays hidden yet remains column 0, which
    ''' DgCuotas_MouseUp reads. The grid is read-only, so all edits go through the entry fields.
    ''' </summary>
    Private Function MakeDataStyleCobranza()

        Dim FilaEstilo As New DataGridTableStyle
        FilaEstilo.MappingName = "detcobranza"
        FilaEstilo.AlternatingBackColor = Color.LightGray

        Dim Col0 As New DataGridTextBoxColumn
        Col0.MappingName = "Lin"
        Col0.HeaderText = "Lin"
        Col0.Width = 0
        FilaEstilo.GridColumnStyles.Add(Col0)

        Dim Col7 As New DataGridTextBoxColumn
        Col7.MappingName = "Cuota"
        Col7.HeaderText = "Cuota"
        Col7.Width = 65
        FilaEstilo.GridColumnStyles.Add(Col7)

        Dim Col8 As New DataGridTextBoxColumn
        Col8.MappingName = "Importe"
        Col8.HeaderText = "Importe"
        Col8.Width = 95
        FilaEstilo.GridColumnStyles.Add(Col8)

        Dim Col10 As New DataGridTextBoxColumn
        Col10.MappingName = "Vencimiento"
        Col10.HeaderText = "Vencimiento"
        Col10.Width = 105
        FilaEstilo.GridColumnStyles.Add(Col10)

        FilaEstilo.SelectionBackColor = Color.PaleGreen

        DgCuotas.ReadOnly = True
        DgCuotas.TableStyles.Clear()
        DgCuotas.TableStyles.Add(FilaEstilo)

    End Function

    ''' <summary>
    ''' Clears the entry fields and focuses the installment number. The edit state is left as is.
    ''' </summary>
    Private Function agregarcuotas()

        limpiardetallepago()
        TxtMoneda16.Focus()

    End Function

    ''' <summary>
    ''' Loads the row selected by Linea_2 into the entry fields and enters edit mode, like
    ''' CargarLinea2 but without formatting the values.
    ''' </summary>
    Private Function cargardetalle2()

        TxtMoneda16.Text = detcobranza.Rows(Linea_2 - 1)("Cuota")
        TxtMoneda13.Text = detcobranza.Rows(Linea_2 - 1)("Importe")
        TextBox25.Text = detcobranza.Rows(Linea_2 - 1)("Vencimiento")

        TxtMoneda16.Focus()
        EstadoDetalle2 = 2
    End Function

    ''' <summary>
    ''' Requires an amount and a due date. It then stores the row, restyles and rebinds the grid,
    ''' and refreshes the totals.
    ''' </summary>
    Private Function agregarNuevaCuota()

        If TxtMoneda13.Text.Length = 0 Then
            Mensaje("Debe cargar un importe de cuota", WinPopup1)
            TxtMoneda13.Focus()
            Exit Function
        End If

        If TextBox25.Text.Length = 0 Then
            Mensaje("Ingrese Fecha de Vencimiento", WinPopup1)
            TextBox25.Focus()
            Exit Function
        End If

        MakeDataSetCobranza()
        MakeDataStyleCobranza()
        Me.DgCuotas.DataSource = myDataSet2.tables("detcobranza")
        MakeTotalesCobranza()

    End Function

    ''' <summary>
    ''' Rebuilds the whole plan from scratch, and only while cmdGrabar is enabled. The total is
    ''' split into NumericUpDown1 equal parts, rounded to the currency's decimals. Each due date is
    ''' one month plus VencimientoFactura days after the previous one, starting from TextBox22.
    ''' </summary>
    Private Function GeneraCuotas()
        If Me.cmdGrabar.Enabled = False Then Exit Function
        Dim Linea As Integer

        Dim diavencimiento As Date
        Dim importeCuota As Decimal
        Dim numDec As Integer

        Dim TotalImportePorDias As Decimal
        Dim Diferencia As Decimal
        Dim TotalImporte As Decimal
        Dim count As Integer

        ' A new DataSet and table discard any earlier installments. Clearing Linea_2 and
        ' EstadoDetalle2 makes every row below an append.
        myDataSet2 = New DataSet

        MakeTableFpago()
        limpiardetallepago()

        Linea_2 = Nothing
        EstadoDetalle2 = Nothing

        count = Convert.ToInt32(NumericUpDown1.Value)

        diavencimiento = CDate(TextBox22.Text)

        If count = 0 Then
            importeCuota = CDec(TxtMoneda7.Text)
        Else
            ' A currency whose DECIMALES is "0" rounds to whole units. Any other currency rounds
            ' to candecimales places.
            If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox4.Text.Trim, EmpCodigo) = "0" Then
                numDec = 0
            Else
                numDec = candecimales
            End If
            ' Example: a total of 100 over 3 installments at 2 decimals gives 33.33 each. At 0
            ' decimals it gives 33 each.
            importeCuota = Math.Round(CDbl(TxtMoneda7.Text) / count, numDec)
        End If

        If count = 0 Then
            ' With a count of 0 the loop still runs once and creates a single installment numbered
            ' 0 that holds the full total, with no rounding adjustment.
            For Linea = 0 To count
                TxtMoneda16.Text = Linea
                TxtMoneda13.Text = importeCuota
                Me.TextBox25.Text = diavencimiento
                diavencimiento = diavencimiento.AddMonths(1)
                ' With VencimientoFactura at 5, each due date falls one month and five days after
                ' the previous one.
                diavencimiento = diavencimiento.AddDays(VencimientoFactura)
                TotalImportePorDias += importeCuota
                MakeDataSetCobranza()
                limpiardetallepago()
            Next
        Else
            For Linea = 1 To count
                TxtMoneda16.Text = Linea
                TxtMoneda13.Text = importeCuota
                Me.TextBox25.Text = diavencimiento
                diavencimiento = diavencimiento.AddMonths(1)
                diavencimiento = diavencimiento.AddDays(VencimientoFactura)
                TotalImportePorDias += importeCuota
                MakeDataSetCobranza()
                limpiardetallepago()
            Next

            TotalImporte = TotalImportePorDias

            ' The rounding remainder goes to one installment. If the sum falls short, it is added
            ' to the first; if it runs over, it is subtracted from the last. For example, 3 ×
            ' 33.33 = 99.99, so the first becomes 33.34. At 0 decimals, 3 × 33 = 99, so the first
            ' becomes 34.
            If TotalImporte < CDec(TxtMoneda7.Text) Then
                Diferencia = Math.Round(CDbl(TxtMoneda7.Text) - CDbl(TotalImportePorDias), numDec)
                detcobranza.Rows(0).Item("Importe") = detcobranza.Rows(0).Item("Importe") + Diferencia
                TotalImportePorDias += Diferencia
            ElseIf TotalImporte > CDec(TxtMoneda7.Text) Then
                Diferencia = Math.Round(CDbl(TotalImportePorDias) - CDbl(TxtMoneda7.Text), numDec)
                detcobranza.Rows(count - 1).Item("Importe") = detcobranza.Rows(count - 1).Item("Importe") - Diferencia
                TotalImportePorDias -= Diferencia
            End If
        End If

        MakeDataStyleCobranza()
        Me.DgCuotas.DataSource = myDataSet2.tables("detcobranza")
        ' Shows the sum of the installments after the adjustment.
        TxtMoneda14.Text = CStr(TotalImportePorDias)
        TxtMoneda14.TextoText(TxtMoneda14.Text)

    End Function

    ''' <summary>
    ''' The hit test gives the clicked row, and the hidden Lin in column 0 becomes Linea_2. The row
    ''' is then loaded for editing. Clicks outside a row raise an exception that the empty Catch
    ''' ignores.
    ''' </summary>
    Private Sub DgCuotas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DgCuotas.MouseUp
        Try
            Dim myGrid As DataGrid = CType(sender, DataGrid)
            Dim myHitInfo As DataGrid.HitTestInfo = myGrid.HitTest(e.X, e.Y)
            Linea_2 = CInt(DgCuotas.Item(myHitInfo.Row, 0))
            DgCuotas.Select(myHitInfo.Row)
            CargarLinea2()

        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected installment into the entry fields and sets EstadoDetalle2 to 2, so the
    ''' next MakeDataSetCobranza overwrites this row. Lin - 1 matches the row position because rows
    ''' are only appended, numbered in order.
    ''' </summary>
    Private Sub CargarLinea2()

        TxtMoneda16.Text = detcobranza.Rows(Linea_2 - 1)("Cuota")
        TxtMoneda16.TextoText(TxtMoneda16.Text)
        TxtMoneda13.Text = detcobranza.Rows(Linea_2 - 1)("Importe")
        TxtMoneda13.TextoText(TxtMoneda13.Text)
        TextBox25.Text = detcobranza.Rows(Linea_2 - 1)("Vencimiento")

        TxtMoneda13.Focus()
        EstadoDetalle2 = 2
    End Sub

    ''' <summary>
    ''' Each rate radio button copies its stored rate from Tag into its field, but only while
    ''' cmdGrabar is enabled.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        If Me.cmdGrabar.Enabled = True Then
            TxtMoneda1.Text = rbCotizacion1Compra.Tag
            TxtMoneda1.TextoText(TxtMoneda1.Text)
        End If
    End Sub

    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        If Me.cmdGrabar.Enabled = True Then
            TxtMoneda1.Text = rbCotizacion1Venta.Tag
            TxtMoneda1.TextoText(TxtMoneda1.Text)
        End If
    End Sub

    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        If Me.cmdGrabar.Enabled = True Then
            TxtMoneda2.Text = rbCotizacion2Compra.Tag
            TxtMoneda2.TextoText(TxtMoneda2.Text)
        End If
    End Sub

    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        If Me.cmdGrabar.Enabled = True Then
            TxtMoneda2.Text = rbCotizacion2Venta.Tag
            TxtMoneda2.TextoText(TxtMoneda2.Text)
        End If
    End Sub

End Class
