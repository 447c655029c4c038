' Manages the list of purchase vouchers paid by a payment order, kept in the dtcompras table and
' shown in dgCompras. An entry is typed into the voucher and amount controls and committed through
' Volcar1, which calls agregarDetalleCompra. That rejects a repeated voucher and instalment pair;
' MakeDataSet then appends a row or overwrites the row being edited, and the grid is restyled and
' rebound. Two fields carry the edit state between handlers: EstadoDetalle (0 for a new entry, 2
' while a row is loaded) and linea (the 1-based row number, read from the LIN column). Clicking a
' grid row loads it through cargarlinea, Borrar1 deletes it and renumbers LIN, and CargarDetalle
' rebuilds the whole table from a saved order, all of which need MakeTable to have created
' dtcompras first.
Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only while cmdGrabar is enabled, choosing this rate button copies its Tag into TxtMoneda1
    ''' and passes that text through TextoText; the next three handlers follow the same pattern for
    ''' the other buttons and for TxtMoneda2.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda1.Text = rbCotizacion1Compra.Tag
            TxtMoneda1.TextoText(TxtMoneda1.Text)

        End If
    End Sub

    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda1.Text = rbCotizacion1Venta.Tag
            TxtMoneda1.TextoText(TxtMoneda1.Text)
        End If
    End Sub

    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda2.Text = rbCotizacion2Compra.Tag
            TxtMoneda2.TextoText(TxtMoneda2.Text)
        End If
    End Sub

    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda2.Text = rbCotizacion2Venta.Tag
            TxtMoneda2.TextoText(TxtMoneda2.Text)
        End If
    End Sub


    ''' <summary>
    ''' Commits the entry controls to dtcompras. The checks run in order (provider, voucher, then a
    ''' non-empty amount in TxtMoneda4), and each one stops with a message and moves focus.
    ''' </summary>
    Sub agregarDetalleCompra()
        If TextBox17.Text.Length = 0 Then
            Mensaje("Ingrese un proveedor")
            TextBox17.Focus()
            Exit Sub
        End If
        If TextBox19.Text.Length = 0 Then
            Mensaje("Ingrese un comprobante")
            TextBox19.Focus()
            Exit Sub
        End If
        If TxtMoneda4.TextLength = 0 Then
            Mensaje("El comprobante no posee una cotización")
            TextBox19.Focus()
            Exit Sub
        End If
        Dim CANTIDAD As Long
        'CALCULO DEL SALDO
        Dim importe As Decimal
        Dim montopagado As Decimal
        Dim retencionanterior As Decimal
        ' Rows are scanned with a 1-based counter so that Rec can be compared with linea. A row
        ' matches when its CODCOMPRA equals TextBox19.Tag and its CUOTA equals the trimmed
        ' TxtMoneda7, so one voucher may appear once per instalment. While editing, the loaded row
        ' itself (Rec = linea) falls to the Else branch, where the EstadoDetalle = 0 test fails,
        ' so it is skipped.
        CANTIDAD = dtcompras.Rows.Count
        For Rec As Long = 1 To CANTIDAD
            If EstadoDetalle = 2 And Not Rec = linea Then
                If dtcompras.Rows(Rec - 1).Item("CODCOMPRA") = TextBox19.Tag And dtcompras.Rows(Rec - 1).Item("CUOTA") = TxtMoneda7.Text.Trim Then
                    ' On a repeat, the amount is taken off TxtMoneda3, and TxtMoneda5 becomes the
                    ' reduced TxtMoneda3 minus the amount again: with 1000 and 200, TxtMoneda3
                    ' becomes 800 and TxtMoneda5 becomes 600. limpiarDetalle then also leaves edit
                    ' mode.
                    TxtMoneda3.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda4.Text)
                    TxtMoneda5.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda4.Text)
                    TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                    TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                    Mensaje("Ya existe el comprobante " & TextBox19.Text & " en el detalle")
                    limpiarDetalle()
                    TextBox19.Focus()
                    Exit Sub
                End If
            Else
                If EstadoDetalle = 0 Then
                    If dtcompras.Rows(Rec - 1).Item("CODCOMPRA") = TextBox19.Tag And dtcompras.Rows(Rec - 1).Item("CUOTA") = TxtMoneda7.Text.Trim Then
                        TxtMoneda3.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda4.Text)
                        TxtMoneda5.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda4.Text)
                        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                        Mensaje("Ya existe el comprobante " & TextBox19.Text & "  en el detalle")
                        limpiarDetalle()
                        TextBox19.Focus()
                        Exit Sub
                    End If
                End If
            End If
        Next


        'CARGAR CON IMPORTE MONEDA
        MakeDataSet()
        ' By this point MakeDataSet has written the row. The style is rebuilt, the inputs are
        ' cleared (resetting EstadoDetalle and linea), and the grid is rebound with the cursor on
        ' the last row, or emptied when no rows remain.
        MakeStyle()
        limpiarDetalle()
        If dtcompras.Rows.Count > 0 Then
            dgCompras.DataSource = dtcompras
            Dim fila As Integer = dtcompras.Rows.Count - 1
            Dim cel As New DataGridCell(fila, 0)
            dgCompras.CurrentCell = cel
        Else
            dgCompras.TableStyles.Clear()
            dgCompras.DataSource = Nothing
        End If
        TotalFacturas()
        TextBox19.Focus()
    End Sub

    ''' <summary>
    ''' Writes the entry controls into dtcompras. When EstadoDetalle is 2 it overwrites row linea;
    ''' otherwise it appends a row numbered Count + 1. In both cases the summed returns recorded for
    ''' the voucher may first be taken off the amount. It is called by agregarDetalleCompra and,
    ''' once per saved line, by CargarDetalle.
    ''' </summary>
    Private Sub MakeDataSet()
        Dim LIN As String

        ' Empty amounts become 0 so that the CDec and CDbl conversions below do not fail on blank
        ' text.
        If TxtMoneda4.Text = "" Then TxtMoneda4.TextoSQL(0)
        If TxtMoneda8.Text = "" Then TxtMoneda8.TextoSQL(0)
        'TENGO QUE BUSCAR SI TIENE ALGUNA DEVOLUCION ESA NOTA, PARA DESCONTAR DEL IMPORTE
        NCIMPORTE = 0
        If EstadoDetalle = 2 Then
            Dim TOTALIVA As String
            Dim TOTALEXENTA As String
            Dim TOTALGRAVADA As String
            Dim Retencion As String = sentfuncion.Descripcion_Tabla("SUM(TOTALDEVOLUCION)", "DEVOLUCIONCOMPRA", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
            ' VB's And does not short-circuit, so in the test below CDbl(modalidadpago) and the
            ' read of row linea - 1 are evaluated even when the return sum is "0". linea must
            ' therefore point at an existing row here.
            Dim modalidadpago As String = sentFuncion.Descripcion_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
            ' Returns are subtracted only when the sum is not the exact text "0", MODALIDADPAGO
            ' is 0 and the amount is not the line's own, which cargarlinea put back already net of
            ' them. CDbl throws if MODALIDADPAGO is not numeric. When editing, the receipt balance
            ' in TxtMoneda5 is also reduced.
            If Not Retencion = "0" And CDbl(modalidadpago) = 0 And CDec(TxtMoneda4.Text) <> CDec(dtcompras.Rows(linea - 1)("TOTALCOMPRA")) Then
                TOTALEXENTA = sentfuncion.Descripcion_Tabla("SUM(TOTALEXENTA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
                TOTALGRAVADA = sentfuncion.Descripcion_Tabla("SUM(TOTALGRAVADA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
                TOTALIVA = sentfuncion.Descripcion_Tabla("SUM(TOTALIVA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
                ' Dots are replaced by commas before CDec, so under a culture that uses a comma
                ' for decimals "150.5" parses as 150.5. NCIMPORTE stores the sum as Int64, rounded
                ' to nearest with ties to even (150.5 gives 150), while the amount subtraction
                ' keeps the fraction.
                NCIMPORTE = Convert.ToInt64(CDec(Retencion.Replace(".", ",")))
                ' Example: an amount of 1000 with returns of 150 leaves 850 in TxtMoneda4, and
                ' TxtMoneda8 is then set to the same 850, replacing the currency amount.
                TxtMoneda4.Text = CDbl(TxtMoneda4.Text) - Convert.ToDouble(CDec(Retencion.Replace(".", ",")))
                TxtMoneda8.Text = TxtMoneda4.Text
                TxtMoneda5.Text = CDbl(TxtMoneda5.Text) - Convert.ToDouble(CDec(Retencion.Replace(".", ",")))

            End If

            ' Overwrites the loaded row in place. LIN is left untouched, so numbering stays
            ' positional. DIFERENCIA takes the form's saldo field as it stands.
            dtcompras.Rows(linea - 1)("CODCOMPRA") = TextBox19.Tag
            dtcompras.Rows(linea - 1)("NUMCOMPRA") = TextBox19.Text
            dtcompras.Rows(linea - 1)("CODMONEDA") = TextBox22.Tag
            dtcompras.Rows(linea - 1)("NUMMONEDA") = TextBox22.Text
            dtcompras.Rows(linea - 1)("TOTALCOMPRA") = TxtMoneda4.Text
            dtcompras.Rows(linea - 1)("TOTALMONEDACOMPRA") = TxtMoneda8.Text
            dtcompras.Rows(linea - 1)("DIFERENCIA") = saldo
            dtcompras.Rows(linea - 1)("CUOTA") = TxtMoneda7.Text
            ' Clearing linea and EstadoDetalle ends edit mode, so the next commit appends a row.
            linea = 0
            EstadoDetalle = 0
        Else
            ' LIN is Count + 1 and Rows.Add appends at the end, so index nuevaLinea - 1 below
            ' addresses this new row.
            Dim nuevaLinea As Integer = dtcompras.Rows.Count + 1
            Dim NewRow As DataRow
            NewRow = dtcompras.NewRow()
            NewRow.Item("LIN") = nuevaLinea
            dtcompras.Rows.Add(NewRow)

            'TENGO QUE BUSCAR SI TIENE ALGUNA DEVOLUCION ESA NOTA, PARA DESCONTAR DEL IMPORTE
            Dim TOTALIVA As String
            Dim TOTALEXENTA As String
            Dim TOTALGRAVADA As String
            Dim Retencion As String = sentfuncion.Descripcion_Tabla("SUM(TOTALDEVOLUCION)", "DEVOLUCIONCOMPRA", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
            Dim modalidadpago As String = sentFuncion.Descripcion_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
            ' Unlike the edit branch, this test checks cmdGrabar.Enabled instead of comparing with
            ' a stored row, and it does not reduce TxtMoneda5. When CargarDetalle loads a saved
            ' order while cmdGrabar is disabled, the amounts stay as saved.
            If Not Retencion = "0" And CDbl(modalidadpago) = 0 And cmdGrabar.Enabled = True Then
                TOTALEXENTA = sentfuncion.Descripcion_Tabla("SUM(TOTALEXENTA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
                TOTALGRAVADA = sentfuncion.Descripcion_Tabla("SUM(TOTALGRAVADA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
                TOTALIVA = sentfuncion.Descripcion_Tabla("SUM(TOTALIVA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", TextBox19.Tag, EmpCodigo)
                NCIMPORTE = Convert.ToInt64(CDec(Retencion.Replace(".", ",")))
                TxtMoneda4.Text = CDbl(TxtMoneda4.Text) - Convert.ToDouble(CDec(Retencion.Replace(".", ",")))
                TxtMoneda8.Text = TxtMoneda4.Text
            End If

            dtcompras.Rows(nuevaLinea - 1)("CODCOMPRA") = TextBox19.Tag
            dtcompras.Rows(nuevaLinea - 1)("NUMCOMPRA") = TextBox19.Text
            dtcompras.Rows(nuevaLinea - 1)("CODMONEDA") = TextBox22.Tag
            dtcompras.Rows(nuevaLinea - 1)("NUMMONEDA") = TextBox22.Text
            dtcompras.Rows(nuevaLinea - 1)("TOTALCOMPRA") = TxtMoneda4.Text
            dtcompras.Rows(nuevaLinea - 1)("TOTALMONEDACOMPRA") = TxtMoneda8.Text
            dtcompras.Rows(nuevaLinea - 1)("DIFERENCIA") = saldo
            dtcompras.Rows(nuevaLinea - 1)("CUOTA") = TxtMoneda7.Text


        End If
    End Sub

    ''' <summary>
    ''' Builds the grid's table style. Its MappingName must equal the DataTable name set in
    ''' MakeTable, "dtCompras", or the DataGrid ignores the style. Only the six styled columns are
    ''' displayed, so CODCOMPRA, CODMONEDA and DIFERENCIA stay hidden. LIN is column 0, which
    ''' dgCompras_MouseUp reads back as the row number.
    ''' </summary>
    Private Sub MakeStyle()

        Dim dTablaEstiloD As New DataGridTableStyle
        dTablaEstiloD.MappingName = "dtCompras"
        dTablaEstiloD.AlternatingBackColor = Color.LightGray
        'Creo las columnas
        Dim olumnaLIN As New DataGridTextBoxColumn
        olumnaLIN.MappingName = "LIN"
        olumnaLIN.HeaderText = "Nº"
        olumnaLIN.Width = 45
        dTablaEstiloD.GridColumnStyles.Add(olumnaLIN)

        Dim columnaCOMPRA As New DataGridTextBoxColumn
        columnaCOMPRA.MappingName = "NUMCOMPRA"
        columnaCOMPRA.HeaderText = "Compra"
        columnaCOMPRA.Width = 115
        columnaCOMPRA.Alignment = HorizontalAlignment.Right
        dTablaEstiloD.GridColumnStyles.Add(columnaCOMPRA)

        Dim columnaCuota As New DataGridTextBoxColumn
        columnaCuota.MappingName = "CUOTA"
        columnaCuota.HeaderText = "Cuota"
        columnaCuota.Width = 45
        columnaCuota.Alignment = HorizontalAlignment.Right
        dTablaEstiloD.GridColumnStyles.Add(columnaCuota)

        Dim columnaMONEDA As New DataGridTextBoxColumn
        columnaMONEDA.MappingName = "NUMMONEDA"
        columnaMONEDA.HeaderText = "Moneda"
        columnaMONEDA.Width = 75
        columnaMONEDA.Alignment = HorizontalAlignment.Right
        dTablaEstiloD.GridColumnStyles.Add(columnaMONEDA)


        Dim columnaIMPORTE As New DataGridTextBoxColumn
        columnaIMPORTE.MappingName = "TOTALCOMPRA"
        columnaIMPORTE.HeaderText = "Total Factura"
        columnaIMPORTE.Width = 90
        columnaIMPORTE.Alignment = HorizontalAlignment.Right
        dTablaEstiloD.GridColumnStyles.Add(columnaIMPORTE)

        Dim COLUMNADIFERENCIA As New DataGridTextBoxColumn
        ' Shows TOTALMONEDACOMPRA under "Importe Moneda", whatever the variable is called.
        COLUMNADIFERENCIA.MappingName = "TOTALMONEDACOMPRA"
        COLUMNADIFERENCIA.HeaderText = "Importe Moneda"
        COLUMNADIFERENCIA.Width = 100
        COLUMNADIFERENCIA.Alignment = HorizontalAlignment.Right
        dTablaEstiloD.GridColumnStyles.Add(COLUMNADIFERENCIA)


        dTablaEstiloD.SelectionBackColor = Color.SkyBlue
        dTablaEstiloD.RowHeaderWidth = 20
        dgCompras.ReadOnly = True
        ' Clearing first matters because adding a second style with the same MappingName to
        ' TableStyles throws, and this method runs on every commit.
        dgCompras.TableStyles.Clear()
        dgCompras.TableStyles.Add(dTablaEstiloD)
    End Sub

    ''' <summary>
    ''' Resets the entry controls and their Tags to 0 and leaves edit mode. The provider box and the
    ''' running totals in TxtMoneda3 and TxtMoneda5 are not touched, so they carry over between
    ''' entries.
    ''' </summary>
    Sub limpiarDetalle()
        TxtMoneda4.Tag = 0
        TxtMoneda4.Text = ""
        TextBox19.Tag = 0
        TextBox19.Text = ""
        TextBox22.Tag = 0
        TextBox22.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda7.Text = ""
        EstadoDetalle = 0
        linea = 0
    End Sub

    ''' <summary>
    ''' Rebuilds dtcompras from the saved detail of the order numbered Val(TextBox1.Text); Val gives
    ''' 0 for non-numeric text. Each saved line goes through the same entry controls and MakeDataSet
    ''' path as a typed entry. Because limpiarDetalle resets EstadoDetalle to 0, every line is
    ''' appended.
    ''' </summary>
    Sub CargarDetalle()
        dtcompras.Rows.Clear()
        Dim dtDetalle As DataTable
        Dim CANTLINEA As Long

        dtDetalle = sentOrdenPago.BuscarDetalleOrdenPago(EmpCodigo, Val(TextBox1.Text))
        limpiarDetalle()

        Try
            For i As Integer = 0 To dtDetalle.Rows.Count - 1
                ' TextBox18 is overwritten for each line, so it ends up holding the last line's
                ' DESCRIPCION.
                TextBox18.Text = dtDetalle.Rows(i).Item("DESCRIPCION")
                TextBox19.Tag = dtDetalle.Rows(i).Item("CODCOMPRA")
                TextBox19.Text = dtDetalle.Rows(i).Item("NUMCOMPRA")
                TextBox22.Tag = dtDetalle.Rows(i).Item("CODMONEDA")
                TextBox22.Text = dtDetalle.Rows(i).Item("NUMMONEDA")
                TxtMoneda7.Text = dtDetalle.Rows(i).Item("CUOTA")
                ' The currency's decimal setting is applied before the amounts are written and
                ' passed through TextoSQL, so it is already in place for them.
                decimalMonedaCompra()
                TxtMoneda4.Text = CDec(dtDetalle.Rows(i).Item("TOTALCOMPRA"))
                TxtMoneda8.Text = CDec(dtDetalle.Rows(i).Item("TOTALCOMPRAIMPORTE"))

                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                MakeDataSet()
                limpiarDetalle()


            Next

        Finally
            ' Runs even when a line fails to convert. The grid is restyled and rebound with
            ' whatever was loaded, and the exception still propagates, which skips the focus move
            ' below. With no rows, the style is cleared and the grid unbound.
            MakeStyle()
            dgCompras.DataSource = dtcompras

            If dtcompras.Rows.Count > 0 Then
                dgCompras.DataSource = dtcompras
                Dim fila As Integer = dtcompras.Rows.Count - 1
                Dim cel As New DataGridCell(fila, 0)
                dgCompras.CurrentCell = cel
            Else
                dgCompras.TableStyles.Clear()
                dgCompras.DataSource = Nothing
            End If

        End Try
        cmdNuevo.Focus()
    End Sub


    ''' <summary>
    ''' Picks the decimal count for both amount boxes from the DECIMALES column of the currency
    ''' named in TextBox22. A zero gives whole amounts; any other value gives CANDECIMALESIMPORTE
    ''' rather than the looked-up count. The comparison is late-bound on an Object.
    ''' </summary>
    Sub decimalMonedaCompra()
        Dim decimales As Object = sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox22.Text.Trim, EmpCodigo)
        If decimales = 0 Then
            TxtMoneda4.TxtMonedaDecimales = 0
            TxtMoneda8.TxtMonedaDecimales = 0
        Else
            TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE

        End If
    End Sub

    ''' <summary>
    ''' Creates dtcompras with the name "dtCompras", which MakeStyle's MappingName depends on. LIN
    ''' and the amounts are String columns, so totals are stored as text and converted with CDec
    ''' where they are compared. CODMONEDA is Int64, so TextBox22.Tag must convert to a whole number
    ''' when a row is written.
    ''' </summary>
    Private Sub MakeTable()
        dtcompras = New DataTable("dtCompras")
        dtcompras.Clear()
        Dim pk(1) As DataColumn

        Dim LIN As DataColumn = New DataColumn("LIN", System.Type.GetType("System.String"))
        Dim CODCOMPRA As DataColumn = New DataColumn("CODCOMPRA", System.Type.GetType("System.String"))
        Dim NUMCOMPRA As DataColumn = New DataColumn("NUMCOMPRA", System.Type.GetType("System.String"))
        Dim CODMONEDA As DataColumn = New DataColumn("CODMONEDA", System.Type.GetType("System.Int64"))
        Dim NUMMONEDA As DataColumn = New DataColumn("NUMMONEDA", System.Type.GetType("System.String"))
        Dim TOTALCOMPRA As DataColumn = New DataColumn("TOTALCOMPRA", System.Type.GetType("System.String"))
        Dim TOTALMONEDACOMPRA As DataColumn = New DataColumn("TOTALMONEDACOMPRA", System.Type.GetType("System.String"))
        Dim DIFERENCIA As DataColumn = New DataColumn("DIFERENCIA", System.Type.GetType("System.String"))
        Dim CUOTA As DataColumn = New DataColumn("CUOTA", System.Type.GetType("System.String"))
        dtcompras.Columns.Add(LIN)
        dtcompras.Columns.Add(CODCOMPRA)
        dtcompras.Columns.Add(NUMCOMPRA)
        dtcompras.Columns.Add(CODMONEDA)
        dtcompras.Columns.Add(NUMMONEDA)
        dtcompras.Columns.Add(TOTALCOMPRA)
        dtcompras.Columns.Add(TOTALMONEDACOMPRA)
        dtcompras.Columns.Add(DIFERENCIA)
        dtcompras.Columns.Add(CUOTA)
    End Sub

    ''' <summary>
    ''' Loads row linea (1-based) back into the entry controls and switches to edit mode. The row's
    ''' amount is taken off TxtMoneda3; late binding converts both texts to Double, so 5000 and 1200
    ''' leave 3800. NCIMPORTE minus itself is always zero. Afterwards, MakeDataSet sees
    ''' EstadoDetalle 2 and overwrites this row.
    ''' </summary>
    Private Sub cargarlinea()
        TextBox19.Tag = dtcompras.Rows(linea - 1)("CODCOMPRA")
        TextBox19.Text = dtcompras.Rows(linea - 1)("NUMCOMPRA")
        TxtMoneda7.Text = dtcompras.Rows(linea - 1)("CUOTA")
        TextBox22.Tag = dtcompras.Rows(linea - 1)("CODMONEDA")
        TextBox22.Text = dtcompras.Rows(linea - 1)("NUMMONEDA")
        TxtMoneda4.Text = dtcompras.Rows(linea - 1)("TOTALCOMPRA")
        TxtMoneda8.Text = dtcompras.Rows(linea - 1)("TOTALMONEDACOMPRA")
        NCIMPORTE = NCIMPORTE - NCIMPORTE
        TxtMoneda3.Text = TxtMoneda3.Text - TxtMoneda4.Text
        TotalFacturas()
        EstadoDetalle = 2
    End Sub

    ''' <summary>
    ''' Deletes the loaded row after confirmation, but only while cmdGrabar is enabled and a row is
    ''' loaded. The index is captured before linea is cleared. Delete removes a row that was added
    ''' with Rows.Add and not yet accepted from Rows at once, so the loop renumbers LIN from 1 to n
    ''' over the rows left. That keeps LIN equal to the position that dgCompras_MouseUp uses as
    ''' linea.
    ''' </summary>
    Sub EliminarDetalle()
        If cmdGrabar.Enabled = True And EstadoDetalle <> 0 Then
            If linea <> 0 Then
                If MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.Question + vbYesNo, "Orden de Pago") = MsgBoxResult.Yes Then
                    Dim dshistoria As New DataSet
                    Dim fila As Integer = linea - 1
                    linea = 0
                    Try
                        dtcompras.Rows(fila).Delete()
                    Catch ex As Exception
                        Mensaje("Seleccione una linea!")
                    End Try

                    For fila = 0 To dtcompras.Rows.Count - 1
                        dtcompras.Rows(fila).Item("LIN") = fila + 1
                    Next
                    EstadoDetalle = 0
                Else
                    ' On No, only the grid selection is dropped; limpiarDetalle below still leaves
                    ' edit mode in either case.
                    dgCompras.UnSelect(dgCompras.CurrentRowIndex)
                    TextBox17.Focus()
                End If
                limpiarDetalle()
            End If

            ' Rebinds the grid with the cursor on the last row, or unbinds it and drops the style
            ' when the table is empty.
            If dtcompras.Rows.Count <> 0 Then
                dgCompras.DataSource = dtcompras
                Dim fila As Integer = dtcompras.Rows.Count - 1
                Dim cel As New DataGridCell(fila, 0)
                dgCompras.CurrentCell = cel
            Else
                dgCompras.TableStyles.Clear()
                dgCompras.DataSource = Nothing
            End If
            TextBox17.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Focusing the button, for example by tabbing onto it, commits the entry as a click would. The
    ''' click handler does not use its arguments, so passing Nothing is harmless.
    ''' </summary>
    Private Sub Volcar1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar1.GotFocus
        If cmdGrabar.Enabled = True Then Call Volcar1_Click(Nothing, Nothing)
    End Sub

    Private Sub Volcar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar1.Click
        If cmdGrabar.Enabled = True Then
            If TxtMoneda4.Text = "" Then TxtMoneda4.Text = 0
            If TxtMoneda5.Text = "" Then TxtMoneda5.Text = 0
            ' CLng rounds to the nearest whole number with ties to even, so this compares rounded
            ' values: 100.4 against 100 passes. The empty boxes were set to 0 just above so that
            ' the conversion does not fail.
            If CLng(TxtMoneda4.Text) > CLng(TxtMoneda5.Text) Then
                Mensaje("Importe Supera al Total del Recibo")
                TextBox19.Focus()
                Exit Sub
            Else
                ' With no voucher entered there is nothing to commit, so focus moves on to
                ' cmdGrabar.
                If TextBox19.Text.Trim = "" Then
                    cmdGrabar.Focus()
                Else
                    'si cargó algo... entonces vuelca
                    agregarDetalleCompra()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' TotalFacturas runs even when the deletion was declined or skipped.
    ''' </summary>
    Private Sub Borrar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar1.Click
        EliminarDetalle()
        TotalFacturas()
    End Sub


    Private Sub dgCompras_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCompras.MouseUp
        If cmdGrabar.Enabled = True Or cmdGrabar.Text = "&Grabar Mod." Then
            Try
                Dim TablaEnGrilla As DataGrid = CType(sender, DataGrid)
                Dim hitInfo As DataGrid.HitTestInfo
                hitInfo = TablaEnGrilla.HitTest(e.X, e.Y)
                ' Grid column 0 is LIN, so linea becomes that row's 1-based number, which relies
                ' on LIN matching the row's position. A click outside the rows gives Row -1; the
                ' Item read then throws and the empty Catch leaves linea and the controls
                ' unchanged.
                linea = dgCompras.Item(hitInfo.Row, 0)

                dgCompras.Select(hitInfo.Row)
                cargarlinea()
                TextBox19.Focus()
            Catch
            Finally
            End Try
        End If
    End Sub

End Class
