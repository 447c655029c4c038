' Loads a stored credit note into the form and drives keyboard entry on its fields.
' AsignarDataBindsBuscar_tabla fetches one note by key and binds each control to the returned
' table so its values are copied in. It then removes those bindings, reformats the amounts,
' recalculates the totals and rebuilds the dependent data. The KeyPress handlers move focus on
' Enter along a fixed chain from TextBox17 through the amount boxes to cmdGrabar, filter
' characters, and open lookups on '*'. Each lookup reads the chosen key from Campo_clave_tablas
' once Buscar_Tabla returns. The KeyDown handlers let the Up and Down arrows step along parts of
' that chain.
Imports Funcion.Sentencias
Imports vb = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Drawing2D

Partial Public Class NotaCredito
    Inherits System.Windows.Forms.Form

#Region "EVENTOS DE LOS CONTROLES"

    ''' <summary>
    ''' Fills the form from the credit note with key parametro_busqueda. Bindings are used only to
    ''' copy column values into the controls and are removed again before the method ends, so the
    ''' controls are left holding plain values that the user can edit.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar_tabla(ByVal parametro_busqueda As Long)
        ' Clears every old binding first, because adding a second "Text" binding to a control that
        ' already has one raises an error.
        TextBox17.DataBindings.Clear() ' codigo
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox22.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label9.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label17.DataBindings.Clear()
        Label21.DataBindings.Clear()
        Label22.DataBindings.Clear()

        dsMoverNotasCredito.Dispose()
        dsMoverNotasCredito.Clear()

        ' DsRecorrerDescripcion receives Val(parametro_busqueda) together with EmpCodigo, and
        ' every binding below reads columns of its "Table".
        dsMoverNotasCredito = sentNotaCredito.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.NUMPROVEEDOR"))
        ' Sets the Tag to 0 before the "Tag" binding is added, so the Tag starts as a number and
        ' the binding then replaces it with CODPROVEEDOR. The same pattern repeats for TextBox3,
        ' TextBox4, TextBox5, TextBox13 and TextBox17.
        TextBox2.Tag = 0
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMoverNotasCredito, "Table.CODPROVEEDOR"))
        Label10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.PROVEEDOR"))
        TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.NUMTIPOCOMPRO"))
        TextBox3.Tag = 0
        TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMoverNotasCredito, "Table.CODCOMPROBANTE"))
        Label11.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.DESCOMPROBANTE"))
        TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.NUMMONEDA"))
        TextBox4.Tag = 0
        TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMoverNotasCredito, "Table.CODMONEDA"))
        Label16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.DESMONEDA"))
        ' Reads TextBox4.Tag right after its binding is added. This relies on the binding having
        ' already pushed CODMONEDA into the Tag.
        cantdecimalRecibo = DecimalMoneda(TextBox4.Tag)

        TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.NUMCOMPROBANTE"))
        TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.FECHACOMPROBANTE"))
        TextBox5.Tag = 0
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMoverNotasCredito, "Table.CODCOMPROBANTEREFERENCIA"))
        ' TextBox5 gets no "Text" binding. Its number is looked up from the bound
        ' CODCOMPROBANTEREFERENCIA instead, and a result of "0" is treated as no match and
        ' blanked.
        TextBox5.Text = sentFuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox5.Tag, EmpCodigo)
        If (TextBox5.Text = "0") Then TextBox5.Text = ""
        ' Looks up the description by the number just placed in TextBox5.Text, so it depends on
        ' the lookup on the previous lines. If that number was blanked, the lookup receives "".
        Label17.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox5.Text, EmpCodigo)
        If (Label17.Text = "0") Then Label17.Text = ""

        TextBox9.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.ESTADO"))
        TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.NUMCONCEPTO"))
        TextBox13.Tag = 0
        TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMoverNotasCredito, "Table.CODCONCEPTO"))
        Label21.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.DESCONCEPTO"))
        TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.CODCOMPRA"))
        TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.OBSERVACION"))
        TextBox12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.FECHACOMPRA"))
        TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.COTIZACION2"))
        TxtMoneda3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.TOTALDESCUENTO"))
        TxtMoneda6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.TOTALEXENTA"))
        TxtMoneda8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.TOTALIVA"))
        TxtMoneda9.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.TOTALGRAVADA"))

        TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.NUMSUCURSAL"))
        TextBox17.Tag = 0
        TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMoverNotasCredito, "Table.CODSUCURSAL"))
        Label9.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.DESSUCURSAL"))
        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.NUMCOMPRA"))
        TextBox22.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoverNotasCredito, "Table.CODRALTETIX"))

        ' Unbinds the amount boxes before their text is rewritten. This way the values that
        ' TextoSQL produces are no longer tied to the dataset columns.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        ' Passes each amount's own current text, as copied from the binding, back through
        ' TextoSQL. TxtMoneda7 is unbound but gets no TextoSQL call.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        ' Resets cuentacuota to 0 before totales runs over the freshly loaded amounts.
        cuentacuota = 0
        totales()
        ' Second round of clearing.
        TextBox17.DataBindings.Clear() ' codigo
        ' Removing the bindings does not reset Text or Tag, so every control keeps the value
        ' loaded above. Later edits no longer write back into dsMoverNotasCredito.
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox22.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label9.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label17.DataBindings.Clear()
        Label21.DataBindings.Clear()

        ' TextBox8 receives no binding in this method, so CrearTablaMIVA gets Val of whatever text
        ' TextBox8 already held. Val returns 0 for empty or non-numeric text.
        CrearTablaMIVA(Val(TextBox8.Text))
        CargarFacturaAfectada()
    End Sub

    ''' <summary>
    ''' Binds the purchase date, currency and exchange-rate controls to the first row of dtset's
    ''' "Table". Unlike the method above, it leaves these bindings in place.
    ''' </summary>
    Private Sub AsignarDatabindsDetalle(ByVal dtset As DataSet)
        Try
            TextBox12.DataBindings.Clear()
            TextBox4.DataBindings.Clear()
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            Label16.DataBindings.Clear()
            TextBox10.DataBindings.Clear()


            ' This binding uses "TABLE" in upper case, while the others use "Table".
            TextBox12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtset, "TABLE.FECHACOMPRA"))

            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtset, "Table.NUMMONEDA"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtset, "Table.CODMONEDA"))
            TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtset, "Table.CODCOMPRA"))
            TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtset, "Table.COTIZACION1"))
            ' TextoSQL runs right after each binding is added, on the text the binding has just
            ' pushed in.
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtset, "Table.COTIZACION2"))
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            Label16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtset, "Table.DESMONEDA"))

        Catch ex As Exception
            ' An error in any binding is shown with its full details. The Finally check below
            ' still runs afterwards.
            MessageBox.Show(ex.ToString)
        Finally
            ' Runs whether or not binding succeeded. The purchase counts as invalid only when the
            ' date and both rates are all blank, for example when dtset has no rows. One filled
            ' field is enough to skip the message.
            If TextBox12.Text.Trim.Length = 0 And TxtMoneda1.Text.Trim.Length = 0 And TxtMoneda2.Text.Trim.Length = 0 Then
                Mensaje("Factura no Valida...Verifique!!!")
                SeleccionaTexto(TextBox1)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Key codes throughout are characters: 42 is '*', 13 is Enter, 8 is Backspace and 0 is the
    ''' null character. Setting e.Handled stops the character from reaching the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        ' On '*', the search over COMPRAS is restricted to the provider in TextBox2.Tag and the
        ' voucher type in TextBox5.Tag. Val turns an empty Tag into 0.
        If key = 42 Then
            Dim dtsetasigna As New DataSet
            dtsetasigna.Dispose()
            dtsetasigna.Clear()
            Buscar_Tabla("COMPRAS", "CONVERT(VARCHAR(10),FECHACOMPRA,103)", "CODCOMPRA", "NUMCOMPRA", "Buscar Débito", "CODPROVEEDOR =" & Val(TextBox2.Tag) & " AND CODCOMPROBANTE =" & Val(TextBox5.Tag) & " AND CODEMPRESA = ")
            TextBox1.DataBindings.Clear()
            ' Reads the key that the search left in Campo_clave_tablas and binds TextBox1 to that
            ' purchase's NUMCODIGO. The raw key is also kept in TextBox1.Tag for later use.
            dtsetasigna = sentFuncion.DsRecorrerTabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, EmpCodigo)
            TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtsetasigna, "Table.NUMCODIGO"))
            TextBox1.Tag = Campo_clave_tablas
            e.Handled = True
        End If
        ' Enter moves to the purchase date, TextBox12, which is the next field in the chain.
        If key = 13 Then TextBox12.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim cadena As Short
        cadena = Asc(e.KeyChar)
        If cadena = 13 Then TextBox3.Focus()
        If cadena = 42 Then
            Dim dtsetasigna As New DataSet
            ' After the PROVEEDOR search, TextBox2 is rebound to the chosen provider's number. Its
            ' Tag is not updated here.
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", , , , "RUC", "Ruc")
            TextBox2.DataBindings.Clear()
            dtsetasigna.Dispose()
            dtsetasigna.Clear()
            dtsetasigna = sentFuncion.DsRecorrerTabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(Campo_clave_tablas), EmpCodigo)
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtsetasigna, "Table.NUMCODIGO"))
            ' Trims the padded value that the binding has just pushed into the box.
            TextBox2.Text = TextBox2.Text.Trim
            e.Handled = True
        End If
        If cadena = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim cadena As Short
        cadena = Asc(e.KeyChar)
        ' Enter goes on to TextBox6. On '*', the voucher-type search rebinds TextBox3 to the
        ' chosen number.
        If cadena = 13 Then TextBox6.Focus()
        If cadena = 42 Then
            Dim dtsetasigna As New DataSet
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante")
            TextBox3.DataBindings.Clear()
            dtsetasigna.Dispose()
            dtsetasigna.Clear()
            dtsetasigna = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(Campo_clave_tablas), EmpCodigo)
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtsetasigna, "Table.NUMCODIGO"))
            TextBox3.Text = TextBox3.Text.Trim
            e.Handled = True
        End If
        If cadena = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        ' On '*', a currency search rebinds TextBox4 to the chosen currency number. Enter then
        ' moves on to the first rate box, TxtMoneda1.
        If key = 42 Then
            Dim dtsetasigna As New DataSet
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda")
            TextBox4.DataBindings.Clear()
            dtsetasigna.Dispose()
            dtsetasigna.Clear()
            dtsetasigna = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(Campo_clave_tablas), EmpCodigo)
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtsetasigna, "Table.NUMCODIGO"))
            TextBox4.Text = TextBox4.Text.Trim
            e.Handled = True
        End If
        If key = 13 Then TxtMoneda1.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        ' The reference voucher type uses the same TIPOCOMPROBANTE search as TextBox3, but Enter
        ' moves on to the purchase number in TextBox1.
        If key = 13 Then TextBox1.Focus()
        If key = 42 Then
            Dim dtsetasigna As New DataSet
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante")
            TextBox5.DataBindings.Clear()
            dtsetasigna.Dispose()
            dtsetasigna.Clear()
            dtsetasigna = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(Campo_clave_tablas), EmpCodigo)
            TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtsetasigna, "Table.NUMCODIGO"))
            TextBox5.Text = TextBox5.Text.Trim
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        Dim listacaraceres As Object
        ' Allowlist for the voucher number: letters including ñ and accented vowels, digits, / & #
        ' @, Backspace, Enter and space. For example, '%' is not in the list, so key becomes 0 and
        ' the character is discarded.
        listacaraceres = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vb.Chr(8) & vb.Chr(13) & " "
        If InStr(listacaraceres, vb.Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then TextBox7.Focus()
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        Dim listacaraceres As Object
        ' Date entry accepts only digits, '/', Backspace, Enter, space and '*'. The '*' is not
        ' typed; it replaces the text with funFecha() and tells the user so.
        listacaraceres = "/0123456789" & vb.Chr(8) & vb.Chr(13) & " *"
        If InStr(listacaraceres, vb.Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then TextBox5.Focus()
            If key = 42 Then
                TextBox7.Text = funFecha()
                Mensaje("Fecha de hoy cargada como Fecha")
                e.Handled = True
            End If
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox12_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        Dim listacaraceres As Object

        ' Same date allowlist as TextBox7, but here '*' gets no special action, so it is accepted
        ' into the text. InStr is given e.KeyChar directly instead of Chr(key).
        listacaraceres = "/0123456789" & vb.Chr(8) & " " & "*" & vb.Chr(13)
        If InStr(listacaraceres, e.KeyChar) = 0 Then
            key = 0
        End If
        If key = 13 Then TextBox4.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        Dim listacaraceres As Object
        listacaraceres = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vb.Chr(8) & vb.Chr(13) & " " & "*"
        If InStr(listacaraceres, vb.Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then TextBox2.Focus()
            ' Sets key to 0 so that the '*' is swallowed by the check at the end. The Tag, number
            ' and Label9 description are then filled from the key chosen in the SUCURSAL search.
            If key = 42 Then
                key = 0
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal")
                TextBox17.Tag = Val(Campo_clave_tablas)
                TextBox17.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
                Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
            End If
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        ' Enter moves from the first rate to the second rate, and from there to TxtMoneda6.
        If key = 13 Then TxtMoneda2.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        If key = 13 Then TxtMoneda6.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        If key = 13 Then TxtMoneda8.Focus()
        ' KeyPress fires before the character enters the box, so totales sees the text as it was
        ' before this keystroke. For example, typing "5" after "1" totals with "1", and the total
        ' catches up on the next key.
        totales()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda6_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        If key = 13 Then TxtMoneda9.Focus()
        ' Recalculates on every key, with the same one-keystroke lag as TxtMoneda3. Enter moves on
        ' to TxtMoneda9.
        totales()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda7_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda7.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        ' Enter leaves the amount boxes for the concept field, TextBox13.
        If key = 13 Then TextBox13.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda8_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda8.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        ' Enter moves to TxtMoneda7 after totales runs. The order of the lines does not change the
        ' totals, because they are computed before the key is applied.
        If key = 13 Then TxtMoneda7.Focus()
        totales()
        If key = 0 Then e.Handled = True


    End Sub

    Private Sub TxtMoneda9_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda9.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)
        If key = 13 Then TxtMoneda3.Focus()
        ' On '*', opens frmmagicIVA with the current mIVA table and the decimal count passed
        ' through its Tag. The results are applied only if the dialog returns OK.
        If key = 42 Then
            Dim frmmIVA As New frmmagicIVA
            frmmIVA.mIva = mIVA
            frmmIVA.Tag = candecimales
            frmmIVA.ShowDialog()
            If frmmIVA.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim TotalIva As Parametros = frmmIVA.ImporteTotal
                ' A zero tax total leaves TxtMoneda8 unchanged. Otherwise the value is rounded to
                ' candecimales places with Math.Round's default banker's rounding, so 12.345 with
                ' 2 decimals becomes 12.34.
                If TotalIva.TotalImpuesto <> 0 Then
                    TxtMoneda8.Text = TotalIva.TotalImpuesto
                    Dim importe As Decimal
                    importe = TxtMoneda8.Text
                    importe = Math.Round(importe, candecimales)
                    TxtMoneda8.TextoText(importe)
                End If
                If TotalIva.TotalGrabada <> 0 Then
                    TxtMoneda9.Text = TotalIva.TotalGrabada
                    Dim importe As Decimal
                    importe = TxtMoneda9.Text
                    importe = Math.Round(importe, candecimales)
                    TxtMoneda9.TextoText(importe)
                    ' The mIVA table is replaced only when the taxed total is non-zero. A dialog
                    ' result that carries only tax keeps the previous table.
                    mIVA = TotalIva.MagicIVATable
                End If
            End If
            ' The dialog is disposed after its results have been read, on both the OK and the
            ' cancel path.
            frmmIVA.Dispose()
        End If
        totales()
        If key = 0 Then e.Handled = True

    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim cadena As Short
        cadena = Asc(e.KeyChar)
        If cadena = 13 Then TextBox14.Focus()
        If cadena = 42 Then
            Dim dtsetasigna As New DataSet
            dtsetasigna.Dispose()
            dtsetasigna.Clear()
            TextBox13.DataBindings.Clear()
            Label21.DataBindings.Clear()
            Buscar_Tabla("PAGONCCONCEPTO", "DESCONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "Buscar Concepto")
            ' The chosen concept key goes into the Tag first, and the number binding is built from
            ' that Tag.
            TextBox13.Tag = Campo_clave_tablas
            dtsetasigna = sentFuncion.DsRecorrerTabla("NUMCONCEPTO", "PAGONCCONCEPTO", "CODCONCEPTO", Val(TextBox13.Tag), EmpCodigo)
            TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtsetasigna, "Table.NUMCODIGO"))
            ' The description is looked up by the number just bound into TextBox13.Text. A "0"
            ' result means there was no match and is shown as blank.
            Label21.Text = sentFuncion.Descripcion_Tabla("DESCONCEPTO", "PAGONCCONCEPTO", "NUMCONCEPTO", TextBox13.Text, EmpCodigo)
            If Label21.Text = "0" Then Label21.Text = ""
            e.Handled = True
        End If
        If cadena = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox14_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim cadena As Short
        cadena = Asc(e.KeyChar)
        ' Enter ends the chain on the save button. Other keys pass through unfiltered.
        If cadena = 13 Then cmdGrabar.Focus()
    End Sub

    Private Sub TextBox14_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.GotFocus
        ' Places the caret after the trimmed text, so trailing spaces stay after it. For example,
        ' "abc  " puts the caret at position 3.
        TextBox14.SelectionStart = TextBox14.Text.Trim.Length
    End Sub

#End Region

    ''' <summary>
    ''' The arrow keys walk the chain in both directions: TextBox5, TextBox1, TextBox12.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox12.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up returns to the first field, TextBox17, and Down goes on to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up goes back to TextBox2 and Down goes on to TextBox6, matching the order that Enter
    ''' follows.
    ''' </summary>
    Private Sub TextBox3_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up goes back to the purchase date and Down goes on to the first rate, TxtMoneda1.
    ''' </summary>
    Private Sub TextBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub

End Class
