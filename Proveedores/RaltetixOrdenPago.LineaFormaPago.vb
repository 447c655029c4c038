' Handles entry of one payment-method line on the payment order form. The user types a payment
' type code, a currency code, two exchange rates and an amount, moving between them with Enter,
' while a drawn outline follows the focused box. Validated handlers look each code up through
' sentFuncion, keep the found key in the box's Tag and show its description. A valid currency also
' loads the rates for the date in TextBox9 and, when a first rate is present, calls SaldoRecibo.
' AceptaFP checks the line through AgregarFP, which rebinds the detFormaPago grid, and clears the
' fields only for an accepted line, while CargarLineaFP copies a stored grid row back into the
' fields.
Imports System.Data.SqlClient

Partial Public Class RaltetixOrdenPago
    Inherits MetroFramework.Forms.MetroForm


    ''' <summary>
    ''' Draws an outline from six thin controls around control a, whose Location, Width and Height
    ''' are read late-bound. For a box at (100, 200) that is 80 wide, Linea1 and Linea6 start at
    ''' (98, 175). Linea6 runs to x 162, where Linea5 drops to y 198, and Linea4 continues to the
    ''' right edge at x 179. Linea3 descends from there, and Linea2 closes the bottom at y 219, so
    ''' the frame also encloses a raised strip above the box's left part. Mostrar shows or hides all
    ''' six.
    ''' </summary>
    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        ' The lines are brought to the front first so they draw over the boxes they surround
        ' rather than behind them.
        Linea1.BringToFront()
        Linea2.BringToFront()
        Linea3.BringToFront()
        Linea4.BringToFront()
        Linea5.BringToFront()
        Linea6.BringToFront()

        Linea1.Visible = Mostrar
        Linea2.Visible = Mostrar
        Linea3.Visible = Mostrar
        Linea4.Visible = Mostrar
        Linea5.Visible = Mostrar
        Linea6.Visible = Mostrar


        Linea1.SetBounds(CInt(a.Location.X - 2), CInt(a.Location.Y - 25), 3, 45)
        ' The bottom bar sits a fixed 19 pixels below the box's top rather than being placed from
        ' a.Height.
        Linea2.SetBounds(CInt(a.Location.X - 2), CInt(a.Location.Y + 19), CInt(a.Width + 4), 3)
        Linea3.SetBounds(CInt(a.Location.X + a.Width - 1), CInt(a.Location.Y - 2), 3, CInt(a.Height + 2))
        Linea4.SetBounds(CInt(a.Location.X + a.Width - 16), CInt(a.Location.Y - 2), 15, 3)
        Linea5.SetBounds(CInt(a.Location.X + a.Width - 18), CInt(a.Location.Y - 25), 3, 25)

        Linea6.SetBounds(CInt(a.Location.X - 2), CInt(a.Location.Y - 25), CInt(a.Width - 16), 3)

    End Sub

    ''' <summary>
    ''' Each of the five entry boxes of the line gets the same outline when it takes focus.
    ''' </summary>
    Private Sub TextBox51_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox51.GotFocus
        MoverLinea(sender, True)
    End Sub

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
    Private Sub TextBox51_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox51.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter moves on to the currency box; with the handlers below it forms the chain
        ' TextBox51, TextBox50, TxtMoneda5, TxtMoneda6, TxtMoneda4, cmdGrabar2.
        If KeyAscii = 13 Then
            TextBox50.Focus()
        End If
        ' The '*' key (42) opens the payment type lookup, but only while cmdGrabar is enabled.
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            Dim miDSet As New DataSet
            MdBuscador.Buscar_Tabla("TIPOPAGO", "DESTIPOPAGO", "CODTIPOPAGO", "NUMTIPOPAGO", "Buscar Forma de Pago", "", "", "", "", "", "", "", "", "", "", "", "")

            ' Existing bindings are cleared first because WinForms refuses a second binding on the
            ' same Text property.
            TextBox51.DataBindings.Clear()
            miDSet.Dispose()
            miDSet.Clear()
            ' The key picked in the lookup selects the row whose NUMCODIGO is bound into the box,
            ' and Tag then keeps that key.
            miDSet = sentFuncion.DsRecorrerTabla("NUMTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            TextBox51.DataBindings.Add(New Binding("Text", miDSet, "Table.NUMCODIGO"))


            TextBox24.Text = sentFuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            TextBox51.Tag = MdBuscador.Campo_clave_tablas
            ' Marked handled so the '*' itself is not typed into the box.
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox51_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox51.Validated
        ' The line is refused until TxtMoneda1 has a value, and focus returns there.
        If TxtMoneda1.Text.Length = 0 Then
            Mensaje("Ingrese del Recibo")
            TxtMoneda1.Focus()
            Exit Sub
        End If

        If TextBox51.Text.Length > 0 Then

            ' The code is uppercased before the lookup so that typing "efe" still matches the
            ' "EFE" checks in AgregarFP and CargarLineaFP.
            TextBox51.Text = TextBox51.Text.ToUpper
            TextBox24.Text = ""
            Dim CodigoAsignado As Long
            Dim r As String
            ' Validar_Tabla returns the key found for the typed code, or 0 when none exists; the
            ' key goes into Tag even when it is 0.
            CodigoAsignado = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text, Principal.EmpCodigo)
            TextBox51.Tag = CodigoAsignado
            If CodigoAsignado = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox51.Focus()
            Else
                r = sentFuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text, Principal.EmpCodigo)
                TextBox24.Text = r
            End If
        End If
    End Sub
    Private Sub TextBox50_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox50.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda5.Focus()
        End If
    End Sub

    Private Sub TextBox50_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox50.Validated
        ' Runs only while cmdGrabar is enabled; the description is cleared before the lookup so a
        ' failed code leaves it empty.
        If cmdGrabar.Enabled = False Then Exit Sub
        TextBox25.Text = ""
        If TextBox50.Text.Length > 0 Then
            Dim CodigoAsignado As Long
            Dim r As String
            CodigoAsignado = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox50.Text, Principal.EmpCodigo)
            TextBox50.Tag = CodigoAsignado
            If CodigoAsignado = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox50.Focus()
            Else
                r = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox50.Text, Principal.EmpCodigo)
                TextBox25.Text = r
                MonedaCotizacion()
                ' AndAlso skips the numeric comparison when the rate is empty, where converting
                ' the text to a number would fail.
                If TxtMoneda5.Text.Length > 0 AndAlso TxtMoneda5.Text > 0 Then
                    SaldoRecibo()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds the two rate boxes to Cotizacion1Venta and Cotizacion2Venta of the rates dataset for
    ''' the company, the currency key held in TextBox50.Tag and the date in TextBox9.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim CotizacionEntrada As New DataSet
            CotizacionEntrada = sentFuncion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox50.Tag, TextBox9.Text)

            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda5.DataBindings.Add(New Binding("Text", CotizacionEntrada, "Table.Cotizacion1Venta"))
            TxtMoneda6.DataBindings.Add(New Binding("Text", CotizacionEntrada, "Table.Cotizacion2Venta"))
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        Catch ex As Exception
            ' On any failure both bindings are dropped and both rates are left empty.
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda5.Text = ""
            TxtMoneda6.Text = ""
        Finally
            ' Finally runs even when the rate lookup threw, in which case the rate boxes are emptied,
            ' so an empty rate box is the only signal that no rate exists for the date in TextBox9.
            If TxtMoneda5.Text.Length = 0 Or TxtMoneda6.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox9.Text & " , por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            TxtMoneda6.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda4.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdGrabar2.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub
    ''' <summary>
    ''' Set by AgregarFP and read by AceptaFP straight after.
    ''' </summary>
    Private LineaFPAceptada As Boolean

    Private Sub AceptaFP()
        ' AgregarNuevaFP runs only when AgregarFP accepted the line, so the entry fields are
        ' kept for correction otherwise.
        AgregarFP()
        If LineaFPAceptada Then
            AgregarNuevaFP()
        End If
    End Sub
    Public Sub AgregarFP()
        ' Reset first so that any early exit below leaves the line rejected.
        LineaFPAceptada = False
        ' An empty amount or rate counts as 0 here; an empty amount is still refused by its own
        ' check, and a zero or negative amount by the check after it.
        Dim ImporteArticulo As Decimal = If(TxtMoneda4.Text.Length = 0, 0D, CDec(TxtMoneda4.Text))
        Dim ImporteMonedaRecibo As Decimal = If(TxtMoneda5.Text.Length = 0, 0D, CDec(TxtMoneda5.Text))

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
        If TxtMoneda4.Text.Length = 0 Then
            Mensaje("Ingrese Importe de Forma de Pago")
            TxtMoneda4.Focus()
            Exit Sub
        End If
        If ImporteArticulo <= 0 Then
            Mensaje("Ingrese Importe de Forma de Pago")
            TxtMoneda4.Focus()
            Exit Sub
        End If
        If TxtMoneda5.Text.Length = 0 Then
            Mensaje("Ingrese Cotizacion")
            TxtMoneda5.Focus()
            Exit Sub
        End If
        ' Only cash ("EFE") lines keep the cash box and concept fields; any other type has them
        ' cleared, with their Tags set back to 0.
        If TextBox51.Text <> "EFE" Then
            TextBox15.Tag = 0
            TextBox15.Text = ""
            TextBox16.Tag = 0
            TextBox16.Text = ""
            TextBox22.Text = ""
        End If
        If detFormaPago.Rows.Count > 0 Then
            For i As Integer = 0 To detFormaPago.Rows.Count - 1
                ' At most one cash line is allowed in detFormaPago, except when EstadoFP is 2,
                ' which CargarLineaFP sets after loading a stored row. The operator And evaluates
                ' all three comparisons for each row.
                If detFormaPago.Rows(i)("TIPOPAGO") = TextBox51.Text And "EFE" = TextBox51.Text And EstadoFP <> 2 Then
                    Mensaje("La Forma de Pago Efectivo ya fue ingresado.. Verifique")
                    TextBox51.Focus()
                    Exit Sub
                End If
            Next
        End If

        ' The dataset is rebuilt and the grid rebound to its detFormaPago table only after every
        ' check has passed.
        MakeDatasetFormaPago()

        MakeStyleFormaPago()

        dgformas.DataSource = myDataSet.tables("detFormaPago")
        LineaFPAceptada = True

    End Sub
    Public Sub AgregarNuevaFP()
        limpiarFP()
        TextBox51.Focus()

    End Sub
    ''' <summary>
    ''' Hides both the bank and cheque group (TextBox7 to TextBox14 with their labels) and the cash
    ''' box and concept group, so the next payment type starts with neither group shown.
    ''' </summary>
    Private Sub limpiarFP()
        TextBox50.Text = "" : TextBox51.Text = ""
        ' The numeric boxes are reset to 0 rather than left empty.
        TxtMoneda5.Text = 0 : TxtMoneda6.Text = 0 : TxtMoneda4.Text = 0
        TextBox24.Text = "" : TextBox25.Text = ""
        Label22.Text = "Total " & SimboloMonedaRecibo
        lblDiferencia.Text = "Vuelto" & SimboloMonedaRecibo


        TextBox7.Text = "" : TextBox8.Text = "" : TextBox11.Text = "" : TextBox13.Text = "" : TextBox14.Text = ""
        TextBox7.Visible = False : TextBox8.Visible = False : TextBox11.Visible = False : TextBox13.Visible = False : TextBox14.Visible = False
        Label60.Visible = False : Label61.Visible = False : Label63.Visible = False : Label64.Visible = False

        TextBox15.Tag = 0 : TextBox15.Text = ""
        TextBox16.Tag = 0 : TextBox16.Text = ""
        TextBox22.Text = ""

        Label16.Visible = False : Label17.Visible = False
        TextBox15.Visible = False : TextBox16.Visible = False : TextBox22.Visible = False
    End Sub
    ''' <summary>
    ''' LineaFP is a 1-based row number, so LineaFP = 1 reads row 0 of detFormaPago.
    ''' </summary>
    Public Sub CargarLineaFP()

        TextBox51.Text = detFormaPago.Rows(LineaFP - 1).Item("TipoPago")
        TextBox50.Text = detFormaPago.Rows(LineaFP - 1).Item("Moneda")
        TxtMoneda5.Text = detFormaPago.Rows(LineaFP - 1).Item("Cotizacion1")
        TxtMoneda6.Text = detFormaPago.Rows(LineaFP - 1).Item("Cotizacion2")
        TxtMoneda4.Text = detFormaPago.Rows(LineaFP - 1).Item("Importe")
        ' EstadoFP = 2 exempts the loaded line from the single-cash check in AgregarFP.
        EstadoFP = 2
        TextBox7.Text = detFormaPago.Rows(LineaFP - 1).Item("NumBanco") : TextBox7.Tag = detFormaPago.Rows(LineaFP - 1).Item("CodBanco") : TextBox8.Text = detFormaPago.Rows(LineaFP - 1).Item("DesBanco")
        TextBox11.Text = detFormaPago.Rows(LineaFP - 1).Item("NumeroCheque") : TextBox13.Text = detFormaPago.Rows(LineaFP - 1).Item("Vencimiento") : TextBox14.Text = detFormaPago.Rows(LineaFP - 1).Item("Beneficiario")

        TextBox15.Tag = detFormaPago.Rows(LineaFP - 1).Item("CodCaja") : TextBox15.Text = detFormaPago.Rows(LineaFP - 1).Item("NumCaja")
        TextBox16.Tag = detFormaPago.Rows(LineaFP - 1).Item("CodConcepto") : TextBox16.Text = detFormaPago.Rows(LineaFP - 1).Item("Numconcepto") : TextBox22.Text = detFormaPago.Rows(LineaFP - 1).Item("Desconcepto")

        ' For "CHE" the cash fields are hidden, and for "EFE" the bank and cheque fields; any
        ' other type leaves visibility unchanged.
        Select Case TextBox51.Text
            Case "CHE"
                Label16.Visible = False : Label17.Visible = False
                TextBox15.Visible = False : TextBox16.Visible = False : TextBox22.Visible = False
            Case "EFE"
                TextBox7.Visible = False : TextBox8.Visible = False : TextBox11.Visible = False : TextBox13.Visible = False : TextBox14.Visible = False
                Label60.Visible = False : Label61.Visible = False : Label63.Visible = False : Label64.Visible = False

        End Select
        EstadoChe = 2
        TextBox51.Focus()
    End Sub
End Class
