' Loads a payment order into the form's fields and drives keyboard entry on it. Loading binds each
' control to the first row of a DataSet built from the order number, which copies the row's values
' in, and then removes most of those bindings so the controls keep plain values. The KeyPress
' handlers drop characters missing from the accepted-character lists (StringNumero, StringCadena).
' In those handlers Enter moves focus along a fixed chain and '*' opens a lookup for branch,
' currency, supplier or purchase receipt. The lookups, through Buscar_Tabla, leave their pick in
' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas. The KeyDown handlers move
' focus with the Up and Down arrows, and the Validated handlers pass each check's result to
' Mensaje.
Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the order lookup over ORDENPAGO joined to PROVEEDOR, showing the supplier's name, the
    ''' order date in dd/mm/yyyy form (style 103) and the concept; the chosen order number comes
    ''' back in Campo_clave_tablas.
    ''' </summary>
    Public Sub Buscar()
        Buscar_Tabla("ORDENPAGO OP inner join PROVEEDOR P on OP.CODPROVEEDOR = P.CODPROVEEDOR", "rtrim(P.APELLIDO) + ' ' + rtrim(P.NOMBRE)", "NROORDEN", "NROORDEN", "Buscar Orden de Pago", "OP.CODEMPRESA = ", "", "", "convert(varchar(10), FECORDEN, 103)", "Fecha OP", "rtrim(OP.CONCEPTO)", "Concepto", "", "", "", "", "")
        ' A zero key means nothing was chosen, so the form is left as it was; otherwise the number
        ' is shown in TextBox1 and the whole order is loaded by that number.
        If Not Val(Campo_clave_tablas) = 0 Then
            TextBox1.Text = Val(Campo_clave_tablas)
            AsignarDataBindsBuscar(Val(Campo_clave_tablas))
        End If
    End Sub

    ''' <summary>
    ''' Only the NROORDEN column of ds is used, to put the order number in TextBox1; every other
    ''' field comes from DsMover, reloaded here by that number and the company code.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        LimpiarDatabinds()
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox8.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox10.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TextBox17.DataBindings.Clear()
        Me.TextBox18.DataBindings.Clear()
        Me.Label8.DataBindings.Clear()
        Me.Label15.DataBindings.Clear()
        ' This binding must come before the reload, because the reload reads the order number back
        ' out of TextBox1.Text.
        Me.TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.NROORDEN"))
        ' The old DsMover is released before being replaced; the controls bound to it had their
        ' bindings cleared just above.
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentOrdenPago.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)
        ' Code fields take the internal key in Tag and the visible number in Text, so later
        ' lookups and saves can use the key while the user sees the number.
        Me.TextBox2.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODSUCURSAL"))
        Me.TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMSUCURSAL"))
        Me.Label8.DataBindings.Add(New Binding("Text", DsMover, "Table.DESSUCURSAL"))
        Me.TextBox8.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))
        Me.TextBox8.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODMONEDA"))
        Me.TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.CONCEPTO"))
        Me.Label15.DataBindings.Add(New Binding("Text", DsMover, "Table.DESMONEDA"))
        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION1"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION2"))
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", DsMover, "Table.IMPORTE"))
        Me.TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.ESTADO"))
        Me.TextBox17.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPROVEEDOR"))
        Me.TextBox17.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPROVEEDOR"))
        Me.TextBox18.DataBindings.Add(New Binding("Text", DsMover, "Table.PROVEEDOR"))
        Me.Fecha2.DataBindings.Add(New Binding("Text", DsMover, "Table.FECORDEN"))
        ' Removing a binding leaves the value it already pushed into the control, so these fields
        ' keep the loaded order's data but no longer follow or write back to DsMover.
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        Label8.DataBindings.Clear()
        ' Each amount field is passed its own text once it is unbound, so it works on the plain
        ' loaded value.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        ' The detail lines are loaded only after the header fields, including the order number,
        ' are filled in.
        CargarDetalle()
        ' TextBox8, TextBox9, TextBox17 and TextBox18 are not among the fields cleared here or
        ' above, so they stay bound to DsMover until the next load clears them.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Loads an order straight from a known order number, as Buscar does; unlike AsignarDataBinds
    ''' it never binds TextBox1, since the caller has already set it, and it clears Fecha2 before
    ''' binding it.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox8.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox10.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TextBox17.DataBindings.Clear()
        Me.TextBox18.DataBindings.Clear()
        Me.Fecha2.DataBindings.Clear()
        Me.Label8.DataBindings.Clear()
        Me.Label15.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentOrdenPago.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)
        Me.TextBox2.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODSUCURSAL"))
        Me.TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMSUCURSAL"))
        Me.Label8.DataBindings.Add(New Binding("Text", DsMover, "Table.DESSUCURSAL"))
        Me.TextBox8.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))
        Me.TextBox8.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODMONEDA"))
        Me.TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.CONCEPTO"))
        Me.TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.ESTADO"))
        Me.Label15.DataBindings.Add(New Binding("Text", DsMover, "Table.DESMONEDA"))
        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION1"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION2"))
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", DsMover, "Table.IMPORTE"))
        Me.Fecha2.DataBindings.Add(New Binding("Text", DsMover, "Table.FECORDEN"))
        Me.TextBox17.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPROVEEDOR"))
        Me.TextBox17.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPROVEEDOR"))
        Me.TextBox18.DataBindings.Add(New Binding("Text", DsMover, "Table.PROVEEDOR"))
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        Label8.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        CargarDetalle()
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Drops the bindings of the header fields that must hold plain values once loaded; the
    ''' supplier, currency number and concept fields are not touched.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        TextBox1.DataBindings.Clear()
        Label8.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        Label15.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' sentencia para que solo se puedan ingresar numeros 
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        ' Any character missing from StringNumero is turned into code 0, which the Select below
        ' swallows; e.g. a letter becomes 0 and is never typed.
        If InStr(StringNumero, Chr(tecla)) = 0 Then tecla = 0 ' se verifica si el caracter es un numero 
        Select Case tecla
            ' Enter can only reach this case if Chr(13) is in StringNumero, because otherwise the
            ' check above has already turned it into 0.
            Case 13 ' el ENTER
                TextBox2.Focus()
            Case 0
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0 ' se verifica si el caracter es valido 
        Select Case tecla
            Case 13
                TextBox8.Focus()
            ' Code 42 is '*': it opens the branch lookup and is itself swallowed, so it never
            ' appears in the field.
            Case 42
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                ' A zero key means the lookup was closed with no choice, so the branch key, number
                ' and description are left unchanged.
                If Not Campo_clave_tablas = 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                e.Handled = True
            Case 0
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Same scheme as the branch field, for the currency: Enter goes to the first rate field and
    ''' '*' fills TextBox8 and Label15 from the currency lookup.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0 ' se verifica si el caracter es valido 
        Select Case tecla
            Case 13
                TxtMoneda1.Focus()
            Case 42
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                    Label15.Text = Campo_descripcion_tablas
                End If
                e.Handled = True
            Case 0
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' The concept field accepts only StringCadena characters, and Enter goes on to the receipt
    ''' field.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0 ' se verifica si el caracter es valido 
        Select Case tecla
            Case 13
                TextBox19.Focus()
            Case 0
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Supplier field: '*' fills the supplier's key (Tag), number and full name; the receipt lookup
    ''' later reads the key from this field's Tag.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0 ' se verifica si el caracter es valido 
        Select Case tecla
            Case 13
                TxtMoneda3.Focus()
            Case 42
                Buscar_Tabla("PROVEEDOR", "rtrim(APELLIDO) + ' ' + rtrim(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox17.Tag = Campo_clave_tablas
                    TextBox17.Text = Campo_numero_tablas
                    TextBox18.Text = Campo_descripcion_tablas
                End If
                e.Handled = True
            Case 0
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox19_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0 ' se verifica si el caracter es valido 
        Select Case tecla
            Case 13
                ' With an empty receipt field Enter skips the receipt's detail fields and goes
                ' straight to the save button.
                If TextBox19.Text.Length <> 0 Then
                    TxtMoneda7.Focus()
                Else
                    cmdGrabar.Focus()
                End If
            Case 42
                ' The supplier's key comes from TextBox17.Tag, so a supplier must be chosen first.
                ' The first part keeps purchases with no order number, or whose total equals what
                ' their detail rows with a positive balance add up to. The part after UNION ALL
                ' keeps purchases whose total is above the sum of their order detail amounts and
                ' at least the sum of their unpaid installments. Both parts leave out purchases
                ' already named as CODCOMPRA on an order, and both end with the company condition.
                ' As in any UNION, the second select must return as many columns as the lookup's
                ' own select.
                Dim cond_extra As String = "(isnull(C.NROORDEN, 0) = 0 or (C.TOTALCOMPRA - " _
                    & "(select sum(OPD.IMPORTE - OPD.SALDO) from  ORDENPAGODETALLE OPD " _
                    & "where OPD.SALDO > 0 and OPD.CODCOMPRA = C.CODCOMPRA and C.NROORDEN " _
                    & " is not null)) = 0) and C.CODCOMPRA not in(select O.CODCOMPRA from ORDENPAGO O where  " _
                    & "isnull(O.CODCOMPRA, 0) <> 0) and C.CODPROVEEDOR = " & TextBox17.Tag & " and C.CODEMPRESA = " & " " &
                    EmpCodigo _
                    & " union all select CODCOMPRA as CODIGO, C.NUMCOMPRA as NUMCODIGO, " _
                    & " rtrim(TC.DESCOMPROBANTE) as DESCRIPCION, convert(varchar(10), C.FECHACOMPRA, 103) as CAMPO1 " _
                    & " from COMPRAS C inner join TIPOCOMPROBANTE TC on C.CODCOMPROBANTE = TC.CODCOMPROBANTE " _
                    & " inner join MONEDA M on C.CODMONEDA = M.CODMONEDA where C.TOTALCOMPRA > (select suM(OPD.IMPORTE) " _
                    & " from ORDENPAGODETALLE OPD where OPD.CODCOMPRA = C.CODCOMPRA) and C.TOTALCOMPRA >= " _
                    & " (select sum(IMPORTECUOTA) from FACTURAPAGAR where CODCOMPRA = C.CODCOMPRA and SALDOCUOTA > 0) " _
                    & " and C.CODCOMPRA not in(select O.CODCOMPRA from ORDENPAGO O where isnull(O.CODCOMPRA, 0) <> 0) " _
                    & " and C.CODPROVEEDOR = " & TextBox17.Tag & " and C.CODEMPRESA = "
                ' The lookup lists each purchase with its receipt-type description, its number and
                ' its date in dd/mm/yyyy form, narrowed by the condition built above.
                Buscar_Tabla("COMPRAS C inner join TIPOCOMPROBANTE TC on C.CODCOMPROBANTE = TC.CODCOMPROBANTE inner join MONEDA M on C.CODMONEDA= M.CODMONEDA",
                "TC.DESCOMPROBANTE", "C.CODCOMPRA", "C.NUMCOMPRA", "Buscar Comprobante", cond_extra, "", "", "convert(varchar(10), C.FECHACOMPRA, 103)", "Fecha Compra", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    ' The key and number shown are fetched again from COMPRAS by the chosen
                    ' CODCOMPRA and the company code, rather than taken as the lookup returned
                    ' them.
                    TextBox19.Tag = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, EmpCodigo)
                    TextBox19.Text = sentFuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, EmpCodigo)
                    TxtMoneda7.Focus()
                End If
                e.Handled = True
            Case 0
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Not filtered by any character list; Enter just goes on to TxtMoneda4.
    ''' </summary>
    Private Sub TextBox22_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox22.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        Select Case tecla
            Case 13
                TxtMoneda4.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter moves on through the rate fields only while the save button is enabled, so an order
    ''' that cannot be saved keeps focus where it is.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        Select Case tecla
            Case 13
                If cmdGrabar.Enabled = True Then
                    TxtMoneda2.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Like TxtMoneda1, Enter goes on to the supplier field only while the save button is enabled.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        Select Case tecla
            Case 13
                If cmdGrabar.Enabled = True Then
                    TextBox17.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Like TxtMoneda1, Enter goes on to the concept field only while the save button is enabled.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        Select Case tecla
            Case 13
                If cmdGrabar.Enabled = True Then
                    TextBox9.Focus()
                End If
        End Select
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        Select Case tecla
            Case 13
                ' A blank TxtMoneda8 means the chosen receipt has no amount: the user is warned
                ' and sent back to the concept field instead of going on.
                If TxtMoneda8.Text.Trim = "" Then
                    Mensaje("Este comprobante no posee importe. Favor verificar....", Nothing)
                    TextBox9.Focus()
                Else
                    TxtMoneda8.Focus()
                End If
        End Select
    End Sub

    Private Sub TxtMoneda7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda7.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        Select Case tecla
            Case 13
                TextBox22.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter goes to Volcar1, and any character not in StringCadena is swallowed after the Select,
    ''' by the same code-0 rule as the other fields.
    ''' </summary>
    Private Sub TxtMoneda8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda8.KeyPress
        Dim tecla As Int16 = Asc(e.KeyChar) ' se establece el codigo ASCII del caracter presionado
        If InStr(StringCadena, Chr(tecla)) = 0 Then tecla = 0 ' se verifica si el caracter es valido 
        Select Case tecla
            Case 13
                Volcar1.Focus()
        End Select
        ' The Select has no Case 0, so rejected characters are swallowed by this check.
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys move focus up and down the same chain the Enter key follows, and e.Handled
    ''' stops the arrow from also acting inside the field.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up goes back to the order number and Down goes on to the currency field, matching the Enter
    ''' order.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up goes back to the amount field and Down goes on to the receipt field, matching the Enter
    ''' order.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox19.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up goes back to the second rate and Down goes on to the amount field.
    ''' </summary>
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down goes to the receipt's first detail field whether or not a receipt was entered, unlike
    ''' Enter.
    ''' </summary>
    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda7.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the receipt detail order: TxtMoneda7, then TextBox22, then TxtMoneda4, then
    ''' TxtMoneda8.
    ''' </summary>
    Private Sub TextBox22_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox22.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox19.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox22.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda8.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox19.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox22.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda8.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Whatever the order-number check returns is shown through Mensaje; the call also receives the
    ''' save button and the branch field.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(sentFuncion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "NROORDEN", "ORDENPAGO", "NROORDEN", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Checks the branch number against SUCURSAL for this company and fills Label8 with its
    ''' description, showing any message the check returns.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label8, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Checks the currency the same way, into Label15.
    ''' </summary>
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label15, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo), Nothing)
        ' DecimalMoneda and MonedaCotizacion run only after the currency has been checked, so both
        ' see the currency just entered.
        DecimalMoneda()
        MonedaCotizacion()
    End Sub

End Class
