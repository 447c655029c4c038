' Manages the payment-method entry line of the Raltetix form. When one of its boxes gets focus,
' six line controls are drawn around that box. Enter moves focus through TextBox51, TextBox50,
' TxtMoneda5, TxtMoneda6 and TxtMoneda4, then to CmdGrabar2. Payment-type and currency codes are
' checked against the TIPOPAGO and MONEDA tables for Principal.EmpCodigo, and the internal key
' that comes back is stored in each box's Tag. A valid currency loads the exchange rates for the
' date in TextBox9. AceptaFP validates the line, rebinds the dgformas grid and clears the boxes,
' while CargarLineaFP loads a stored detFormaPago row back into them.
Imports System.Data.SqlClient
Imports Funcion
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The a parameter is late-bound, so it must expose Location, Width and Height. For a box at
    ''' (100,50) that is 80 wide, the lines are placed as follows: Linea1 is the left edge at x=98
    ''' from y=25 down to 70, Linea6 runs along y=25 to x=162, and Linea5 drops from there to y=50.
    ''' Linea4 then runs right to x=179, where Linea3 goes down the right side, and Linea2 is the
    ''' bottom at y=69. The result is a tab 25 px tall above the box. The bottom is a fixed 19 px
    ''' below the top, whatever the box's height.
    ''' </summary>
    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        Me.Linea1.BringToFront()
        Me.Linea2.BringToFront()
        Me.Linea3.BringToFront()
        Me.Linea4.BringToFront()
        Me.Linea5.BringToFront()
        Me.Linea6.BringToFront()
        Me.Linea1.Visible = Mostrar
        Me.Linea2.Visible = Mostrar
        Me.Linea3.Visible = Mostrar
        Me.Linea4.Visible = Mostrar
        Me.Linea5.Visible = Mostrar
        Me.Linea6.Visible = Mostrar

        ' Linea1 is 45 px tall: 25 above the box plus 20 alongside it, which matches Linea2 at
        ' Y+19.
        Me.Linea1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        Me.Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        Me.Linea3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        Me.Linea4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        Me.Linea5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        Me.Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)
    End Sub

    ''' <summary>
    ''' All five entry boxes share MoverLinea, so the outline always follows whichever box has
    ''' focus.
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
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'enter
            TextBox50.Focus()
        End If
        ' Code 42 is '*'. It opens the lookup only while cmdGrabar is enabled, and the chosen key
        ' comes back in MdBuscador.Campo_clave_tablas.
        If (KeyAscii = 42) And cmdGrabar.Enabled = True Then 'Buscar
            Dim ds As New DataSet
            MdBuscador.Buscar_Tabla("TIPOPAGO", "DESTIPOPAGO", "CODTIPOPAGO", "NUMTIPOPAGO", "Buscar Forma de Pago", "", "", "", "", "", "", "", "", "", "", "", "", False)
            ' The existing Text binding is removed first, because adding a second binding to the
            ' same property raises an error.
            TextBox51.DataBindings.Clear()
            ds.Dispose()
            ds.Clear()
            ds = sentFuncion.DsRecorrerTabla("NUMTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            TextBox51.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
            TextBox24.Text = sentFuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            ' Tag keeps the internal CODTIPOPAGO key, while the box shows the NUMCODIGO value from
            ' the bound row.
            TextBox51.Tag = MdBuscador.Campo_clave_tablas
            e.Handled = True
        End If
        ' Asc gives 0 only for a null character, which is swallowed here.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox51_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox51.Validated
        ' A payment line is only checked after the receipt box TxtMoneda1 has a value.
        If TxtMoneda1.Text.Length = 0 Then 'recibo
            Mensaje("Ingrese del Recibo")
            TxtMoneda1.Focus()
            Exit Sub
        End If
        If TextBox51.Text.Length > 0 Then
            TextBox51.Text = Me.TextBox51.Text.ToUpper
            Dim res As Long
            TextBox24.Text = ""
            ' Validar_Tabla maps the typed NUMTIPOPAGO to its CODTIPOPAGO, and 0 means no match.
            ' TextBox24 was cleared just before, so an unknown code leaves the description empty.
            res = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text, Principal.EmpCodigo)
            TextBox51.Tag = res
            If res = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox51.Focus()
            Else
                Dim des As String
                des = sentFuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text, Principal.EmpCodigo)
                TextBox24.Text = des
            End If
        End If
    End Sub

    Private Sub TextBox50_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox50.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TxtMoneda5.Focus()
    End Sub

    Private Sub TextBox50_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox50.Validated
        ' Currency checks run only while cmdGrabar is enabled.
        If cmdGrabar.Enabled Then
            TextBox25.Text = ""
            If TextBox50.Text.Length > 0 Then
                Dim res As Long
                res = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox50.Text, Principal.EmpCodigo)
                ' Tag must be set before MonedaCotizacion runs, because that method passes
                ' TextBox50.Tag as the currency key.
                TextBox50.Tag = res
                If res = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")
                    TextBox50.Focus()
                Else
                    Dim des As String
                    des = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox50.Text, Principal.EmpCodigo)
                    TextBox25.Text = des
                    MonedaCotizacion()
                    ' The receipt balance is recalculated only when a positive first rate was
                    ' loaded.
                    If TxtMoneda5.Text.Length > 0 AndAlso TxtMoneda5.Text > 0 Then
                        SaldoRecibo()
                    End If

                End If
            End If
        End If
    End Sub

    Private Sub MonedaCotizacion()
        Try
            Dim dsCotizacion As New DataSet
            ' Rates are looked up by company, currency key and the date typed in TextBox9.
            dsCotizacion = sentFuncion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox50.Tag, TextBox9.Text)
            ' Bindings are cleared on each call, so choosing another currency rebinds the boxes
            ' instead of stacking bindings.
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda5.DataBindings.Add(New Binding("Text", dsCotizacion, "Table.Cotizacion1Venta"))
            TxtMoneda6.DataBindings.Add(New Binding("Text", dsCotizacion, "Table.Cotizacion2Venta"))
            ' Both rates are read once: the bindings stop here, or leaving the box would write the
            ' rate as TextoSQL shows it ("7.350") back to the Decimal column, and fail.
            Me.BindingContext(dsCotizacion, "Table").SuspendBinding()
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        Catch
            ' On any exception the rate boxes are unbound and emptied, leaving no rate from an
            ' earlier currency behind.
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda5.Text = ""
            TxtMoneda6.Text = ""
        Finally
            ' A failed lookup empties the rate boxes above, so this empty check also reports
            ' failures as a missing rate.
            If TxtMoneda5.Text.Length = 0 Or TxtMoneda6.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " + Me.TextBox9.Text + " , por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'enter
            TxtMoneda6.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'enter
            TxtMoneda4.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then CmdGrabar2.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' This flag is set by AgregarFP and read by AceptaFP to decide whether the entry boxes are
    ''' cleared.
    ''' </summary>
    Private LineaFPAceptada As Boolean

    Private Sub AceptaFP()
        ' AgregarFP runs first, and the boxes are cleared for a new line only if it accepted this
        ' one.
        AgregarFP()
        If LineaFPAceptada Then
            AgregarNuevaFP()
        End If
    End Sub

    Sub AgregarFP()
        ' The flag is reset at the start, so every early Exit Sub leaves it False.
        LineaFPAceptada = False
        Dim FP, IM As Decimal
        ' Valor parses the amount before the checks. An amount such as 0 or -5 passes the empty
        ' check but stops at FP <= 0.
        FP = Valor(TxtMoneda4.Text)
        IM = Valor(TxtMoneda5.Text)
        'forma de pago
        If TextBox51.Text.Length = 0 Then
            Mensaje("Ingrese Forma de Pago")
            TextBox51.Focus()
            Exit Sub
        End If
        'moneda
        If TextBox50.Text.Length = 0 Then
            Mensaje("Ingrese la Moneda")
            TextBox50.Focus()
            Exit Sub
        End If
        'importa
        If TxtMoneda4.Text.Length = 0 Then
            Mensaje("Ingrese Importe de Forma de Pago")
            TxtMoneda4.Focus()
            Exit Sub
        End If
        If FP <= 0 Then
            Mensaje("Ingrese Importe de Forma de Pago")
            TxtMoneda4.Focus()
            Exit Sub
        End If

        'cotizacion
        If TxtMoneda5.Text.Length = 0 Then
            Mensaje("Ingrese Cotizacion")
            TxtMoneda5.Focus()
            Exit Sub
        End If

        ' The grid is bound to detFormaPago only after MakeDatasetFormaPago and MakeStyleFormaPago
        ' have run.
        MakeDatasetFormaPago()
        MakeStyleFormaPago()
        dgformas.DataSource = myDataSet.tables("detFormaPago")
        LineaFPAceptada = True
    End Sub
    Sub AgregarNuevaFP()
        limpiarFP()
        TextBox51.Focus()
    End Sub
    Private Sub limpiarFP()
        TextBox50.Text = ""
        TextBox51.Text = ""
        ' The rate and amount boxes reset to "0" rather than empty, so a cleared line still fails
        ' the FP <= 0 check.
        TxtMoneda5.Text = 0
        TxtMoneda6.Text = 0
        TxtMoneda4.Text = 0
        TextBox24.Text = ""
        TextBox25.Text = ""
        ' Both captions are rebuilt from SimboloMonedaRecibo, the receipt currency's symbol.
        Label22.Text = "Total " + SimboloMonedaRecibo
        lblDiferencia.Text = "Vuelto" + SimboloMonedaRecibo
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        ' The bank and cheque boxes and their labels are hidden again after clearing.
        TextBox7.Visible = False
        TextBox8.Visible = False
        TextBox11.Visible = False
        TextBox13.Visible = False
        TextBox14.Visible = False
        Label60.Visible = False
        Label61.Visible = False
        Label63.Visible = False
        Label64.Visible = False
    End Sub

    Public Sub CargarLineaFP()
        ' LineaFP is 1-based, so LineaFP = 1 reads Rows(0).
        TextBox51.Text = detFormaPago.Rows(LineaFP - 1).Item("TipoPago")
        TextBox50.Text = detFormaPago.Rows(LineaFP - 1).Item("Moneda")
        TxtMoneda5.Text = detFormaPago.Rows(LineaFP - 1).Item("Cotizacion1")
        TxtMoneda6.Text = detFormaPago.Rows(LineaFP - 1).Item("Cotizacion2")
        TxtMoneda4.Text = detFormaPago.Rows(LineaFP - 1).Item("Importe")
        ' EstadoFP and EstadoChe are both set to 2 after their fields are loaded from the row.
        EstadoFP = 2

        TextBox7.Text = detFormaPago.Rows(LineaFP - 1).Item("NumBanco")
        TextBox7.Tag = detFormaPago.Rows(LineaFP - 1).Item("CodBanco")
        TextBox8.Text = detFormaPago.Rows(LineaFP - 1).Item("DesBanco")
        TextBox11.Text = detFormaPago.Rows(LineaFP - 1).Item("NumeroCheque")
        TextBox13.Text = detFormaPago.Rows(LineaFP - 1).Item("Vencimiento")
        TextBox14.Text = detFormaPago.Rows(LineaFP - 1).Item("Beneficiario")
        EstadoChe = 2

        TextBox51.Focus()
    End Sub


End Class
