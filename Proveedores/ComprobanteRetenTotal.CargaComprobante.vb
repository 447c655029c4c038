' Loads one retention voucher into the form. AsignarDataBinds takes the retention code from the
' passed DataSet and reloads the full voucher into DsMover. It binds the header fields, divides
' the stored amounts by the first exchange rate, and then rebuilds the purchase grid and the
' payment grid. llenar_dgCompras and llenar_reten_renta each run the same purchase-detail query
' for the code in TextBox4 and pass rows to MakeDatasetcompras one at a time through shared form
' fields and text boxes, with condicion telling the two passes apart. make_total then replaces the
' header totals with sums over dtCompras, and at the end every binding is dropped while the
' computed texts stay on screen.
#Region " Imports "

Imports Funcion.Cadenas
Imports Funcion.Errores
Imports Funcion.Fechas
Imports Reportes
Imports System.Data.SqlClient
Imports TextConta.ManHelp

#End Region

Partial Public Class ComprobanteRetenTotal
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        ' Windows Forms throws when a second binding is added for the same property of a control,
        ' so the bindings added below are removed first; this lets the method run again for
        ' another voucher.
        TextBox5.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        Label39.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox18.DataBindings.Clear()
        TxtMoneda18.DataBindings.Clear()
        TxtMoneda17.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda22.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()

        ' TextBox4 takes CODRETEN from the current row of ds. Val of an empty or non-numeric text
        ' is 0, so a missing code leaves the cleared controls as they are and stops here.
        TextBox4.DataBindings.Add(New Binding("Text", ds, "Table.CODRETEN"))
        If Val(TextBox4.Text) = 0 Then Exit Sub


        ' DsMover is replaced by a fresh query for this code, so every header binding below reads
        ' the new voucher rather than the previous one.
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentRetencion.DsRecorrerDescripciontotal(Val(TextBox4.Text), EmpCodigo)

        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMRETEN"))
        TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODRETEN"))
        TextBox18.DataBindings.Add(New Binding("TAG", DsMover, "Table.CODMONEDA"))
        TextBox18.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))
        TextBox17.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCOMPROBANTE"))
        Label39.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCOMPROBANTE"))
        TextBox11.DataBindings.Add(New Binding("Text", DsMover, "Table.FECHA"))
        TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPROVEEDOR"))
        TextBox10.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPROVEEDOR"))
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.RUC"))
        TextBox1.DataBindings.Add(New Binding("Text", DsMover, "table.PROVEEDOR"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "table.DIRECCION"))
        TxtMoneda18.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION1"))
        TxtMoneda17.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION2"))
        ' TextoSQL runs on both rates right after binding, before TxtMoneda18 is tested and used
        ' as the divisor.
        TxtMoneda18.TextoSQL(TxtMoneda18.Text)
        TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        TextBox9.DataBindings.Add(New Binding("Text", DsMover, "table.CONCEPTO"))

        ' Every conversion below divides by TxtMoneda18 as a Double. An empty string cannot be
        ' converted and a zero rate cannot divide, so MonedaPredeterminada is called before that
        ' happens.
        If TxtMoneda18.Text = "" OrElse CType(TxtMoneda18.Text, Double) = 0 Then
            MonedaPredeterminada()
        End If

        ' Each stored amount is divided by the first rate and rounded to candecimales; for example
        ' 250 at a rate of 2.5 shows as 100. TextoSQL is applied only when the rounded text
        ' contains no comma. VALORRENTA and VALORRENTA2 skip the conversion only when their text
        ' is "0", while the other amounts skip it only when their text is empty.
        TxtMoneda22.DataBindings.Add(New Binding("Text", DsMover, "table.VALORRENTA"))

        If TxtMoneda22.Text <> "0" Then
            TxtMoneda22.Text = Math.Round(CType(TxtMoneda22.Text, Double) / CType(TxtMoneda18.Text, Double), candecimales)
            If CountOccurrences(TxtMoneda22.Text, ",") = 0 Then
                TxtMoneda22.TextoSQL(TxtMoneda22.Text)
            End If
        End If

        TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "table.MONTO"))

        If TxtMoneda2.Text.Trim <> "" Then

            TxtMoneda2.Text = Math.Round(CType(TxtMoneda2.Text, Double) / CType(TxtMoneda18.Text, Double), candecimales)

            If CountOccurrences(TxtMoneda2.Text, ",") = 0 Then
                TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            End If

        End If

        TxtMoneda3.DataBindings.Add(New Binding("Text", DsMover, "table.BASE"))

        If TxtMoneda3.Text <> "" Then
            TxtMoneda3.Text = Math.Round(CType(TxtMoneda3.Text, Double) / CType(TxtMoneda18.Text, Double), candecimales)
            If CountOccurrences(TxtMoneda3.Text, ",") = 0 Then
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            End If
        End If

        TxtMoneda4.DataBindings.Add(New Binding("Text", DsMover, "table.VALORIVA"))
        If TxtMoneda4.Text <> "" Then
            TxtMoneda4.Text = Math.Round(CType(TxtMoneda4.Text, Double) / CType(TxtMoneda18.Text, Double), candecimales)
            If CountOccurrences(TxtMoneda4.Text, ",") = 0 Then
                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            End If
        End If

        TxtMoneda8.DataBindings.Add(New Binding("Text", DsMover, "Table.VALORRENTA2"))
        If TxtMoneda8.Text <> "0" Then
            TxtMoneda8.Text = Math.Round(CType(TxtMoneda8.Text, Double) / CType(TxtMoneda18.Text, Double), candecimales)
            If CountOccurrences(TxtMoneda8.Text, ",") = 0 Then
                TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            End If
        End If

        ' The converted RETENCION shown here is replaced by make_total whenever dtCompras ends up
        ' with rows.
        TxtMoneda5.DataBindings.Add(New Binding("Text", DsMover, "table.RETENCION"))

        If TxtMoneda5.Text <> "" Then

            TxtMoneda5.Text = Math.Round(CType(TxtMoneda5.Text, Double) / CType(TxtMoneda18.Text, Double), candecimales)

            If CountOccurrences(TxtMoneda5.Text, ",") = 0 Then
                TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            End If

        End If

        TextBox13.DataBindings.Add(New Binding("Text", DsMover, "Table.RESPONSABLE"))
        TextBox14.DataBindings.Add(New Binding("Text", DsMover, "Table.RUCRESPONSABLE"))
        ' Both grids and their tables are emptied before refilling. The fill methods read TextBox4
        ' and TxtMoneda18, so they run while those boxes still hold this voucher's code and rate.
        ' make_total comes after them because it sums what is then in dtCompras.
        dgCompras.TableStyles.Clear()
        dgCompras.DataSource = Nothing
        decimalmoneda()
        dtCompras.Clear()
        dtPagoRetenNc.Clear()
        dgPagoRetenNc.TableStyles.Clear()
        dgPagoRetenNc.DataSource = Nothing
        Mostrar_datagrid_Pago()
        llenar_dgCompras()
        llenar_reten_renta()
        make_total()
        ' Removing the bindings keeps each text exactly as computed but detaches the controls from
        ' DsMover, and leaves them ready to be bound again on the next call.
        TextBox5.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        Label39.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox18.DataBindings.Clear()
        TxtMoneda17.DataBindings.Clear()
        TxtMoneda18.DataBindings.Clear()
        TxtMoneda22.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Sums TotalIva, RetenCompra, TotalCompra and BaseAfecta over every dtCompras row into the
    ''' header boxes; rows with TotalCompra 100 and 50 give 150 in TxtMoneda2. When the table has no
    ''' rows, the converted values from AsignarDataBinds stay.
    ''' </summary>
    Private Sub make_total()
        Dim j As Long
        Dim basex, totalcom, retenx, retencionx2 As Decimal
        If dtCompras.Rows.Count > 0 Then
            For j = 0 To dtCompras.Rows.Count - 1
                retencionx2 = retencionx2 + dtCompras.Rows(j).Item("TotalIva")
                retenx = retenx + dtCompras.Rows(j).Item("RetenCompra")
                totalcom = totalcom + dtCompras.Rows(j).Item("TotalCompra")
                basex = basex + dtCompras.Rows(j).Item("BaseAfecta")
            Next
            TxtMoneda2.Text = totalcom
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

            TxtMoneda3.Text = basex
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)

            TxtMoneda4.Text = retencionx2
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)

            TxtMoneda5.Text = retenx
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        End If

    End Sub

    ''' <summary>
    ''' Reads each purchase tied to the retention code in TextBox4, sets the shared fields and boxes
    ''' for it and passes it to MakeDatasetcompras, with condicion False for this pass. Styling,
    ''' display and Limpiar_dgCompras run only after the reader is closed.
    ''' </summary>
    Private Sub llenar_dgCompras()

        condicion = False

        Dim i As Integer = 0
        TOTAL_SIN_IVA = 0
        TOTAL_SIN_IVA1 = 0
        If Not dsCompras.Tables.Contains("dtCompras") Then 'Veo si ya existe la tabla para no crearla nuevamente y perder los registros
            dsCompras = New DataSet
            drc = sentRetencion.drDetComprasTOTAL(Me.TextBox4.Text, EmpCodigo)
            MakeTableCompras()
            dsCompras.Tables.Add(dtCompras)
        Else
            ' The reader is fetched in both branches; only creating and adding dtCompras depends
            ' on whether the table already exists.
            drc = sentRetencion.drDetComprasTOTAL(Me.TextBox4.Text, EmpCodigo)
        End If

        ' The zero-rate guard is repeated because every conversion in the loop divides by
        ' TxtMoneda18.
        If CType(TxtMoneda18.Text, Double) = 0 Then
            MonedaPredeterminada()
        End If

        Try
            Dim codigoreten As Long 'Variable del codigo de la retencion
            Dim x As Long   'Variable que cuenta cuantas hay registradas para un codigo de retencion
            While drc.Read()
                numComprobante = drc("NUMTIPOCOMPRO")
                CODCOMPRA = drc("CODCOMPRA")
                NUMCOMPRA = drc("NUMCOMPRA")
                FechaCompra = drc("FECHACOMPRA")
                ' Formatting to dd/MM/yyyy and reading the text back drops the time of day from
                ' FechaCompra.
                FechaCompra = CDate(Format(FechaCompra, "dd/MM/yyyy"))
                Dim s1, s2 As Decimal
                ' The retention linked to this purchase is found through PAGORETENFACTURA. x
                ' counts the PAGORETENFACTURA rows that carry that retention code, and s1, s2 and
                ' ValorIVA come from its PAGORETENCION record.
                codigoreten = sentFuncion.Validar_Tabla_Sin_Empresa("CODRETEN", "PAGORETENFACTURA", "CODCOMPRA", CODCOMPRA)
                x = CLng(sentFuncion.Cantidad_De_Registros_anka("CodReten", "PAGORETENFACTURA", "CODRETEN", codigoreten))
                s1 = sentFuncion.TraeImporte("BASE", "PAGORETENCION", "CODRETEN", codigoreten, EmpCodigo)
                s2 = sentFuncion.TraeImporte("MONTO", "PAGORETENCION", "CODRETEN", codigoreten, EmpCodigo)
                ValorIVA = sentFuncion.TraeImporte("VALORIVA", "PAGORETENCION", "CODRETEN", codigoreten, EmpCodigo)
                ' With a single row, the retention's own MONTO, VALORIVA and BASE are used without
                ' conversion. Otherwise the remainder is used: TOTALCOMPRA 1000 minus
                ' TOTALCOMPROBANTE 400 at rate 2 gives 300, while BASEAFECTA stays undivided.
                If x = 1 Then  'Si tengo un comprobante entonces
                    TxtMoneda1.Text = s2
                    TxtMoneda14.Text = ValorIVA
                    BASEAFECTA = s1
                Else  'Si tengo mas de un comprobante para la retencion entonces tomo la diferencia y la divido por la cotizacion
                    TxtMoneda1.Text = Math.Round((drc("TOTALCOMPRA") - drc("TOTALCOMPROBANTE")) / TxtMoneda18.Text, candecimales)
                    TxtMoneda14.Text = Math.Round((drc("TOTALIVA") - drc("TOTALIVA1")) / TxtMoneda18.Text, candecimales)
                    BASEAFECTA = drc("TOTALGRAVADA") - drc("TOTALGRAVADA1")
                End If

                If CountOccurrences(TxtMoneda1.Text, ",") = 0 Then
                    TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                End If
                If CountOccurrences(TxtMoneda14.Text, ",") = 0 Then
                    TxtMoneda14.TextoSQL(TxtMoneda14.Text)
                End If



                TxtMoneda10.Text = drc("PORCENTAJE")
                TxtMoneda10.TextoSQL(TxtMoneda10.Text)
                ' The percentage box keeps CODTIPORETEN in its Tag beside the shown value.
                TxtMoneda10.Tag = drc("CODTIPORETEN")

                ' IMPORTE is converted like the header amounts, and RetencionCompra is later taken
                ' from this converted text.
                TxtMoneda11.Text = Math.Round(drc("IMPORTE") / TxtMoneda18.Text, candecimales)

                If CountOccurrences(TxtMoneda11.Text, ",") = 0 Then
                    TxtMoneda11.TextoSQL(TxtMoneda11.Text)
                End If
                ' TOTAL_SIN_IVA and TOTAL_SIN_IVA1 build up across all rows from the zero they
                ' were reset to above. TOTALSINIVA holds only the current row's difference.
                TOTAL_SIN_IVA = TOTAL_SIN_IVA + drc("TOTALSINIVA")
                TOTAL_SIN_IVA1 = TOTAL_SIN_IVA1 + drc("TOTALSINIVA1")
                TOTALSINIVA = drc("TOTALSINIVA") - drc("TOTALSINIVA1")
                RetencionCompra = TxtMoneda11.Text
                MonedaCompra = drc("CODMONEDA")
                MONEDACOMPRASTR = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", MonedaCompra, EmpCodigo)
                Cot1Compra = drc("COTIZACION1")
                Cot2Compra = drc("COTIZACION2")
                ' MakeDatasetcompras is the last step of each iteration, after every shared field
                ' and box for the row has been set.
                MakeDatasetcompras()
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            drc.Close()
        End Try
        MakeStyleCompra()
        Mostrar_datagrid()
        Limpiar_dgCompras()
    End Sub

    ''' <summary>
    ''' Second pass over the same purchase query, with condicion True and cont reset to 0. Each row
    ''' puts IMPORTE and PORCENTAJE into TxtMoneda23 and TxtMoneda7 without dividing by the rate,
    ''' then calls MakeDatasetcompras.
    ''' </summary>
    Private Sub llenar_reten_renta()
        condicion = True
        cont = 0
        If Not dsCompras.Tables.Contains("dtCompras") Then 'Veo si ya existe la tabla para no crearla nuevamente y perder los registros
            dsCompras = New DataSet
            drc = sentRetencion.drDetComprasTOTAL(Me.TextBox4.Text, EmpCodigo)
            MakeTableCompras()
            dsCompras.Tables.Add(dtCompras)
        Else
            drc = sentRetencion.drDetComprasTOTAL(Me.TextBox4.Text, EmpCodigo)
        End If

        ' The guard runs before the loop, but the values read in this pass are not divided by
        ' TxtMoneda18.
        If CType(TxtMoneda18.Text, Double) = 0 Then
            MonedaPredeterminada()
        End If
        Try
            While drc.Read()

                TxtMoneda23.Text = drc("IMPORTE")
                TxtMoneda23.TextoSQL(TxtMoneda23.Text)
                TxtMoneda7.Text = drc("PORCENTAJE")
                TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                MakeDatasetcompras()

                ' The reset comes after MakeDatasetcompras for the row, so it changes TxtMoneda7
                ' only from that point on.
                If condicion_guardar_renta = 0 Then
                    TxtMoneda7.Text = 0
                End If

            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            drc.Close()
        End Try

    End Sub

End Class
