' Sets up the supplier payment grid's columns and handles the four text boxes that pick purchase
' invoices (TextBox11, TextBox12) and payment orders (TextBox13, TextBox15). Each box's KeyPress
' handler drops characters outside a fixed whitelist. Enter moves focus along the chain TextBox13
' → TextBox15 → TextBox11 → TextBox12 → cmdMostrar. An asterisk opens a Buscar_Tabla search, whose
' choice is read back from the shared Campo_clave_tablas value. Each Validated handler checks a
' non-blank entry with sentfuncion.Validar_Tabla, then clears the box and refocuses it when no
' match is found.
Partial Public Class SupplierPaymentForm
    Inherits System.Windows.Forms.Form

    '********************************************************************
    ' MakeDGStyle
    '********************************************************************
    Public Sub MakeDGStyle()
        ' Rebuilds DataGridView1's columns from scratch: one check box column, then thirteen text
        ' columns. Each column's Name and DataPropertyName match, so cells bind to the source
        ' columns of the same name and code can reach them by that name.
        Dim TextCol As DataGridViewTextBoxColumn
        Dim dCol As DataGridViewTextBoxColumn
        Dim Chk As DataGridViewCheckBoxColumn

        ' Clearing first lets this method run more than once without stacking duplicate columns.
        DataGridView1.Columns.Clear()

        ' All columns are built as fresh instances on every call, because a column object can
        ' belong to only one grid column collection at a time.
        Chk = New DataGridViewCheckBoxColumn
        dCol = New DataGridViewTextBoxColumn
        TextCol = New DataGridViewTextBoxColumn
        Dim TextCol1 As New DataGridViewTextBoxColumn
        Dim TextCol2 As New DataGridViewTextBoxColumn
        Dim TextCol3 As New DataGridViewTextBoxColumn
        Dim TextCol4 As New DataGridViewTextBoxColumn
        Dim TextCol5 As New DataGridViewTextBoxColumn
        Dim TextCol6 As New DataGridViewTextBoxColumn
        Dim TextCol7 As New DataGridViewTextBoxColumn
        Dim TextCol8 As New DataGridViewTextBoxColumn
        Dim TextCol9 As New DataGridViewTextBoxColumn
        Dim TextCol10 As New DataGridViewTextBoxColumn
        Dim TextCol11 As New DataGridViewTextBoxColumn

        ' The "Va al txt" check box stores the strings "1" and "0" rather than Boolean values, so
        ' the bound source column is expected to hold those strings.
        With Chk
            .DataPropertyName = "Va al txt"
            .FalseValue = "0"
            .Frozen = True
            .HeaderText = "Va al txt"
            .Name = "Va al txt"
            .Visible = True
            .TrueValue = "1"
        End With
        ' Only this column and the check box are frozen, and both are added first. DataGridView
        ' requires frozen columns to be the leftmost ones, so both stay in view while the user
        ' scrolls across the wider columns.
        With dCol
            .DataPropertyName = "Número_de_Factura"
            .Frozen = True
            .HeaderText = "Factura Nro"
            .Name = "Número_de_Factura"
            .Visible = True
        End With
        ' From here on, every column is unfrozen and scrolls horizontally.
        With TextCol
            .DataPropertyName = "CuentaDébito"
            .Frozen = False
            .HeaderText = "Cuenta Débito"
            .Name = "CuentaDébito"
            .Visible = True
        End With
        With TextCol1
            .DataPropertyName = "Monto_pago"
            .Frozen = False
            .HeaderText = "Monto a pagar"
            .Name = "Monto_pago"
            .Visible = True
        End With
        With TextCol2
            .DataPropertyName = "Monto_2do_pago"
            .Frozen = False
            .HeaderText = "Monto 2do pago"
            .Name = "Monto_2do_pago"
            .Visible = True
        End With
        With TextCol3
            .DataPropertyName = "Cuenta_Crédito"
            .Frozen = False
            .HeaderText = "Cuenta de Crédito"
            .Name = "Cuenta_Crédito"
            .Visible = True
        End With
        With TextCol4
            .DataPropertyName = "A_la_orden_de"
            .Frozen = False
            .HeaderText = "A la orden de "
            .Name = "A_la_orden_de"
            .Visible = True
        End With
        With TextCol5
            .DataPropertyName = "Número_documento"
            .Frozen = False
            .HeaderText = "Número de documento "
            .Name = "Número_documento"
            .Visible = True
        End With
        With TextCol6
            .DataPropertyName = "Fecha_de_pago"
            .Frozen = False
            .HeaderText = "Fecha de pago"
            .Name = "Fecha_de_pago"
            .Visible = True
        End With
        With TextCol7
            .DataPropertyName = "Tipo_Pago"
            .Frozen = False
            .HeaderText = "Tipo de Pago "
            .Name = "Tipo_Pago"
            .Visible = True
        End With
        With TextCol8
            .DataPropertyName = "Tipo_de_Factura"
            .Frozen = False
            .HeaderText = "Tipo de Factura"
            .Name = "Tipo_de_Factura"
            .Visible = True
        End With
        With TextCol9
            .DataPropertyName = "Banco"
            .Frozen = False
            .HeaderText = "Banco "
            .Name = "Banco"
            .Visible = True
        End With
        With TextCol10
            .DataPropertyName = "Referencia"
            .Frozen = False
            .HeaderText = "Referencia"
            .Name = "Referencia"
            .Visible = True
        End With
        With TextCol11
            .DataPropertyName = "Comentario"
            .Frozen = False
            .HeaderText = "Comentario"
            .Name = "Comentario"
            .Visible = True
        End With
        ' The array order sets the display order. Moving an unfrozen column ahead of Chk or dCol
        ' would break the leftmost-frozen layout.
        DataGridView1.Columns.AddRange(New DataGridViewColumn() {Chk, dCol, TextCol, _
                                                                TextCol1, TextCol2, _
                                                                TextCol3, TextCol4, _
                                                                TextCol5, TextCol6, _
                                                                TextCol7, TextCol8, _
                                                                TextCol9, TextCol10, _
                                                                TextCol11})

        ' With fourteen columns the grid is usually wider than the control, so both scroll bars
        ' are enabled.
        DataGridView1.ScrollBars = ScrollBars.Both

    End Sub

    ''' <summary>
    ''' Filters keys typed into the first purchase-invoice box. Enter moves focus to TextBox12, and
    ''' an asterisk opens a purchase search instead of being typed.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' The whitelist holds letters including Spanish accented ones and ñ, digits, / & # @,
        ' backspace (8), Enter (13), space and the asterisk. Any other key is discarded.
        Dim Caracteres As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " *"
        ' InStr returns 0 when the key is not in the whitelist. For example, typing % gives 0,
        ' KeyAscii becomes 0, and the key is swallowed further down.
        If InStr(CStr(Caracteres), CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            ' The Enter key itself is not marked as handled, because KeyAscii stays 13.
            TextBox12.Focus()
        End If

        ' 42 is the asterisk. It reaches this point only because it is in the whitelist.
        If KeyAscii = 42 Then
            ' The search lists purchases as voucher type plus purchase number. It also shows the
            ' supplier's surname and name, the purchase date formatted by SQL Server style 103
            ' (dd/mm/yyyy), and the payment order number, with NULL shown as 0.
            Buscar_Tabla("TIPOCOMPROBANTE TC, COMPRAS C, PROVEEDOR P", "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(C.NUMCOMPRA)", "C.CODCOMPRA", "RTRIM(C.NUMCOMPRA)", _
                "Buscar Compras", "TC.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODPROVEEDOR = P.CODPROVEEDOR " & _
                " AND  C.CODEMPRESA = ", _
                "", "", "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)", "Proveedor", "CONVERT(VARCHAR(10),C.FECHACOMPRA,103)", "Fecha", "RTRIM(ISNULL(C.NROORDEN,0))", "Orden Pago", "", "", "")
            ' A key of 0 after the search is treated as no selection, which empties the box and
            ' resets its Tag.
            If Campo_clave_tablas = 0 Then
                TextBox11.Tag = 0
                TextBox11.Text = ""
            Else
                TextBox11.Tag = Campo_clave_tablas
                ' Tag keeps the chosen CODCOMPRA key, while Text shows that purchase's NUMCOMPRA
                ' looked up for the current company. Typing by hand changes only Text.
                TextBox11.Text = sentfuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            ' Zeroing KeyAscii keeps the asterisk out of the text after the search.
            KeyAscii = 0
        End If

        ' Any key zeroed above, whether rejected or the asterisk, is cancelled here through
        ' e.Handled.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged

    End Sub

    Private Sub TextBox13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox13.TextChanged

    End Sub

    ''' <summary>
    ''' Runs after focus leaves the box. The typed purchase number is checked against NUMCOMPRA in
    ''' COMPRAS for the company in EmpCodigo.
    ''' </summary>
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        Dim mens As String

        ' A blank or all-space entry is accepted without a lookup, so the field may be left empty.
        If TextBox11.Text.Trim.Length > 0 Then
            ' Validar_Tabla returning 0 is handled as "not found".
            If sentfuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox11.Text, EmpCodigo) = 0 Then
                mens = "Factura no encontrada"
                Mensaje(mens)
                ' Clearing before refocusing means that leaving the box again passes the blank
                ' check, so the user is not trapped in a loop.
                TextBox11.Text = ""
                TextBox11.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox15_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox15.TextChanged

    End Sub

    ''' <summary>
    ''' Same check as TextBox11_Validated, applied to the second purchase-invoice box.
    ''' </summary>
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        Dim mens As String

        If TextBox12.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox12.Text, EmpCodigo) = 0 Then
                mens = "Factura no encontrada"
                Mensaje(mens)
                TextBox12.Text = ""
                TextBox12.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same filtering and purchase search as TextBox11_KeyPress, except that Enter ends the chain
    ''' by moving focus to cmdMostrar.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Caracteres As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " *"
        If InStr(CStr(Caracteres), CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If

        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE TC, COMPRAS C, PROVEEDOR P", "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(C.NUMCOMPRA)", "C.CODCOMPRA", "RTRIM(C.NUMCOMPRA)", _
                "Buscar Compras", "TC.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODPROVEEDOR = P.CODPROVEEDOR " & _
                " AND  C.CODEMPRESA = ", _
                "", "", "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)", "Proveedor", "CONVERT(VARCHAR(10),C.FECHACOMPRA,103)", "Fecha", "RTRIM(ISNULL(C.NROORDEN,0))", "Orden Pago", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox12.Tag = 0
                TextBox12.Text = ""
            Else
                TextBox12.Tag = Campo_clave_tablas
                TextBox12.Text = sentfuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    ''' <summary>
    ''' Same key filtering as the invoice boxes, but the asterisk searches payment orders and Enter
    ''' moves to TextBox15.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Caracteres As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " *"
        If InStr(CStr(Caracteres), CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            TextBox15.Focus()
        End If

        If KeyAscii = 42 Then
            ' Lists payment orders joined to their supplier. The list shows supplier name, order
            ' date (dd/mm/yyyy), concept and amount, formatted by STR with two decimals. NROORDEN
            ' is the returned key.
            Buscar_Tabla("ORDENPAGO OP INNER JOIN PROVEEDOR P ON OP.CODPROVEEDOR = P.CODPROVEEDOR", "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)", "NROORDEN", "RTRIM(OP.NROORDEN)", _
                "Buscar Orden de Pago", "OP.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),FECORDEN,103)", "Fecha", "RTRIM(CONCEPTO)", "Concepto", "LTRIM(RTRIM(STR(OP.IMPORTE,18,2)))", "Importe", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox13.Tag = 0
                TextBox13.Text = ""
            Else
                TextBox13.Tag = Campo_clave_tablas
                ' The key column here is NROORDEN itself, so the same value serves as both Tag and
                ' displayed text, with no description lookup.
                TextBox13.Text = Campo_clave_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same as TextBox13_KeyPress, but Enter moves focus on to TextBox11.
    ''' </summary>
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Caracteres As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " *"
        If InStr(CStr(Caracteres), CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            TextBox11.Focus()
        End If

        If KeyAscii = 42 Then
            Buscar_Tabla("ORDENPAGO OP INNER JOIN PROVEEDOR P ON OP.CODPROVEEDOR = P.CODPROVEEDOR", "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)", "NROORDEN", "RTRIM(OP.NROORDEN)", _
                "Buscar Orden de Pago", "OP.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),FECORDEN,103)", "Fecha", "RTRIM(CONCEPTO)", "Concepto", "LTRIM(RTRIM(STR(OP.IMPORTE,18,2)))", "Importe", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox15.Tag = 0
                TextBox15.Text = ""
            Else
                TextBox15.Tag = Campo_clave_tablas
                TextBox15.Text = Campo_clave_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Checks a non-blank payment order number against NROORDEN in ORDENPAGO for the company in
    ''' EmpCodigo. It clears and refocuses the box when Validar_Tabla returns 0.
    ''' </summary>
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        Dim mens As String

        If TextBox13.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("NROORDEN", "ORDENPAGO", "NROORDEN", TextBox13.Text, EmpCodigo) = 0 Then
                mens = "Orden de pago no encontrada"
                Mensaje(mens)
                TextBox13.Text = ""
                TextBox13.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same payment order check as TextBox13_Validated, applied to the second payment order box.
    ''' </summary>
    Private Sub TextBox15_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.Validated
        Dim mens As String

        If TextBox15.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("NROORDEN", "ORDENPAGO", "NROORDEN", TextBox15.Text, EmpCodigo) = 0 Then
                mens = "Orden de pago no encontrada"
                Mensaje(mens)
                TextBox15.Text = ""
                TextBox15.Focus()
            End If
        End If
    End Sub

End Class
