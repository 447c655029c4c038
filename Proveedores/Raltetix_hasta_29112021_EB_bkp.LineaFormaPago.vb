' Handles entry of payment lines on the supplier form: a payment type, a currency, two exchange
' rates and an amount, each checked against lookup tables filtered by EmpCodigo. The Enter key
' moves focus from the payment type to the currency, then to the two rates and the amount, and
' finally to cmdGrabar2. Payment types flagged TIPOEFECTIVO = 1 must map to a cash box through
' cuentacajapago and CAJA, or the entry is rejected. AgregarFP checks a line and rebinds dgformas
' to the detFormaPago table, and AgregarNuevaFP then clears the fields. TotalFP sums the lines,
' copies cheque lines into detCheque and shows the totals. Clicking a grid row reloads that line
' through CargarLineaFP.
Imports Proveedores.SentFuncion
Imports Funcion.MdBuscador
Imports Proveedores.Principal
Imports Proveedores.WinPopup.WinPopup
Imports System.Windows.Forms.Form

Partial Public Class Raltetix_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The four GotFocus handlers below all pass the focused control to MoverLinea with True.
    ''' </summary>
    Private Sub TextBox50_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox50.GotFocus

        MoverLinea(sender, True)
    End Sub

    Private Sub TxtMoneda5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.GotFocus

        MoverLinea(sender, True)
    End Sub

    Private Sub TxtMoneda6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda6.GotFocus

        MoverLinea(sender, True)
    End Sub

    Private Sub TxtMoneda4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.GotFocus

        MoverLinea(sender, True)
    End Sub

    ''' <summary>
    ''' Enter (13) resolves the typed payment type code, or jumps to cmdDebitos when the box is
    ''' empty, and '*' (42) opens the lookup dialog.
    ''' </summary>
    Private Sub TextBox51_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox51.KeyPress

        Dim letra As Short
        letra = Asc(e.KeyChar)

        If letra = 13 Then
            If Not TextBox51.Text.Trim() = "" Then


                ' Tag keeps the internal CODTIPOPAGO for the typed NUMTIPOPAGO; later lookups and
                ' the Validated handler read it from there.
                TextBox51.Tag = Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text.Trim, EmpCodigo)


                TextBox24.Text = Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", CStr(TextBox51.Tag), EmpCodigo)

                ' Cash payment types need a cash box; the chain is CODTIPOPAGO to NUMCAJA in
                ' cuentacajapago, then NUMCAJA to NUMEROCAJA in CAJA.
                If Funcion.Validar_Tabla("TIPOEFECTIVO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text.Trim, EmpCodigo) = 1 Then

                    NumCaja = 0
                    NumeroCaja = 0
                    NumCaja = Funcion.Validar_Tabla("NUMCAJA", "cuentacajapago", "CODTIPOPAGO", TextBox51.Tag, EmpCodigo)
                    NumeroCaja = Funcion.Descripcion_Tabla("NUMEROCAJA", "CAJA", "NUMCAJA", NumCaja, EmpCodigo)
                    ' An empty or "0" box number means no box is linked to this payment type, so
                    ' focus stays on the payment type.
                    If NumeroCaja = "" Or NumeroCaja = "0" Then
                        Mensaje("La forma de pago no corresponde a la sucursal")
                        TextBox51.Focus()
                        Exit Sub
                    Else
                        TextBox16.Visible = True
                        TextBox22.Visible = True
                        TextBox22.Focus()
                    End If

                Else
                    ' Non-cash types skip the box fields and go straight to the currency.
                    TextBox50.Focus()
                End If

            Else
                cmdDebitos.Focus()
            End If

        End If

        ' The lookup only works while cmdGrabar is enabled; the chosen key comes back in
        ' Campo_clave_tablas.
        If letra = 42 And cmdGrabar.Enabled = True Then
            Dim Ds As New DataSet
            Buscar_Tabla("TIPOPAGO", "DESTIPOPAGO", "CODTIPOPAGO", "NUMTIPOPAGO", "Buscar Forma de Pago", "", "", "", "", "", "", "", "", "", "", "", "", False)
            ' Existing bindings are cleared first because WinForms refuses a second binding on the
            ' same Text property.
            TextBox51.DataBindings.Clear()
            Ds.Dispose()
            Ds.Clear()
            Ds = DsRecorrerTabla("NUMTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", Val(Campo_clave_tablas), EmpCodigo)
            TextBox51.DataBindings.Add(New Binding("Text", Ds, "Table.NUMCODIGO"))
            TextBox24.Text = Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", Val(Campo_clave_tablas), EmpCodigo)
            TextBox51.Tag = Campo_clave_tablas
            ' Marking the key handled keeps the '*' out of the text box.
            e.Handled = True
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox51_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox51.Validated

        ' The receipt amount in TxtMoneda1 must be filled before any payment type is accepted.
        If TxtMoneda1.Text.Length = 0 Then
            Mensaje("Ingrese del Recibo")
            TxtMoneda1.Focus()
            Exit Sub
        End If

        If TextBox51.Text.Length > 0 Then
            TextBox51.Text = TextBox51.Text.ToUpper
            Dim ValorTemporal As Long
            ' An unknown code yields 0, which is stored in Tag; the method then carries on, so
            ' CodTipoPago becomes 0 as well.
            ValorTemporal = Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text, EmpCodigo)
            TextBox51.Tag = ValorTemporal
            If ValorTemporal = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox51.Focus()
            End If

            ' CodTipoPago and NumTipoPago are shared with the rest of the form and take their
            ' values here, on every validation with text present.
            CodTipoPago = TextBox51.Tag
            NumTipoPago = TextBox51.Text.Trim

            If Funcion.Validar_Tabla("TIPOEFECTIVO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text.Trim, EmpCodigo) = 1 Then

                NumCaja = 0
                NumeroCaja = 0
                NumCaja = Funcion.Validar_Tabla("NUMCAJA", "cuentacajapago", "CODTIPOPAGO", TextBox51.Tag, EmpCodigo)
                NumeroCaja = Funcion.Descripcion_Tabla("NUMEROCAJA", "CAJA", "NUMCAJA", NumCaja, EmpCodigo)
                ' Unlike the KeyPress path, this rejection also clears Tag and Text, so the
                ' payment type must be entered again.
                If NumeroCaja = "" Or NumeroCaja = "0" Then
                    Mensaje("La forma de pago no corresponde a la sucursal")
                    TextBox51.Tag = 0
                    TextBox51.Text = ""
                    TextBox51.Focus()
                    Exit Sub
                Else
                    ' TextBox16 shows the box number while its Tag keeps the internal NUMCAJA for
                    ' later use.
                    TextBox16.Tag = NumCaja
                    TextBox16.Text = NumeroCaja
                    Label17.Visible = True
                    Label18.Visible = True
                    TextBox16.Visible = True
                    TextBox22.Visible = True
                    TextBox22.Focus()
                End If

            Else
                ' Non-cash types hide the box fields and their labels again, in case an earlier
                ' cash type showed them.
                Label17.Visible = False
                Label18.Visible = False
                TextBox16.Visible = False
                TextBox22.Visible = False
            End If
        End If

    End Sub

    Private Sub TextBox50_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox50.KeyPress
        Dim letra As Short
        letra = Asc(e.KeyChar)
        If letra = 13 Then
            TxtMoneda5.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Runs only while cmdGrabar is enabled; the description is blanked first so a failed lookup
    ''' leaves it empty.
    ''' </summary>
    Private Sub TextBox50_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox50.Validated

        If Not cmdGrabar.Enabled Then Exit Sub

        TextBox25.Text = ""

        If TextBox50.Text.Length > 0 Then
            Dim ValorTemporal As Long
            ValorTemporal = Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox50.Text, EmpCodigo)
            TextBox50.Tag = ValorTemporal
            If ValorTemporal = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox50.Focus()
            Else
                Dim DesMoneda As String
                DesMoneda = Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox50.Text, EmpCodigo)
                TextBox25.Text = DesMoneda

                ' Loading the rates comes before the balance, because SaldoRecibo only runs when
                ' the first rate in TxtMoneda5 is above zero.
                MonedaCotizacion()

                If TxtMoneda5.Text > 0 Then SaldoRecibo()
            End If

        Else
            Mensaje("Favor Ingresar la Moneda")
            TextBox50.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Loads the two sale rates for the currency in TextBox50.Tag on the date in TextBox9 and binds
    ''' them to TxtMoneda5 and TxtMoneda6.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Try
            Dim Ds As New DataSet
            Ds = Moneda_Cotizacion(EmpCodigo, TextBox50.Tag, TextBox9.Text)
            ' Bindings are cleared before rebinding, so that choosing a new currency replaces the
            ' old rates instead of failing.
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()

            TxtMoneda5.DataBindings.Add(New Binding("Text", Ds, "Table.Cotizacion1Venta"))
            TxtMoneda6.DataBindings.Add(New Binding("Text", Ds, "Table.Cotizacion2Venta"))

            ' TextoSQL is fed each box's own bound text right after binding.
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)

        Catch
        Finally
            ' Errors are swallowed by the empty Catch, so this check is the only feedback: an
            ' empty rate means no rate was found for that date.
            If TxtMoneda5.Text.Length = 0 Or TxtMoneda6.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox9.Text & " , por favor ingrese una")
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Enter moves from the first rate to the second, and a null character is discarded.
    ''' </summary>
    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim letra As Short
        letra = Asc(e.KeyChar)
        If letra = 13 Then
            TxtMoneda6.Focus()
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from the second rate to the amount.
    ''' </summary>
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim letra As Short
        letra = Asc(e.KeyChar)
        If letra = 13 Then
            TxtMoneda4.Focus()
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Enter on the amount moves focus to cmdGrabar2, which ends the keyboard path through one
    ''' payment line.
    ''' </summary>
    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim letra As Short
        letra = Asc(e.KeyChar)
        If letra = 13 Then
            cmdGrabar2.Focus()
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' AgregarNuevaFP runs whether or not AgregarFP passed its checks, since AgregarFP returns
    ''' nothing to signal a rejected line.
    ''' </summary>
    Private Sub AceptaFP()

        AgregarFP()
        AgregarNuevaFP()

    End Sub

    Public Sub AgregarFP()

        ' Empty boxes count as 0; CDec throws on text that isn't a number.
        Dim importe As Decimal = If(TxtMoneda4.Text.Length = 0, 0D, CDec(TxtMoneda4.Text))
        Dim Cotizacion As Decimal = If(TxtMoneda5.Text.Length = 0, 0D, CDec(TxtMoneda5.Text))

        If TextBox51.Text.Length = 0 Then
            Mensaje("Ingrese Forma de Pago")
            TextBox51.Focus()
            Exit Sub
        End If

        If TextBox50.Text.Length = 0 Then
            Mensaje("Ingrese la Moneda")
            TextBox50.Focus()
            Exit Sub
        End If

        ' The length check and the zero check both exist because limpiarFP writes "0" into the
        ' amount, and "0" has length 1.
        If TxtMoneda4.Text.Length = 0 Then
            Mensaje("Ingrese Importe de Forma de Pago")
            TxtMoneda4.Focus()
            Exit Sub
        End If

        If importe = 0 Then
            Mensaje("Ingrese Importe de Forma de Pago")
            TxtMoneda4.Focus()
            Exit Sub
        End If

        If TxtMoneda5.Text.Length = 0 Then
            Mensaje("Ingrese Cotizacion")
            TxtMoneda5.Focus()
            Exit Sub
        End If

        ' Only after every check passes is the dataset rebuilt and dgformas rebound to the
        ' detFormaPago table.
        MakeDatasetFormaPago()
        MakeStyleFormaPago()
        dgformas.DataSource = myDataSet.tables("detFormaPago")

    End Sub

    Public Sub AgregarNuevaFP()

        limpiarFP()
        TextBox51.Focus()

    End Sub

    ''' <summary>
    ''' Resets a line for new entry: the rates and amount go to 0, while the codes, descriptions and
    ''' cheque fields go to empty.
    ''' </summary>
    Private Sub limpiarFP()

        TextBox50.Text = ""
        TextBox51.Text = ""
        TxtMoneda5.Text = 0
        TxtMoneda6.Text = 0
        TxtMoneda4.Text = 0
        TextBox24.Text = ""
        TextBox25.Text = ""
        ' Both labels carry the receipt's currency symbol, for example "Total " followed by
        ' SimboloMonedaRecibo.
        Label22.Text = "Total " & SimboloMonedaRecibo
        lblDiferencia.Text = "Vuelto" & SimboloMonedaRecibo
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        ' The cheque fields and the cash box fields are hidden until a payment type that needs
        ' them is chosen.
        TextBox7.Visible = False
        TextBox8.Visible = False
        TextBox11.Visible = False
        TextBox13.Visible = False
        TextBox14.Visible = False
        Label60.Visible = False
        Label61.Visible = False
        Label63.Visible = False
        Label64.Visible = False
        TextBox16.Visible = False
        TextBox22.Visible = False
        Label18.Visible = False
        Label17.Visible = False
        TextBox16.Text = ""
        TextBox22.Text = ""
        ' Shared state tied to the previous line (DesConcepto, NumCaja and NumeroEgreso) is reset
        ' too.
        DesConcepto = ""
        NumCaja = 0
        NumeroEgreso = ""

    End Sub

    ''' <summary>
    ''' LineaFP is 1-based, so the row read is LineaFP - 1; for example, LineaFP = 3 reads row index
    ''' 2.
    ''' </summary>
    Public Sub CargarLineaFP()

        TextBox51.Text = detFormaPago.Rows((LineaFP - 1)).Item("TipoPago")
        TextBox50.Text = detFormaPago.Rows((LineaFP - 1)).Item("Moneda")
        TxtMoneda5.Text = detFormaPago.Rows((LineaFP - 1)).Item("Cotizacion1")
        TxtMoneda6.Text = detFormaPago.Rows((LineaFP - 1)).Item("Cotizacion2")
        TxtMoneda4.Text = detFormaPago.Rows((LineaFP - 1)).Item("Importe")

        ' EstadoFP and EstadoChe are both set to 2 once the line and its cheque fields are loaded
        ' back into the boxes.
        EstadoFP = 2

        TextBox7.Text = detFormaPago.Rows((LineaFP - 1)).Item("NumBanco")
        TextBox7.Tag = detFormaPago.Rows((LineaFP - 1)).Item("CodBanco")
        TextBox8.Text = detFormaPago.Rows((LineaFP - 1)).Item("DesBanco")
        TextBox11.Text = detFormaPago.Rows((LineaFP - 1)).Item("NumeroCheque")
        TextBox13.Text = detFormaPago.Rows((LineaFP - 1)).Item("Vencimiento")
        TextBox14.Text = detFormaPago.Rows((LineaFP - 1)).Item("Beneficiario")
        EstadoChe = 2
        TextBox51.Focus()

    End Sub

    ''' <summary>
    ''' Rebuilds detCheque from the current payment lines and then refreshes the total, the balance
    ''' and the cheque total boxes.
    ''' </summary>
    Private Sub TotalFP()

        MakeTablaCheque()
        Dim total As Decimal = 0
        Dim importeRecibo, pagosDif, dif, importeCheques, diferencia_pagos, superavit_pago_cheque, deuda As Decimal
        Dim i As Integer

        importeRecibo = TxtMoneda1.Text

        ' Every line's ImpRecibo goes into the total, whatever its payment type.
        For i = 0 To (detFormaPago.Rows.Count - 1)
            total += detFormaPago.Rows(i).Item("ImpRecibo")

            'verificamos si hay pagos con cheques
            If Mid(detFormaPago.Rows(i).Item("TipoPago"), 1, 3) = "CHE" Then
                Dim lin As Integer
                Dim myFilaCheque As Data.DataRow
                ' The table joins myDataSet only once; later lines reuse it.
                If myDataSet.Tables.Contains("detCheque") = False Then myDataSet.Tables.Add(detCheque)
                ' Lin numbers the cheque rows from 1 upward, and the new row is written back
                ' through index lin - 1 after it is added.
                lin = detCheque.Rows.Count + 1
                myFilaCheque = detCheque.NewRow
                myFilaCheque("Lin") = lin

                detCheque.Rows.Add(myFilaCheque)
                detCheque.Rows(lin - 1).Item("NumBanco") = detFormaPago.Rows(i).Item("NumBanco")
                detCheque.Rows(lin - 1).Item("CodBanco") = detFormaPago.Rows(i).Item("CodBanco")
                detCheque.Rows(lin - 1).Item("DesBanco") = detFormaPago.Rows(i).Item("DesBanco")
                detCheque.Rows(lin - 1).Item("NumeroCheque") = detFormaPago.Rows(i).Item("NumeroCheque")
                detCheque.Rows(lin - 1).Item("Moneda") = detFormaPago.Rows(i).Item("Moneda")
                detCheque.Rows(lin - 1).Item("CodMoneda") = detFormaPago.Rows(i).Item("CodMoneda")
                detCheque.Rows(lin - 1).Item("Cotizacion1") = detFormaPago.Rows(i).Item("Cotizacion1")
                detCheque.Rows(lin - 1).Item("Cotizacion2") = detFormaPago.Rows(i).Item("Cotizacion2")
                detCheque.Rows(lin - 1).Item("Importe") = detFormaPago.Rows(i).Item("Importe")
                detCheque.Rows(lin - 1).Item("ImpRecibo") = detFormaPago.Rows(i).Item("ImpRecibo")
                detCheque.Rows(lin - 1).Item("Vencimiento") = detFormaPago.Rows(i).Item("Vencimiento")
                detCheque.Rows(lin - 1).Item("Beneficiario") = detFormaPago.Rows(i).Item("Beneficiario")
                detCheque.Rows(lin - 1).Item("CodTipoFP") = detFormaPago.Rows(i).Item("CodTipoPago")

                importeCheques += detCheque.Rows(lin - 1).Item("ImpRecibo")

            ElseIf Mid(detFormaPago.Rows(i).Item("TipoPago"), 1, 1) = "2" Then
                Dim lin As Integer
                Dim myFilaCheque As Data.DataRow
                If myDataSet.Tables.Contains("detCheque") = False Then myDataSet.Tables.Add(detCheque)
                lin = detCheque.Rows.Count + 1
                myFilaCheque = detCheque.NewRow
                myFilaCheque("Lin") = lin

                detCheque.Rows.Add(myFilaCheque)
                detCheque.Rows(lin - 1).Item("NumBanco") = detFormaPago.Rows(i).Item("NumBanco")
                detCheque.Rows(lin - 1).Item("CodBanco") = detFormaPago.Rows(i).Item("CodBanco")
                detCheque.Rows(lin - 1).Item("DesBanco") = detFormaPago.Rows(i).Item("DesBanco")
                detCheque.Rows(lin - 1).Item("NumeroCheque") = detFormaPago.Rows(i).Item("NumeroCheque")
                detCheque.Rows(lin - 1).Item("Moneda") = detFormaPago.Rows(i).Item("Moneda")
                detCheque.Rows(lin - 1).Item("CodMoneda") = detFormaPago.Rows(i).Item("CodMoneda")
                detCheque.Rows(lin - 1).Item("Cotizacion1") = detFormaPago.Rows(i).Item("Cotizacion1")
                detCheque.Rows(lin - 1).Item("Cotizacion2") = detFormaPago.Rows(i).Item("Cotizacion2")
                detCheque.Rows(lin - 1).Item("Importe") = detFormaPago.Rows(i).Item("Importe")
                detCheque.Rows(lin - 1).Item("ImpRecibo") = detFormaPago.Rows(i).Item("ImpRecibo")
                detCheque.Rows(lin - 1).Item("Vencimiento") = detFormaPago.Rows(i).Item("Vencimiento")
                detCheque.Rows(lin - 1).Item("Beneficiario") = detFormaPago.Rows(i).Item("Beneficiario")
                detCheque.Rows(lin - 1).Item("CodTipoFP") = detFormaPago.Rows(i).Item("CodTipoPago")

                importeCheques += detCheque.Rows(lin - 1).Item("ImpRecibo")
            End If

        Next


        ' The cheque grid is rebound after the loop, so it shows every copied cheque line.
        MakeStyleCheque()
        DgCheque.DataSource = myDataSet.tables("detCheque")

        pagosDif = total

        dif = total - importeCheques

        importeRecibo -= dif

        diferencia_pagos = pagosDif - importeRecibo

        superavit_pago_cheque = importeCheques - diferencia_pagos
        superavit_pago_cheque = 0
        ' Because superavit_pago_cheque is 0 here, the balance is the total minus the receipt
        ' amount: a receipt of 1000 paid with 600 in cash and a 500 cheque gives a total of 1100,
        ' a balance of 100 and cheques of 500.
        deuda = (total - TxtMoneda1.Text) + superavit_pago_cheque

        TxtMoneda7.TextoText(total)
        TxtMoneda8.TextoText(deuda)
        TxtMoneda10.TextoText(importeCheques)

    End Sub

    ''' <summary>
    ''' Loads the clicked grid row back into the entry fields for editing.
    ''' </summary>
    Private Sub dgformas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgformas.MouseUp

        Try

            Dim myDataGrid As DataGrid = sender
            Dim myHitTest As DataGrid.HitTestInfo

            myHitTest = myDataGrid.HitTest(e.X, e.Y)
            ' Column 0 of the clicked row supplies LineaFP, which CargarLineaFP then treats as a
            ' 1-based line number.
            LineaFP = dgformas.Item(myHitTest.Row, 0)

            ' A click outside any row gives a negative hit row; the call then throws, and the
            ' empty Catch leaves the fields unchanged.
            dgformas.Select(myHitTest.Row)

            CargarLineaFP()

        Catch

        Finally

        End Try

    End Sub


End Class
