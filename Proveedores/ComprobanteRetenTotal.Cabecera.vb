' Handles the keyboard and check-box events for the header of a withholding receipt form. It
' filters keystrokes and moves focus between fields, and it checks that a retention code typed
' while saving is not already stored. It fills or clears the income-tax and VAT amount boxes from
' form-level totals. Checking FlatCheckBox1 or FlatCheckBox2 copies those totals into the
' TxtMoneda boxes and sets condicion_guardar_renta or condicion_guardar_iva to 1, while unchecking
' zeroes the boxes and the flag. Pressing '*' in TxtMoneda7 recomputes the income-tax withholding
' and stores the result where FlatCheckBox1 reads it back later.
Imports System.data.SqlClient


Partial Public Class ComprobanteRetenTotal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets through only digits, '/', backspace, Enter, space and '*'. Enter moves to TextBox10,
    ''' and '*' (code 42) replaces the text with funFecha's result and shows the "Hasta" date
    ''' message.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress

        Dim tecla As Short
        Dim strOKChars As Object
        tecla = Asc(e.KeyChar)
        strOKChars = "0123456789/" & vbBack & vbCr & " *"
        ' InStr returns 0 when the character is not in the allowed list, and tecla = 0 makes the
        ' last line swallow the key. For example, typing 'a' is discarded.
        If InStr(strOKChars, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = Keys.Enter Then TextBox10.Focus()
            If tecla = 42 Then
                TextBox11.Text = funFecha()
                Me.Mensaje("Fecha de hoy cargada como fecha Hasta")
                ' Marking '*' handled keeps the asterisk out of the date that was just loaded.
                e.Handled = True

            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Arrow keys act as field navigation: Right goes to cmdNuevo, Down to TextBox10, Left to
    ''' FlatCheckBox1 and Up to TextBox5.
    ''' </summary>
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Right  '39
                cmdNuevo.Focus()
            Case Keys.Down
                TextBox10.Focus()
            Case Keys.Left
                FlatCheckBox1.Focus()
            Case Keys.Up
                TextBox5.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' The code is checked only when the box is non-empty and cmdGrabar is enabled with the caption
    ''' "&amp;Grabar"; in any other state, leaving the box does nothing.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If TextBox5.Text <> "" Then
            If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" Then
                If TextBox5.Text.Length = 0 Then
                    Call Mensaje("Debes ingresar un codigo!!!") : TextBox5.Focus()
                End If
                ' The trimmed code and Principal.EmpCodigo are passed to Validar_Tabla. A result
                ' of 0 counts as a new code and focus moves on, while any other value clears the
                ' box and keeps focus there.
                If sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "NUMRETEN", TextBox5.Text.Trim(), Principal.EmpCodigo) = 0 Then
                    Call Mensaje("Código Nuevo!!!") : TextBox11.Focus()
                Else
                    Call Mensaje("Código Existe..!!!") : TextBox5.Text = "" : TextBox5.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
            Case Keys.Right
                FlatCheckBox2.Focus()
            Case Keys.Down
                TextBox11.Focus()


        End Select

    End Sub

    ''' <summary>
    ''' Unchecking disables both groups and zeroes the amounts and the income-tax save flag.
    ''' Checking restores total_renta, resulrenta and porcenrenta, the last two being kept current
    ''' by TxtMoneda7's '*' key.
    ''' </summary>
    Private Sub FlatCheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlatCheckBox1.CheckedChanged
        If FlatCheckBox1.Checked = False Then
            GroupBox3.Enabled = False
            GroupBox5.Enabled = False
            TxtMoneda6.Text = 0
            TxtMoneda7.Text = 0
            TxtMoneda22.Text = 0
            condicion_guardar_renta = 0
        Else
            GroupBox3.Enabled = True
            GroupBox5.Enabled = True
            TxtMoneda6.Text = total_renta
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)

            TxtMoneda22.Text = resulrenta
            TxtMoneda22.TextoSQL(TxtMoneda22.Text)

            TxtMoneda7.Text = porcenrenta
            TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            condicion_guardar_renta = 1
        End If


    End Sub

    ''' <summary>
    ''' This uses the same character filter as TextBox11, but '*' is only let through with no
    ''' action. Enter goes to TextBox10.
    ''' </summary>
    Private Sub FlatCheckBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatCheckBox1.KeyPress
        Dim tecla As Short
        Dim strOKChars As Object
        tecla = Asc(e.KeyChar)
        strOKChars = "0123456789/" & vbBack & vbCr & " *"
        If InStr(strOKChars, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = Keys.Enter Then TextBox10.Focus()
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Only a NUL character gives tecla = 0, so every other key reaches the check box. Enter moves
    ''' to FlatCheckBox1.
    ''' </summary>
    Private Sub FlatCheckBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatCheckBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)

        If tecla = Keys.Enter Then FlatCheckBox1.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' An empty or blank percentage shows a warning and sends focus back to the box.
    ''' </summary>
    Private Sub TxtMoneda7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda7.Validated
        If TxtMoneda7.Text.Trim.Length = 0 Then
            Call Mensaje("Porcentaje no Valida...Verifique!!!") : TxtMoneda7.Focus()

        End If
    End Sub

    Private Sub TxtMoneda7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda7.KeyPress

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        ' Enter goes to TxtMoneda10 while it is enabled, otherwise to TextBox13.
        If tecla = Keys.Enter Then
            If TxtMoneda10.Enabled Then TxtMoneda10.Focus() Else TextBox13.Focus()
        End If
        If tecla = 42 Then
            If tecla = 42 Then
                Call Buscar_TipoRetencion(TxtMoneda7)
                ' The percentage is scaled to a fraction. For example, 8 in TxtMoneda7 and 1000 in
                ' TxtMoneda6 give 0.08 × 1000 = 80, rounded to candecimales places.
                PORCENTAJE = TxtMoneda7.Text / 100

                porcenrenta = CDec(TxtMoneda7.Text)

                TOTALRENTA = TxtMoneda6.Text
                TxtMoneda22.Text = Math.Round(PORCENTAJE * CDbl(TOTALRENTA), candecimales)
                ' The same rounded amount is kept in resulrenta so that rechecking FlatCheckBox1
                ' can restore it.
                resulrenta = Math.Round(PORCENTAJE * CDbl(TOTALRENTA), candecimales)


                ' imp_factura_renta runs after porcenrenta and the new amount are set.
                Call imp_factura_renta()


                TxtMoneda22.TextoSQL(TxtMoneda22.Text)

            End If
            ' The '*' key itself is never entered into the percentage box.
            e.Handled = True
        End If

        If tecla = 0 Then e.Handled = True


    End Sub

    ''' <summary>
    ''' Both branches act only when estado is 0; in any other state, toggling the box changes no
    ''' fields and no save flag.
    ''' </summary>
    Private Sub FlatCheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlatCheckBox2.CheckedChanged
        If FlatCheckBox2.Checked = False Then
            If estado = 0 Then
                Panel2.Enabled = False
                TxtMoneda2.Text = 0
                TxtMoneda3.Text = 0
                TxtMoneda4.Text = 0
                TxtMoneda5.Text = 0
                TxtMoneda10.Text = 0
                condicion_guardar_iva = 0
            End If
        Else
            If estado = 0 Then
                Panel2.Enabled = True

                TxtMoneda2.Text = total_venta
                TxtMoneda2.TextoSQL(TxtMoneda2.Text)

                TxtMoneda3.Text = total_base
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)


                TxtMoneda4.Text = total_iva

                TxtMoneda4.TextoSQL(TxtMoneda4.Text)

                TxtMoneda5.Text = retencion

                TxtMoneda5.TextoSQL(TxtMoneda5.Text)

                TxtMoneda10.Text = ivaporcentaje

                TxtMoneda10.TextoSQL(TxtMoneda10.Text)
                condicion_guardar_iva = 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' PorcentajePredeterminado runs each time the box gains focus, so the box's text is reset by
    ''' that call before TextoSQL receives it.
    ''' </summary>
    Private Sub TxtMoneda10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda10.GotFocus
        Call PorcentajePredeterminado()
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)

    End Sub

    Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged


    End Sub

    Private Sub TxtMoneda11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda11.TextChanged

    End Sub

    Private Sub TextBox6_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.MouseEnter

    End Sub

    Private Sub TextBox7_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox7.Validating

    End Sub



    Private Sub TxtMoneda1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged

    End Sub


End Class
