' Handles keyboard entry and code lookups for the form's catalog-coded fields. Up and Down arrows
' and Enter move focus along fixed chains of boxes, and the last chain ends at the save button.
' Typing an asterisk opens Buscar_Tabla on the field's table, then copies the picked values from
' the shared Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas into the box's
' Tag, its Text and a neighbouring label. On leaving a box, the Validated handlers uppercase the
' typed number and check it with Validar_Tabla for EmpCodigo. They store the returned code in Tag
' and show the text from Descripcion_Tabla, or warn and refocus when the code is zero.
Imports System.Data
Imports Reportes
Imports System.Data.SqlClient

Partial Public Class ActivoFijo_
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Arrow keys walk the first chain in this order: TextBox3, TextBox9, TextBox8, TextBox7,
    ''' TextBox5.
    ''' </summary>
    Private Sub TextBox9_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox9.KeyDown
        If e.KeyCode = Keys.Down Then TextBox8.Focus()
        If e.KeyCode = Keys.Up Then TextBox3.Focus()
    End Sub
    Private Sub TextBox8_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Down Then TextBox7.Focus()
        If e.KeyCode = Keys.Up Then TextBox9.Focus()
    End Sub

    Private Sub TextBox8_TextChanged(sender As Object, e As EventArgs) Handles TextBox8.TextChanged

    End Sub

    ''' <summary>
    ''' Enter (13) moves on and asterisk (42) opens the TIPOCOMPROBANTE search. After Buscar_Tabla
    ''' returns, the shared Campo_clave_tablas is read. A zero value means nothing was picked and
    ''' leaves the box untouched. Otherwise key, number and description are copied into Tag, Text
    ''' and Label16.
    ''' </summary>
    Private Sub TextBox8_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox7.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox8.Tag = Campo_clave_tablas
                TextBox8.Text = Campo_numero_tablas
                Label16.Text = Campo_descripcion_tablas
            End If
            ' Marks the asterisk handled so it is never typed into the box, whether or not a row
            ' was picked.
            e.Handled = True
        End If
        ' A null character (code 0) is swallowed.
        If ka = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Unlike the Validated handlers further down, this one does not check whether cmdGrabar is
    ''' enabled. An empty box is skipped so the field can be left blank. Otherwise Label16 is
    ''' cleared before the lookup, so a stale description never stays beside a rejected code.
    ''' </summary>
    Private Sub TextBox8_Validated(sender As Object, e As EventArgs) Handles TextBox8.Validated
        Dim Codigo As Long
        If Me.TextBox8.Text.Length = 0 Then Exit Sub
        Me.TextBox8.Text = Me.TextBox8.Text.ToUpper
        Label16.Text = ""
        Codigo = Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox8.Text, EmpCodigo)
        ' Tag takes the result even when it is zero, so a failed lookup also drops any key an
        ' earlier search put there.
        TextBox8.Tag = Codigo
        If Codigo = 0 Then
            Call Mensaje("Codigo no existe...Verifique!!!")
            ' Focus goes back to the box so the user corrects the code; Tag stays 0 and Label16
            ' stays empty.
            TextBox8.Focus()
        Else
            Dim valor_3 As String
            ' Uses the same table, number column, uppercased text and EmpCodigo as the validation,
            ' so the description matches the code just stored in Tag.
            valor_3 = Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox8.Text, EmpCodigo)
            Label16.Text = valor_3

        End If
    End Sub
    ''' <summary>
    ''' TextBox7 has no asterisk search; Enter and Down both lead to TextBox5.
    ''' </summary>
    Private Sub TextBox7_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox5.Focus()
        If ka = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox7_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox7.KeyDown
        If e.KeyCode = Keys.Down Then TextBox5.Focus()
        If e.KeyCode = Keys.Up Then TextBox8.Focus()
    End Sub


    ''' <summary>
    ''' Fills the cost-center fields from the DataSet that Predeterminado returns for CENTROCOSTO
    ''' and EmpCodigo, with PRIORIDAD as its last argument. The values are bound, not copied:
    ''' TextBox17.Tag takes CODCENTRO, TextBox17.Text takes NUMCENTRO and Label23 takes DESCENTRO,
    ''' all from the table named Table.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Try
            Dim Ds As New DataSet
            ' Old bindings are removed first because WinForms rejects a second binding on the same
            ' property, so a repeat call would throw otherwise.
            TextBox17.DataBindings.Clear()
            Label23.DataBindings.Clear()
            Ds = Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")
            TextBox17.DataBindings.Add(New Binding("Tag", Ds, "Table.CODCENTRO"))
            TextBox17.DataBindings.Add(New Binding("Text", Ds, "Table.NUMCENTRO"))
            Label23.DataBindings.Add(New Binding("Text", Ds, "Table.DESCENTRO"))
            ' Trims the bound description for display.
            Label23.Text = Label23.Text.Trim

        Catch ex As Exception

        Finally
            ' Placed in Finally so it runs whether or not loading threw. When TextBox17.Tag is
            ' still 0, the user is told there is no default cost center.
            If TextBox17.Tag = 0 Then
                Call Mensaje("No existe un centro de costos predeterminado para la carga")
            End If
        End Try
    End Sub

    Private Sub TxtMoneda1_TextChanged(sender As Object, e As EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged(sender As Object, e As EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox17_TextChanged(sender As Object, e As EventArgs) Handles TextBox17.TextChanged

    End Sub

    Private Sub TxtConta2_TextChanged(sender As Object, e As EventArgs) Handles TxtConta2.TextChanged

    End Sub

    Private Sub TxtConta1_TextChanged(sender As Object, e As EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub TextBox7_TextChanged(sender As Object, e As EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub Label25_Click(sender As Object, e As EventArgs) Handles Label25.Click

    End Sub

    ''' <summary>
    ''' Second chain: TextBox17 above, then TextBox10, TextBox11, TextBox12, TextBox13, TextBox14,
    ''' TextBox15, and finally TextBox25.
    ''' </summary>
    Private Sub TextBox10_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox10.KeyDown
        If e.KeyCode = Keys.Up Then TextBox17.Focus()
        If e.KeyCode = Keys.Down Then TextBox11.Focus()
    End Sub

    ''' <summary>
    ''' Asterisk searches CATEGORIAACTIVO and asks Buscar_Tabla for the right-trimmed description. A
    ''' picked row fills TextBox10.Tag, TextBox10.Text and Label39.
    ''' </summary>
    Private Sub TextBox10_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox11.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("CATEGORIAACTIVO", "RTRIM(DESCATEGORIAACTIVO)", "CODCATEGORIAACTIVO", "NUMCATEGORIAACTIVO", "Buscar Categoria", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox10.Tag = Campo_clave_tablas
                TextBox10.Text = Campo_numero_tablas
                Label39.Text = Campo_descripcion_tablas
            End If
            ' Handled either way, so the asterisk itself never lands in the code box.
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox11_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox11.KeyDown
        If e.KeyCode = Keys.Up Then TextBox10.Focus()
        If e.KeyCode = Keys.Down Then TextBox12.Focus()
    End Sub

    ''' <summary>
    ''' Same search pattern over SUBCATEGORIAACTIVO, filling Label40. Here the description column is
    ''' passed without RTRIM.
    ''' </summary>
    Private Sub TextBox11_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox12.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("SUBCATEGORIAACTIVO", "DESSUBCATEGORIAACTIVO", "CODSUBCATEGORIAACTIVO", "NUMSUBCATEGORIAACTIVO", "Buscar Sub-Categoria", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox11.Tag = Campo_clave_tablas
                TextBox11.Text = Campo_numero_tablas
                Label40.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' TextBox12 sits between TextBox11 and TextBox13 in the chain.
    ''' </summary>
    Private Sub TextBox12_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox12.KeyDown
        If e.KeyCode = Keys.Up Then TextBox11.Focus()
        If e.KeyCode = Keys.Down Then TextBox13.Focus()
    End Sub

    ''' <summary>
    ''' TextBox12 has no catalog search; Enter and Down both lead to TextBox13.
    ''' </summary>
    Private Sub TextBox12_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox13.Focus()
        If ka = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox13_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox13.KeyDown
        If e.KeyCode = Keys.Up Then TextBox12.Focus()
        If e.KeyCode = Keys.Down Then TextBox14.Focus()
    End Sub

    ''' <summary>
    ''' Asterisk searches MATERIAL; a picked row fills TextBox13 and Label41.
    ''' </summary>
    Private Sub TextBox13_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox14.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("MATERIAL", "RTRIM(DESMATERIAL)", "CODMATERIAL", "NUMMATERIAL", "Buscar Material", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox13.Tag = Campo_clave_tablas
                TextBox13.Text = Campo_numero_tablas
                Label41.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' TextBox14 sits between TextBox13 and TextBox15.
    ''' </summary>
    Private Sub TextBox14_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox14.KeyDown
        If e.KeyCode = Keys.Up Then TextBox13.Focus()
        If e.KeyCode = Keys.Down Then TextBox15.Focus()
    End Sub

    ''' <summary>
    ''' Asterisk searches COLORACTIVO; a picked row fills TextBox14 and Label42.
    ''' </summary>
    Private Sub TextBox14_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox15.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("COLORACTIVO", "RTRIM(DESCOLORACTIVO)", "CODCOLORACTIVO", "NUMCOLORACTIVO", "Buscar Color", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox14.Tag = Campo_clave_tablas
                TextBox14.Text = Campo_numero_tablas
                Label42.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Down and Enter from TextBox15 both go to TextBox25, which ends this chain.
    ''' </summary>
    Private Sub TextBox15_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox15.KeyDown
        If e.KeyCode = Keys.Up Then TextBox14.Focus()
        If e.KeyCode = Keys.Down Then TextBox25.Focus()
    End Sub
    ''' <summary>
    ''' Asterisk searches MARCA; a picked row fills TextBox15 and Label45.
    ''' </summary>
    Private Sub TextBox15_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox25.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("MARCA", "RTRIM(DESMARCA)", "CODMARCA", "NUMMARCA", "Buscar Marca", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox15.Tag = Campo_clave_tablas
                TextBox15.Text = Campo_numero_tablas
                Label45.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Third chain: TextBox16, TextBox18, TextBox19, TextBox21, TextBox22, TextBox23, TextBox24,
    ''' TextBox20, then cmdGrabar. Up from TextBox16 goes back to TextBox15 of the previous chain.
    ''' </summary>
    Private Sub TextBox16_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox16.KeyDown
        If e.KeyCode = Keys.Up Then TextBox15.Focus()
        If e.KeyCode = Keys.Down Then TextBox18.Focus()
    End Sub

    ''' <summary>
    ''' Asterisk searches MODELOACTIVO; a picked row fills TextBox16 and Label43.
    ''' </summary>
    Private Sub TextBox16_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox16.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox18.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("MODELOACTIVO", "RTRIM(DESMODELOACTIVO)", "CODMODELOACTIVO", "NUMMODELOACTIVO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox16.Tag = Campo_clave_tablas
                TextBox16.Text = Campo_numero_tablas
                Label43.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox18_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox18.KeyDown
        If e.KeyCode = Keys.Up Then TextBox16.Focus()
        If e.KeyCode = Keys.Down Then TextBox19.Focus()
    End Sub

    ''' <summary>
    ''' TextBox18 takes free text with no search; Enter moves to TextBox19.
    ''' </summary>
    Private Sub TextBox18_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox19.Focus()
        If ka = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox19_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox19.KeyDown
        If e.KeyCode = Keys.Up Then TextBox18.Focus()
        If e.KeyCode = Keys.Down Then TextBox21.Focus()
    End Sub

    ''' <summary>
    ''' Asterisk searches ESTADOPRODUCTO; a picked row fills TextBox19 and Label46.
    ''' </summary>
    Private Sub TextBox19_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox21.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("ESTADOPRODUCTO", "RTRIM(DESESTADOPRODUCTO)", "CODESTADOPRODUCTO", "NUMESTADOPRODUCTO", "Buscar Estado de Producto", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox19.Tag = Campo_clave_tablas
                TextBox19.Text = Campo_numero_tablas
                Label46.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' TextBox20 is the last field before the save button. Down and Enter only give cmdGrabar focus
    ''' and do not press it.
    ''' </summary>
    Private Sub TextBox20_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox20.KeyDown
        If e.KeyCode = Keys.Up Then TextBox24.Focus()
        If e.KeyCode = Keys.Down Then Me.cmdGrabar.Focus()
    End Sub

    Private Sub TextBox20_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox20.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then Me.cmdGrabar.Focus()
        If ka = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox21_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox21.KeyDown
        If e.KeyCode = Keys.Up Then TextBox19.Focus()
        If e.KeyCode = Keys.Down Then TextBox22.Focus()
    End Sub

    ''' <summary>
    ''' Asterisk searches SUCURSAL; a picked row fills TextBox21 and Label47.
    ''' </summary>
    Private Sub TextBox21_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox21.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox22.Focus()
        If ka = 0 Then e.Handled = True
        If ka = 42 Then
            Call Buscar_Tabla("SUCURSAL", "RTRIM(DESSUCURSAL)", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox21.Tag = Campo_clave_tablas
                TextBox21.Text = Campo_numero_tablas
                Label47.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox22_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox22.KeyDown
        If e.KeyCode = Keys.Up Then TextBox21.Focus()
        If e.KeyCode = Keys.Down Then TextBox23.Focus()
    End Sub

    ''' <summary>
    ''' Asterisk searches PISO; a picked row fills TextBox22 and Label44.
    ''' </summary>
    Private Sub TextBox22_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox22.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox23.Focus()
        If ka = 42 Then
            Call Buscar_Tabla("PISO", "RTRIM(DESPISO)", "CODPISO", "NUMPISO", "Buscar Piso", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox22.Tag = Campo_clave_tablas
                TextBox22.Text = Campo_numero_tablas
                Label44.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox23_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox23.KeyDown
        If e.KeyCode = Keys.Up Then TextBox22.Focus()
        If e.KeyCode = Keys.Down Then TextBox24.Focus()
    End Sub

    ''' <summary>
    ''' Asterisk searches DEPARTAMENTOEMPRESA under the title Buscar Ubicacion; a picked row fills
    ''' TextBox23 and Label48.
    ''' </summary>
    Private Sub TextBox23_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox23.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        If ka = 13 Then TextBox24.Focus()
        If ka = 0 Then e.Handled = True
        If ka = 42 Then
            Call Buscar_Tabla("DEPARTAMENTOEMPRESA", "RTRIM(DESDEPARTAMENTO)", "CODDEPARTAMENTO", "NUMDEPARTAMENTO", "Buscar Ubicacion", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox23.Tag = Campo_clave_tablas
                TextBox23.Text = Campo_numero_tablas
                Label48.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If ka = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The date box TextBox24 sits between TextBox23 and TextBox20.
    ''' </summary>
    Private Sub TextBox24_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox24.KeyDown
        If e.KeyCode = Keys.Up Then TextBox23.Focus()
        If e.KeyCode = Keys.Down Then TextBox20.Focus()
    End Sub

    ''' <summary>
    ''' Limits TextBox24 to date-style input and inserts the slashes itself.
    ''' </summary>
    Private Sub TextBox24_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox24.KeyPress
        Dim ka As Short = Asc(e.KeyChar)
        Dim Fecha_E
        ' Allowed characters are digits, slash, Backspace (8), Enter (13) and asterisk.
        Fecha_E = "0123456789/" & Chr(8) & Chr(13) & "*"
        ' InStr gives 0 when the character is not in the list. The code is then forced to 0, which
        ' later marks the key handled so it never reaches the box.
        If InStr(Fecha_E, Chr(ka)) = 0 Then ka = 0
        ' Adds the separator itself. When the box already holds two or five characters, any key
        ' except Backspace, a typed slash, Enter or a rejected key first appends "/", so typing
        ' 1, 2, 3, 4 gives "12/34". This keeps the text as two digits, slash, two digits, slash, then the rest.
        If Not ka = 8 And ka <> 47 And ka <> 13 And ka <> 0 And (TextBox24.Text.Length = 2 Or TextBox24.Text.Length = 5) Then TextBox24.AppendText("/")
        ' A slash typed at a separator position adds no extra one. For example, with "12/34"
        ' (length 5), typing "/" gives "12/34/", and Backspace at length 2 just deletes a
        ' character.
        If ka = 13 Then TextBox20.Focus()
        ' Discards the rejected character.
        If ka = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Only validates while cmdGrabar is enabled, so leaving the box when saving is unavailable
    ''' does no lookup. A blank or space-only value is also skipped and keeps whatever Tag it had.
    ''' </summary>
    Private Sub TextBox10_Validated(sender As Object, e As EventArgs) Handles TextBox10.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox10.Text.Trim = "" Then
                Dim Codigo As Long
                ' Uppercasing before the lookup means "ab" is both shown and searched as "AB".
                Me.TextBox10.Text = Me.TextBox10.Text.ToUpper
                Label39.Text = ""
                Codigo = Validar_Tabla("CODCATEGORIAACTIVO", "CATEGORIAACTIVO", "NUMCATEGORIAACTIVO", Me.TextBox10.Text, EmpCodigo)
                ' Tag is set before the check, so a code that is not found leaves 0 there.
                TextBox10.Tag = Codigo
                If Codigo = 0 Then
                    Call Mensaje("Codigo no existe...Verifique!!!")
                    TextBox10.Focus()
                Else
                    Dim valor_10 As String
                    ' The description is requested right-trimmed, matching the search in
                    ' TextBox10_KeyPress.
                    valor_10 = Descripcion_Tabla("RTRIM(DESCATEGORIAACTIVO)", "CATEGORIAACTIVO", "NUMCATEGORIAACTIVO", Me.TextBox10.Text, EmpCodigo)
                    Label39.Text = valor_10

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow for the subcategory. Unlike its KeyPress search, the description here is requested
    ''' with RTRIM.
    ''' </summary>
    Private Sub TextBox11_Validated(sender As Object, e As EventArgs) Handles TextBox11.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox11.Text.Trim = "" Then
            Dim Codigo As Long
            Me.TextBox11.Text = Me.TextBox11.Text.ToUpper
            Label40.Text = ""
            Codigo = Validar_Tabla("CODSUBCATEGORIAACTIVO", "SUBCATEGORIAACTIVO", "NUMSUBCATEGORIAACTIVO", Me.TextBox11.Text, EmpCodigo)
            TextBox11.Tag = Codigo
            If Codigo = 0 Then
                Call Mensaje("Codigo no existe...Verifique!!!")
                TextBox11.Focus()
            Else
                Dim valor_11 As String
                valor_11 = Descripcion_Tabla("RTRIM(DESSUBCATEGORIAACTIVO)", "SUBCATEGORIAACTIVO", "NUMSUBCATEGORIAACTIVO", Me.TextBox11.Text, EmpCodigo)
                Label40.Text = valor_11

            End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Material code check. On success Label41 shows the trimmed DESMATERIAL; on failure Tag is 0
    ''' and focus returns.
    ''' </summary>
    Private Sub TextBox13_Validated(sender As Object, e As EventArgs) Handles TextBox13.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox13.Text.Trim = "" Then
            Dim Codigo As Long
            Me.TextBox13.Text = Me.TextBox13.Text.ToUpper
            Label41.Text = ""
            Codigo = Validar_Tabla("CODMATERIAL", "MATERIAL", "NUMMATERIAL", Me.TextBox13.Text, EmpCodigo)
            TextBox13.Tag = Codigo
            If Codigo = 0 Then
                Call Mensaje("Codigo no existe...Verifique!!!")
                TextBox13.Focus()
            Else
                Dim valor_13 As String
                valor_13 = Descripcion_Tabla("RTRIM(DESMATERIAL)", "MATERIAL", "NUMMATERIAL", Me.TextBox13.Text, EmpCodigo)
                Label41.Text = valor_13

            End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Color code check against COLORACTIVO, showing the result in Label42.
    ''' </summary>
    Private Sub TextBox14_Validated(sender As Object, e As EventArgs) Handles TextBox14.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox14.Text.Trim = "" Then
            Dim Codigo As Long
            Me.TextBox14.Text = Me.TextBox14.Text.ToUpper
            Label42.Text = ""
            Codigo = Validar_Tabla("CODCOLORACTIVO", "COLORACTIVO", "NUMCOLORACTIVO", Me.TextBox14.Text, EmpCodigo)
            TextBox14.Tag = Codigo
            If Codigo = 0 Then
                Call Mensaje("Codigo no existe...Verifique!!!")
                TextBox14.Focus()
            Else
                Dim valor_14 As String
                valor_14 = Descripcion_Tabla("RTRIM(DESCOLORACTIVO)", "COLORACTIVO", "NUMCOLORACTIVO", Me.TextBox14.Text, EmpCodigo)
                Label42.Text = valor_14

            End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the code in TextBox15 against MARCA and shows the description in Label45.
    ''' </summary>
    Private Sub TextBox15_Validated(sender As Object, e As EventArgs) Handles TextBox15.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox15.Text.Trim = "" Then
            Dim Codigo As Long
            Me.TextBox15.Text = Me.TextBox15.Text.ToUpper
            Label45.Text = ""
            Codigo = Validar_Tabla("CODMARCA", "MARCA", "NUMMARCA", Me.TextBox15.Text, EmpCodigo)
            TextBox15.Tag = Codigo
            If Codigo = 0 Then
                Call Mensaje("Codigo no existe...Verifique!!!")
                TextBox15.Focus()
            Else
                Dim valor_15 As String
                valor_15 = Descripcion_Tabla("RTRIM(DESMARCA)", "MARCA", "NUMMARCA", Me.TextBox15.Text, EmpCodigo)
                Label45.Text = valor_15

            End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Model code check against MODELOACTIVO, showing the result in Label43.
    ''' </summary>
    Private Sub TextBox16_Validated(sender As Object, e As EventArgs) Handles TextBox16.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox16.Text.Trim = "" Then
            Dim Codigo As Long
            Me.TextBox16.Text = Me.TextBox16.Text.ToUpper
            Label43.Text = ""
            Codigo = Validar_Tabla("CODMODELOACTIVO", "MODELOACTIVO", "NUMMODELOACTIVO", Me.TextBox16.Text, EmpCodigo)
            TextBox16.Tag = Codigo
            If Codigo = 0 Then
                Call Mensaje("Codigo no existe...Verifique!!!")
                TextBox16.Focus()
            Else
                Dim valor_16 As String
                valor_16 = Descripcion_Tabla("RTRIM(DESMODELOACTIVO)", "MODELOACTIVO", "NUMMODELOACTIVO", Me.TextBox16.Text, EmpCodigo)
                Label43.Text = valor_16

            End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the code in TextBox22 against PISO by NUMPISO and shows the description in Label44.
    ''' </summary>
    Private Sub TextBox22_Validated(sender As Object, e As EventArgs) Handles TextBox22.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox22.Text.Trim = "" Then
                If Not TextBox22.Text.Trim = "" Then
                    Dim Codigo As Long
                    Me.TextBox22.Text = Me.TextBox22.Text.ToUpper
                    Label44.Text = ""
                    Codigo = Validar_Tabla("CODPISO", "PISO", "NUMPISO", Me.TextBox22.Text, EmpCodigo)
                    TextBox22.Tag = Codigo
                    If Codigo = 0 Then
                        Call Mensaje("Codigo no existe...Verifique!!!")
                        TextBox22.Focus()
                    Else
                        Dim valor_22 As String
                        valor_22 = Descripcion_Tabla("RTRIM(DESPISO)", "PISO", "NUMPISO", Me.TextBox22.Text, EmpCodigo)
                        Label44.Text = valor_22

                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Product-state code check against ESTADOPRODUCTO, showing the result in Label46.
    ''' </summary>
    Private Sub TextBox19_Validated(sender As Object, e As EventArgs) Handles TextBox19.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox19.Text.Trim = "" Then
            Dim Codigo As Long
            Me.TextBox19.Text = Me.TextBox19.Text.ToUpper
            Label46.Text = ""
            Codigo = Validar_Tabla("CODESTADOPRODUCTO", "ESTADOPRODUCTO", "NUMESTADOPRODUCTO", Me.TextBox19.Text, EmpCodigo)
            TextBox19.Tag = Codigo
            If Codigo = 0 Then
                Call Mensaje("Codigo no existe...Verifique!!!")
                TextBox19.Focus()
            Else
                Dim valor_19 As String
                valor_19 = Descripcion_Tabla("RTRIM(DESESTADOPRODUCTO)", "ESTADOPRODUCTO", "NUMESTADOPRODUCTO", Me.TextBox19.Text, EmpCodigo)
                Label46.Text = valor_19

            End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks the code in TextBox21 against SUCURSAL and shows the description in Label47.
    ''' </summary>
    Private Sub TextBox21_Validated(sender As Object, e As EventArgs) Handles TextBox21.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox21.Text.Trim = "" Then
                Dim Codigo As Long
                Me.TextBox21.Text = Me.TextBox21.Text.ToUpper
                Label47.Text = ""
                Codigo = Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", Me.TextBox21.Text, EmpCodigo)
                TextBox21.Tag = Codigo
                If Codigo = 0 Then
                    Call Mensaje("Codigo no existe...Verifique!!!")
                    TextBox21.Focus()
                Else
                    Dim valor_21 As String
                    valor_21 = Descripcion_Tabla("RTRIM(DESSUCURSAL)", "SUCURSAL", "NUMSUCURSAL", Me.TextBox21.Text, EmpCodigo)
                    Label47.Text = valor_21

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the code in TextBox23 against DEPARTAMENTOEMPRESA by NUMDEPARTAMENTO and shows the
    ''' description in Label48.
    ''' </summary>
    Private Sub TextBox23_Validated(sender As Object, e As EventArgs) Handles TextBox23.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Not TextBox23.Text.Trim = "" Then
                Dim Codigo As Long
                Me.TextBox23.Text = Me.TextBox23.Text.ToUpper
                Label48.Text = ""
                Codigo = Validar_Tabla("CODDEPARTAMENTO", "DEPARTAMENTOEMPRESA", "NUMDEPARTAMENTO", Me.TextBox23.Text, EmpCodigo)
                TextBox23.Tag = Codigo
                If Codigo = 0 Then
                    Call Mensaje("Codigo no existe...Verifique!!!")
                    TextBox23.Focus()
                Else
                    Dim valor_23 As String
                    valor_23 = Descripcion_Tabla("RTRIM(DESDEPARTAMENTO)", "DEPARTAMENTOEMPRESA", "NUMDEPARTAMENTO", Me.TextBox23.Text, EmpCodigo)
                    Label48.Text = valor_23

                End If
            End If
        End If
    End Sub

End Class
