' Handles the header and totals of a supplier payment form: keyboard entry, lookups and checks for
' the branch, supplier, voucher type, voucher number, date and currency boxes, plus the totals of
' the payment-method grid. Enter and the arrow keys move focus along a fixed chain (TextBox2, 3,
' 4, 5, 9, 6, then TxtMoneda25, 26, 1, 2 and CheckedListBox1). In the lookup boxes an asterisk
' opens a MdBuscador search that puts the chosen key in the box's Tag, its number in Text and its
' description in a label. Validated handlers check entries against the database through
' sentFuncion and report the result through Mensaje. TotalFP reads detFormaPago, copies its cheque
' lines into detCheque and writes three totals. The Enabled state of cmdGrabar works as the
' edit-mode flag that gates the lookups and most of the checks.
Imports System.Data.OleDb
Imports System.Text.StringBuilder
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the cheque grid from the payment lines and fills the totals. MakeTablaCheque runs
    ''' before any row is added to detCheque. Every line's ImpRecibo goes into SubTotal. Lines whose
    ''' TipoPago is "CHE" or "2" are also copied into detCheque, and their ImpRecibo goes into
    ''' totalCH.
    ''' </summary>
    Private Sub TotalFP()
        Call MakeTablaCheque()
        Dim SubTotal As Decimal = 0
        Dim Total As Decimal = 0
        Dim TotaFinal As Decimal = 0
        Dim TotalNota As Decimal = 0
        Dim Diferencia As Decimal = 0
        Dim Vuelto As Decimal = 0
        Dim Diferente As Decimal = 0
        Dim totalCH As Decimal = 0
        Dim vlTotal As Decimal
        Dim i As Integer
        Dim k As Integer
        For i = 0 To detFormaPago.Rows.Count - 1 Step 1
            SubTotal = SubTotal + detFormaPago.Rows(i)("ImpRecibo")
            Select Case detFormaPago.Rows(i)("TipoPago")
                Case "CHE"
                    If myDataSet.Tables.Contains("detCheque") = False Then myDataSet.Tables.Add(detCheque)
                    ' k is the 1-based line number of the new row, and the row is appended, so its
                    ' index is k - 1. Example: with 2 rows already present, k is 3, Lin is set to
                    ' 3 and the fields are written to Rows(2).
                    k = detCheque.Rows.Count + 1
                    Dim row1 As DataRow
                    row1 = detCheque.NewRow()
                    row1("Lin") = k
                    detCheque.Rows.Add(row1)
                    detCheque.Rows(k - 1)("NumBanco") = detFormaPago.Rows(i)("NumBanco")
                    detCheque.Rows(k - 1)("CodBanco") = detFormaPago.Rows(i)("CodBanco")
                    detCheque.Rows(k - 1)("DesBanco") = detFormaPago.Rows(i)("DesBanco")
                    detCheque.Rows(k - 1)("NumeroCheque") = detFormaPago.Rows(i)("NumeroCheque")
                    detCheque.Rows(k - 1)("Moneda") = detFormaPago.Rows(i)("Moneda")
                    detCheque.Rows(k - 1)("CodMoneda") = detFormaPago.Rows(i)("CodMoneda")
                    detCheque.Rows(k - 1)("Cotizacion1") = detFormaPago.Rows(i)("Cotizacion1")
                    detCheque.Rows(k - 1)("Cotizacion2") = detFormaPago.Rows(i)("Cotizacion2")
                    detCheque.Rows(k - 1)("Importe") = detFormaPago.Rows(i)("Importe")
                    detCheque.Rows(k - 1)("ImpRecibo") = detFormaPago.Rows(i)("ImpRecibo")
                    detCheque.Rows(k - 1)("Vencimiento") = detFormaPago.Rows(i)("Vencimiento")
                    detCheque.Rows(k - 1)("Beneficiario") = detFormaPago.Rows(i)("Beneficiario")
                    detCheque.Rows(k - 1)("CodTipoFP") = detFormaPago.Rows(i)("CodTipoPago")
                    ' The amount is read back from the row just filled, so it equals the payment
                    ' line's ImpRecibo.
                    totalCH = totalCH + detCheque.Rows(k - 1)("ImpRecibo")
                ' TipoPago "2" gets the same treatment as "CHE": the same fields are copied and
                ' the amount is added to totalCH.
                Case "2"
                    If myDataSet.Tables.Contains("detCheque") = False Then myDataSet.Tables.Add(detCheque)
                    k = detCheque.Rows.Count + 1
                    Dim row1 As DataRow
                    row1 = detCheque.NewRow()
                    row1("Lin") = k
                    detCheque.Rows.Add(row1)
                    detCheque.Rows(k - 1)("NumBanco") = detFormaPago.Rows(i)("NumBanco")
                    detCheque.Rows(k - 1)("CodBanco") = detFormaPago.Rows(i)("CodBanco")
                    detCheque.Rows(k - 1)("DesBanco") = detFormaPago.Rows(i)("DesBanco")
                    detCheque.Rows(k - 1)("NumeroCheque") = detFormaPago.Rows(i)("NumeroCheque")
                    detCheque.Rows(k - 1)("Moneda") = detFormaPago.Rows(i)("Moneda")
                    detCheque.Rows(k - 1)("CodMoneda") = detFormaPago.Rows(i)("CodMoneda")
                    detCheque.Rows(k - 1)("Cotizacion1") = detFormaPago.Rows(i)("Cotizacion1")
                    detCheque.Rows(k - 1)("Cotizacion2") = detFormaPago.Rows(i)("Cotizacion2")
                    detCheque.Rows(k - 1)("Importe") = detFormaPago.Rows(i)("Importe")
                    detCheque.Rows(k - 1)("ImpRecibo") = detFormaPago.Rows(i)("ImpRecibo")
                    detCheque.Rows(k - 1)("Vencimiento") = detFormaPago.Rows(i)("Vencimiento")
                    detCheque.Rows(k - 1)("Beneficiario") = detFormaPago.Rows(i)("Beneficiario")
                    detCheque.Rows(k - 1)("CodTipoFP") = detFormaPago.Rows(i)("CodTipoPago")
                    totalCH = totalCH + detCheque.Rows(k - 1)("ImpRecibo")
                ' Any other payment type counts only toward SubTotal. It adds no cheque row and
                ' nothing to totalCH.
                Case Else
            End Select
        Next
        ' The grid is styled first and then bound to the table by its name in myDataSet.
        Call MakeStyleCheque()
        DgCheque.DataSource = myDataSet.tables("detCheque")
        ' The receipt's amount (TxtMoneda1) is converted implicitly to Decimal. Blank or
        ' non-numeric text throws here, after detCheque has already been filled.
        vlTotal = Me.TxtMoneda1.Text
        ' Diferencia is the non-cheque part of the payments. Example: SubTotal 1500 with 600 in
        ' cheques gives 900, and a receipt amount of 1000 then leaves vlTotal at 100.
        Diferencia = SubTotal - totalCH
        vlTotal = vlTotal - Diferencia
        Diferente = totalCH - vlTotal
        Diferente = 0
        ' Example: SubTotal 1500 and TxtMoneda1 1000 give TotaFinal 500, because Diferente is always
        ' 0 at this point.
        TotaFinal = ((SubTotal - Me.TxtMoneda1.Text) + Diferente)
        ' TxtMoneda7 shows the sum of all lines. TxtMoneda8 shows how far that sum exceeds the
        ' receipt amount, which is negative when the payments fall short (800 against 1000 gives
        ' -200). TxtMoneda10 shows the cheque total.
        Me.TxtMoneda7.TextoText(SubTotal)
        Me.TxtMoneda8.TextoText(TotaFinal)
        Me.TxtMoneda10.TextoText(totalCH)
    End Sub
    ''' <summary>
    ''' Clicking the payment grid hit-tests the pointer position, stores column 0 of that row in
    ''' LineaFP, highlights the row and loads it through CargarLineaFP. Any exception thrown along
    ''' the way is caught and ignored, so a click that does not resolve to a readable row shows no
    ''' error.
    ''' </summary>
    Private Sub dgformas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgformas.MouseUp
        Try
            Dim Ig As DataGrid = CType(sender, DataGrid)
            Dim hti As DataGrid.HitTestInfo = Ig.HitTest(e.X, e.Y)
            Me.LineaFP = (Me.dgformas.Item(hti.Row, 0))
            Me.dgformas.Select(hti.Row)
            Call CargarLineaFP()
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Branch box. Enter moves focus to TextBox3. An asterisk opens the branch search, but only
    ''' while cmdGrabar is enabled.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox3.Focus()
        End If
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            Call MdBuscador.Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "", False)
            ' A key of 0 means the search ended without a choice, so the box and Label9 keep what
            ' they had.
            If MdBuscador.Campo_clave_tablas = 0 Then
            Else
                TextBox2.Tag = MdBuscador.Campo_clave_tablas
                Me.TextBox2.Text = MdBuscador.Campo_numero_tablas
                Me.Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        'PARA DESPLAZARSE CON LAS TECLAS (fLECHA ARRIBA O FLECHA ABAJO)
        Select Case e.KeyCode
            Case Keys.Up        'ARRIBA
                Me.TextBox51.Focus()
            Case Keys.Down        'ABAJO
                Me.TextBox3.Focus()
            Case Else           'LAS DEMAS TECLAS NO REALIZAN NINGUNA FUNCION
        End Select
    End Sub
    ''' <summary>
    ''' Checks the typed branch number for the current company, fills Label9 through the shared
    ''' helper and shows the message the helper returns.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Me.Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox2, Me.Label9,
                                                                   "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL",
                                                                   "NUMSUCURSAL", Principal.EmpCodigo))
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox4.Focus()
        End If
        If KeyAscii = 42 And Me.cmdGrabar.Enabled = True Then
            ' The supplier search shows surname and name joined by a comma, with the RUC as an
            ' extra column.
            Call MdBuscador.Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+','+RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "", False)
            If MdBuscador.Campo_clave_tablas = 0 Then
            Else
                TextBox3.Tag = MdBuscador.Campo_clave_tablas
                Me.TextBox3.Text = MdBuscador.Campo_numero_tablas
                Me.Label10.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+','+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        'PARA DESPLAZARSE CON LAS TECLAS (fLECHA ARRIBA O FLECHA ABAJO)
        Select Case e.KeyCode
            Case Keys.Up        'ARRIBA
                Me.TextBox2.Focus()
            Case Keys.Down        'ABAJO
                Me.TextBox4.Focus()
            Case Else           'LAS DEMAS TECLAS NO REALIZAN NINGUNA FUNCION
        End Select
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' After validation, Label10 shows surname and name joined by a space, while the asterisk
        ' lookup joins them with a comma.
        Me.Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox3, Me.Label10,
                                                                   "CODPROVEEDOR", "PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)",
                                                                   "NUMPROVEEDOR", Principal.EmpCodigo))
        ' A blank supplier is rejected only in edit mode, and focus is sent back to the box.
        If Me.cmdGrabar.Enabled = True Then
            If Me.TextBox3.Text.Trim = "" Then
                Mensaje("Ingrese un Proveedor")
                Me.TextBox3.Focus()
            Else
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Date box. It accepts only digits, slash, backspace, Enter and asterisk, and inserts slashes
    ''' as the user types.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Numeros As Object = "0123456789/" & Chr(8) & vbCr & Chr(42)
        ' Any character outside the allowed set is dropped through KeyAscii 0 and e.Handled.
        If InStr(Numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' The slash is appended before the typed character. Example: with "12" in the box,
            ' typing 0 gives "12/0". Backspace, a typed slash and Enter add none.
            If Not KeyAscii = 8 And KeyAscii <> 47 And KeyAscii <> 13 And (TextBox9.Text.Length = 2 Or TextBox9.Text.Length = 5) Then
                TextBox9.AppendText("/")
            End If
            ' Enter moves focus on to the currency box, TextBox6.
            If KeyAscii = 13 Then
                Me.TextBox6.Focus()
            End If
            ' An asterisk replaces the text with today's date in the current culture's short date
            ' format, and the key itself is consumed.
            If KeyAscii = 42 Then
                TextBox9.Text = Now.ToShortDateString
                Mensaje("Fecha de hoy")
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Voucher number box. Only digits, backspace, Enter and asterisk get through, and Enter moves
    ''' focus to the date box.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Numeros As Object = "0123456789" & Chr(8) & vbCr & Chr(42)
        If InStr(Numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox9.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        'PARA DESPLAZARSE CON LAS TECLAS (fLECHA ARRIBA O FLECHA ABAJO)
        Select Case e.KeyCode
            Case Keys.Up        'ARRIBA
                Me.TextBox4.Focus()
            Case Keys.Down        'ABAJO
                Me.TextBox9.Focus()
            Case Else           'LAS DEMAS TECLAS NO REALIZAN NINGUNA FUNCION
        End Select
    End Sub
    ''' <summary>
    ''' In edit mode this requires both a voucher number and a voucher type. It then looks for an
    ''' existing RALTETIX record with this supplier, type and number.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Dim i As Long
        Dim cadena As String = ""
        If Me.cmdGrabar.Enabled Then
            If Me.TextBox5.Text.Length = 0 Then
                Me.Mensaje("El Numero del Comprobante no puede quedar en blanco")
                Me.TextBox5.Focus()
                Exit Sub
            End If
            If Me.TextBox4.Text.Length = 0 Then
                Me.Mensaje("Ingrese el Tipo de comprobante")
                Me.TextBox4.Focus()
                Exit Sub
            End If
            ' The supplier and type keys come from the Tags set by the lookups. The filter text
            ' ends at the NUMCOMPROBANTE column, and the trimmed number is passed separately as
            ' the value.
            i = sentFuncion.Validar_Tabla("CODRALTETIX", "RALTETIX", _
                                    "CODPROVEEDOR =  " & Val(Me.TextBox3.Tag) & " AND CODCOMPROBANTE = " & Val(Me.TextBox4.Tag) & " AND NUMCOMPROBANTE ", _
                                   Me.TextBox5.Text.Trim, Principal.EmpCodigo)
            ' The Tag keeps the found record's key, or 0 when the voucher is new.
            Me.TextBox5.Tag = i
            If i = 0 Then
                Call Mensaje("Codigo Nuevo!!!")
            Else
                ' An existing voucher is loaded only while the button caption is "&Grabar". Its
                ' key goes into TextBox1 and EncontrarPago loads it from there.
                If Me.cmdGrabar.Text = "&Grabar" Then
                    Me.TextBox1.Text = i
                    If Me.cmdGrabar.Enabled Then Call Mensaje("Comprobante ya Existe..!!!")
                    Call EncontrarPago(Me.TextBox1.Text)
                End If
            End If
        Else

        End If
    End Sub
    ''' <summary>
    ''' A non-empty text that is not a date gets a warning. The closing-date check after it runs on
    ''' every validation, including empty or invalid text, and clears the box when it fails.
    ''' </summary>
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        If Me.TextBox9.Text.Trim <> "" Then
            If IsDate(Me.TextBox9.Text) = False Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                Me.TextBox9.Focus()
            End If
        End If
        If Principal.ControlFechaCierre(Me.TextBox9.Text) = False Then
            Call Mensaje("Verifique la Fecha ingresada, debe ser mayor a la Fecha de Cierre actual")
            Me.TextBox9.Text = ""
            Me.TextBox9.Focus()
        Else
        End If
    End Sub
    ''' <summary>
    ''' Currency box. Enter moves focus to TxtMoneda25. An asterisk opens the currency search while
    ''' cmdGrabar is enabled.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TxtMoneda25.Focus()
        End If
        If KeyAscii = 42 And Me.cmdGrabar.Enabled = True Then
            Call MdBuscador.Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "", False)
            If MdBuscador.Campo_clave_tablas = 0 Then
            Else
                TextBox6.Tag = MdBuscador.Campo_clave_tablas
                Me.TextBox6.Text = MdBuscador.Campo_numero_tablas
                Me.Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        'PARA DESPLAZARSE CON LAS TECLAS (fLECHA ARRIBA O FLECHA ABAJO)
        Select Case e.KeyCode
            Case Keys.Up        'ARRIBA
                Me.TextBox9.Focus()
            Case Keys.Down        'ABAJO
                Me.TxtMoneda25.Focus()
            Case Else           'LAS DEMAS TECLAS NO REALIZAN NINGUNA FUNCION
        End Select
    End Sub
    ''' <summary>
    ''' Label12 is cleared first, so a description from an earlier currency does not stay when the
    ''' new code is not found.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If Me.cmdGrabar.Enabled Then
            Me.Label12.Text = ""
            Dim i As Long = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", _
                                    "NUMMONEDA", Me.TextBox6.Text, Principal.EmpCodigo)
            ' A key of 0 means no currency has that number, and focus goes back to the box.
            Me.TextBox6.Tag = i
            If i = 0 Then
                Call Mensaje("Codigo no existe...Verifique!!!")
                Me.TextBox6.Focus()
            Else
                Dim sDesMoneda = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox6.Text, Principal.EmpCodigo)
                ' The currency symbol is stored in SimboloMonedaRecibo and appended to the
                ' captions of the rate, amount, total and difference labels.
                Me.SimboloMonedaRecibo = sentFuncion.Descripcion_Tabla("SIMBOLO", "MONEDA", "NUMMONEDA", Me.TextBox6.Text, Principal.EmpCodigo)
                Me.Label12.Text = sDesMoneda
                Me.Label59.Text = "Cotización1 " & SimboloMonedaRecibo
                Me.Label25.Text = "Importe  " & SimboloMonedaRecibo
                Me.label30.Text = "Total  " & Me.SimboloMonedaRecibo
                Me.Label14.Text = "Diferencia  " & Me.SimboloMonedaRecibo
                Call MonedaCotizacionRecibo()
                Me.cantdecimalRecibo = DecimalMoneda(Me.TextBox6.Tag)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Voucher type box. Enter moves focus to the voucher number box. An asterisk opens the
    ''' voucher-type search while cmdGrabar is enabled.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox5.Focus()
        End If
        If KeyAscii = 42 And Me.cmdGrabar.Enabled = True Then
            Call MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "", False)
            If MdBuscador.Campo_clave_tablas = 0 Then
            Else
                TextBox4.Tag = MdBuscador.Campo_clave_tablas
                Me.TextBox4.Text = MdBuscador.Campo_numero_tablas
                Me.Label11.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        'PARA DESPLAZARSE CON LAS TECLAS (fLECHA ARRIBA O FLECHA ABAJO)
        Select Case e.KeyCode
            Case Keys.Up        'ARRIBA
                Me.TextBox3.Focus()
            Case Keys.Down        'ABAJO
                Me.TextBox5.Focus()
            Case Else           'LAS DEMAS TECLAS NO REALIZAN NINGUNA FUNCION
        End Select
    End Sub
    ''' <summary>
    ''' Checks the typed voucher-type number through the shared helper, which fills Label11 and
    ''' returns the message shown.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Me.Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox4, Me.Label11,
                                                                  "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE",
                                                                  "NUMTIPOCOMPRO", Principal.EmpCodigo))
    End Sub
    ''' <summary>
    ''' From here to TxtMoneda2, Enter moves focus along the amount boxes and then to
    ''' CheckedListBox1.
    ''' </summary>
    Private Sub TxtMoneda25_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda25.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TxtMoneda26.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda26_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda26.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TxtMoneda1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TxtMoneda2.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.CheckedListBox1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Checks the payment line's amount, but only in edit mode.
    ''' </summary>
    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        Dim Imp As Decimal
        If Me.cmdGrabar.Enabled = True Then
            ' An empty box or an amount of zero or less ends here, with focus back on the box.
            If Me.TxtMoneda4.Text.Length = 0 Then
                Me.Mensaje("Ingrese Importe")
                TxtMoneda4.Focus()
                Exit Sub
            End If
            Imp = Me.TxtMoneda4.Text
            If Imp <= 0 Then
                Me.Mensaje("Importe no puede ser menor a cero")
                TxtMoneda4.Focus()
                Exit Sub
            End If
            ' Only a filled, positive amount gets as far as verificaformapago.
            Call Me.verificaformapago()
        Else
        End If
    End Sub
End Class
