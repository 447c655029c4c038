' Handles the buttons and keyboard input of the withholding-receipt form. Record navigation,
' search, cancel, print and detail-row buttons hand off to the form's own routines. KeyPress
' handlers filter characters and use Enter (13) to move focus along a fixed chain of fields, while
' '*' (42) opens a code lookup in the currency and document-type fields. KeyDown handlers give Up,
' Down and sometimes Right arrow movement between neighbouring fields. The caption of cmdGrabar
' works as a shared mode flag: "&Guardar" is set when modifying and changes where Enter goes in
' TextBox5, and "&Grabar" is the only caption under which TextBox18 is checked against the MONEDA
' table.
Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        Buscar()
    End Sub

    ''' <summary>
    ''' Enters modify mode. The buttons are disabled, the user is told that only the retention
    ''' number can change, and focus goes to TextBox5. The cmdGrabar caption becomes "&amp;Guardar",
    ''' which TextBox5_KeyPress reads to send Enter straight to cmdGrabar. Because
    ''' TextBox18_Validated only runs under "&amp;Grabar", the currency is not checked again while
    ''' modifying.
    ''' </summary>
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        DeshabilitarBotones()
        Mensaje("Solamente puede modificar el Nro de la retencion..")
        TextBox5.Focus()
        cmdGrabar.Text = "&Guardar"
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    ''' <summary>
    ''' The frmMensaje dialog decides the output. Only an explicit Yes prints. No, or closing the
    ''' dialog any other way, shows the receipt on screen. The Using block disposes the dialog after
    ''' its result has been read.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Using Vmsg As New frmMensaje
        Vmsg.lblMensaje.Text = "Desea Imprimir el Comprobante?"
        Vmsg.ShowDialog()
        If Vmsg.DialogResult = DialogResult.Yes Then
            Imprimir()
        Else
            ImprimirEnPantalla()
        End If
        End Using
    End Sub

    Private Sub Volcar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar1.Click
        ' The detail is only added while cmdGrabar is enabled, so clicks in plain browse state do
        ' nothing.
        If cmdGrabar.Enabled Then
            agregarDetalleCompra()
        End If
    End Sub

    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        ' CurrentRowIndex is -1 when the grid has no current row, so the guard stops UnSelect from
        ' getting a negative index. Any current row is deselected before the new detail is added.
        If dgCompras.CurrentRowIndex >= 0 Then
            dgCompras.UnSelect(dgCompras.CurrentRowIndex)
        End If
        agregarNuevoDetalle()
    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click

        EliminarDetalle()

    End Sub

    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)

    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim numero As Short
        Dim caracterespermitidos
        numero = Asc(e.KeyChar)
        ' Whitelist for TextBox9. It allows letters including ñ/Ñ and accented vowels, the symbols
        ' / & # @, digits, backspace (8), Enter (13) and space. For example, typing "." makes
        ' InStr return 0, so numero becomes 0 and the key is swallowed below.
        caracterespermitidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(caracterespermitidos, Chr(numero)) = 0 Then
            numero = 0
        End If
        ' Enter passes the whitelist and moves on to TextBox13, which then goes to TextBox14 and
        ' finally to cmdGrabar.
        If numero = 13 Then
            TextBox13.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)
        If numero = 13 Then
            TextBox14.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)
        If numero = 13 Then
            cmdGrabar.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)
        ' '*' (42) opens the MONEDA lookup, and Buscar_Tabla leaves the chosen key in
        ' Campo_clave_tablas. Val turns a non-numeric key into 0.
        If numero = 42 Then
            Dim Ds As New DataSet
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "", "", "", "", "", "", "", "", "", "", "", "", "")
            ' Existing bindings are cleared first, because adding a second Text binding to the
            ' same control raises an error.
            TextBox18.DataBindings.Clear()
            Ds.Dispose()
            Ds.Clear()
            Ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(Campo_clave_tablas), EmpCodigo)
            ' TextBox18 is bound to the NUMCODIGO column of the dataset for the chosen key. The
            ' text is then trimmed, and the decimal places and exchange rate are refreshed for the
            ' new currency.
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.NUMCODIGO"))
            TextBox18.Text = TextBox18.Text.Trim
            decimalmoneda()
            MonedaCotizacion()

            ' Marks '*' as handled so the character is not typed into the code box.
            e.Handled = True
        End If
        If numero = 13 Then
            TxtMoneda18.Focus()
        End If
        If numero = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TxtMoneda17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda17.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        ' Numeric-field pattern shared by the TxtMoneda and TextBox17 handlers. A character
        ' missing from the shared StringCadena string is rejected. Enter moves focus only when
        ' StringCadena itself contains character 13, because the focus move sits in the Else
        ' branch.
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                ' Enter order for the header amounts is TxtMoneda18 → TxtMoneda17 → TextBox7.
                TextBox7.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    Private Sub TxtMoneda18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda18.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TxtMoneda17.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim numero As Short

        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TextBox5.Focus()
            End If
            ' The '*' lookup is inside the Else branch, so it is reached only if StringCadena
            ' contains '*'. The lookup searches TIPOCOMPROBANTE. A key of "0" leaves the fields
            ' unchanged. Any other key sets the Tag and Text to the type number and Label39 to its
            ' description.
            If numero = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> "0" Then
                    TextBox17.Tag = Campo_numero_tablas
                    TextBox17.Text = Campo_numero_tablas
                    Label39.Text = Campo_descripcion_tablas
                End If
                ' numero is set to 0 whether or not a type was chosen, so the '*' itself is never
                ' inserted.
                numero = 0
            End If
        End If
        If numero = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)

        If numero = 13 Then 'si enter
            ' In modify mode (caption "&Guardar") only the number is editable, so Enter jumps to
            ' cmdGrabar. Otherwise it continues to Fecha1.
            If cmdGrabar.Text = "&Guardar" Then
                cmdGrabar.Focus()
            Else
                Fecha1.Focus()
            End If

        End If

        ' '*' is swallowed here because this field has no lookup.
        If numero = 42 Then
            e.Handled = True
        End If
        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim numero As Short
        numero = Asc(e.KeyChar)
        If numero = 13 Then
            TextBox10.Focus()

        End If
        ' '*' on the date field shows the text of the control's Mensaje property in a message.
        If numero = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Enter order for the amount column is TxtMoneda28 → 27 → 14 → 1 → 29 → 30 → 19 → 11 →
    ''' Volcar1. TxtMoneda9 joins the chain at TxtMoneda29.
    ''' </summary>
    Private Sub TxtMoneda19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda19.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TxtMoneda11.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    Private Sub TxtMoneda11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda11.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                ' The last amount field hands Enter to Volcar1, the button that adds the detail.
                Volcar1.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    Private Sub TxtMoneda29_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda29.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TxtMoneda30.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda30_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda30.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda19.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    Private Sub TxtMoneda28_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda28.KeyPress
        Dim numero As Short

        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda27.Focus()
            End If
        End If
        If numero = 0 Then
            e.Handled = True

        End If
    End Sub

    Private Sub TxtMoneda27_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda27.KeyPress
        Dim numero As Short

        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda14.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If

    End Sub

    Private Sub TxtMoneda14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda14.KeyPress

        Dim numero As Short
        numero = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda1.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If


    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim numero As Short

        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0
        Else
            If numero = 13 Then
                TxtMoneda29.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If
    End Sub

    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress

        Dim numero As Short

        numero = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(numero)) = 0 Then
            numero = 0

        Else
            If numero = 13 Then
                TxtMoneda29.Focus()
            End If
        End If

        If numero = 0 Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Arrow-key navigation. Right and Down both go to TextBox2, and Up returns to Fecha1.
    ''' e.Handled is not set, so the text box still gets the key.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TextBox2.Focus()

            Case Keys.Down

                TextBox2.Focus()
            Case Keys.Up

                Fecha1.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Arrow neighbours: TextBox18 above, TextBox17 below.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox18.Focus()

            Case Keys.Down

                TextBox17.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Down leaves the header block for the first amount field, TxtMoneda29.
    ''' </summary>
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox17.Focus()

            Case Keys.Down

                TxtMoneda29.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda29_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda29.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TxtMoneda1.Focus()

            Case Keys.Down

                TxtMoneda30.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda30_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda30.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TxtMoneda29.Focus()

            Case Keys.Down

                TxtMoneda19.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up returns to TextBox10, and Down goes to TxtMoneda18, the next field in TextBox18's Enter
    ''' chain.
    ''' </summary>
    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox10.Focus()

            Case Keys.Down

                TxtMoneda18.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda18 skips TxtMoneda17 on Down and goes straight to TextBox7.
    ''' </summary>
    Private Sub TxtMoneda18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda18.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TextBox7.Focus()

            Case Keys.Up

                TextBox10.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda17.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TxtMoneda18.Focus()

            Case Keys.Down

                TextBox7.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' TextBox9, TextBox13 and TextBox14 form a vertical run between TextBox7 above and TextBox6
    ''' below.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox7.Focus()

            Case Keys.Down

                TextBox13.Focus()
        End Select
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox9.Focus()

            Case Keys.Down

                TextBox14.Focus()
        End Select
    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox13.Focus()

            Case Keys.Down

                TextBox6.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The header cycle runs TextBox6 → TextBox17 → TextBox5 → Fecha1 → TextBox10 by Down, and the
    ''' reverse by Up.
    ''' </summary>
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode

            Case Keys.Up

                TextBox6.Focus()

            Case Keys.Down

                TextBox5.Focus()
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TextBox10.Focus()

            Case Keys.Up

                TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

        Select Case e.KeyCode

            Case Keys.Up

                TextBox17.Focus()

            Case Keys.Down

                Fecha1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda30, 19 and 11 are stacked in that order. Down from TxtMoneda11 leaves the column
    ''' for TextBox7.
    ''' </summary>
    Private Sub TxtMoneda19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda19.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TxtMoneda11.Focus()

            Case Keys.Up

                TxtMoneda30.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda11.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TextBox7.Focus()

            Case Keys.Up

                TxtMoneda19.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' In the TxtMoneda28 → 27 → 14 → 1 → 29 column, Right acts the same as Down.
    ''' </summary>
    Private Sub TxtMoneda28_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda28.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TxtMoneda27.Focus()

            Case Keys.Down

                TxtMoneda27.Focus()

            Case Keys.Up

                ' Up from the top of this column goes to TxtMoneda9.
                TxtMoneda9.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda27_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda27.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TxtMoneda14.Focus()

            Case Keys.Down

                TxtMoneda14.Focus()

            Case Keys.Up

                TxtMoneda28.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda14.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TxtMoneda1.Focus()

            Case Keys.Down

                TxtMoneda1.Focus()

            Case Keys.Up

                TxtMoneda27.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode

            Case Keys.Right

                TxtMoneda29.Focus()

            Case Keys.Down

                TxtMoneda29.Focus()

            Case Keys.Up

                TxtMoneda14.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda9 goes Down to TextBox7 and Up to TxtMoneda29.
    ''' </summary>
    Private Sub TxtMoneda9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        Select Case e.KeyCode

            Case Keys.Down

                TextBox7.Focus()

            Case Keys.Up

                TxtMoneda29.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Checks a typed currency code after the user leaves the box. This happens only while saving
    ''' is allowed and the caption is "&amp;Grabar", so modify mode ("&amp;Guardar") and the
    ''' disabled state skip it.
    ''' </summary>
    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        If cmdGrabar.Enabled Then
            If cmdGrabar.Text = "&Grabar" Then
                TextBox18.Text = TextBox18.Text.ToUpper
                TextBox18.Text = TextBox18.Text.ToUpper
                ' Tag receives the CODMONEDA key for the upper-cased NUMMONEDA text within
                ' EmpCodigo. A return value of 0 is treated as a code that does not exist.
                TextBox18.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
                If TextBox18.Tag = 0 Then

                    ' For an unknown code, the user is warned and MonedaPredeterminada puts back
                    ' the default currency.
                    Mensaje("Codigo no existe!")
                    MonedaPredeterminada()

                Else
                    Dim Desc As String
                    Desc = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
                    ' For a valid code, the decimal places and the exchange rate are refreshed, as
                    ' after a '*' lookup.
                    decimalmoneda()
                    MonedaCotizacion()


                End If
            End If
        End If

    End Sub

End Class
