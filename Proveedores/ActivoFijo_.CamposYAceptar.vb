' Part of the ActivoFijo_ form. It tidies the TextBox24 date entry once the form can save, moves
' focus between fields from the keyboard in TextBox25, builds the detActivoFijo table, and closes
' the form with an OK result when accepted. Most of the event handlers here are empty, so those
' events do nothing in this part of the class.
Partial Public Class ActivoFijo_
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdGrabar As System.Windows.Forms.Button

    Private Sub TextBox24_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox24.Validated

        ' The date is reformatted only while cmdGrabar is enabled. When it is disabled, the text
        ' stays exactly as typed.
        If Me.cmdGrabar.Enabled = True Then

            If IsDate(TextBox24.Text) Then
                ' CDate parses the text and the implicit conversion back to String writes it in
                ' the current culture's date format. Text that is not a date is left alone so the
                ' user can correct it.
                TextBox24.Text = CDate(TextBox24.Text)
            End If

        End If

    End Sub

    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated

    End Sub

    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated

    End Sub

    Private Sub TextBox10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged


    End Sub

    Private Sub TextBox19_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.TextChanged


    End Sub

    Private Sub TextBox23_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox23.TextChanged

    End Sub

    Private Sub TextBox23_TextAlignChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox23.TextAlignChanged


    End Sub

    Private Sub TextBox20_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox20.TextChanged


    End Sub

    Private Sub TextBox4_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub

    Private Sub TextBox13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox13.TextChanged

    End Sub

    Private Sub TextBox14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged

    End Sub

    Private Sub TextBox15_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox15.TextChanged

    End Sub

    Private Sub TextBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox16.TextChanged

    End Sub

    Private Sub TextBox21_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox21.TextChanged

    End Sub

    Private Sub TextBox22_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox22.TextChanged

    End Sub

    Private Sub TextBox24_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox24.TextChanged

    End Sub

    Private Sub TextBox25_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox25.KeyDown
        ' Up and Down move focus to TextBox15 and TextBox18, which gives vertical navigation
        ' through the fields. Any other key passes through unchanged.
        If e.KeyCode = Keys.Up Then
            TextBox15.Focus()
        End If

        If e.KeyCode = Keys.Down Then
            TextBox18.Focus()
        End If

    End Sub

    Private Sub TextBox25_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox25.KeyPress
        Dim tecla As Short

        tecla = Asc(e.KeyChar) 'Con(Asc) convertimos los 13 a su valor ASCII

        ' Enter jumps to TextBox18, the same field that Down reaches.
        If tecla = 13 Then TextBox18.Focus() 'Cuando Pulse Enter se establece el foco en TextBox18

        ' 00 is simply 0. A null character is marked handled, so the text box never receives it.
        If tecla = 00 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Each call replaces detActivoFijo with a new, empty table, so any earlier table and its rows
    ''' are discarded. The table holds one Long column, codActivoFijo.
    ''' </summary>
    Private Sub maketableActivoFijo()
        '
        ' Create a DataTable object and assign it the name "ActivoFijo"
        '
        detActivoFijo = New DataTable("ActivoFijo")

        '
        ' Add the codActivoFijo column
        '

        Dim column As New DataColumn("codActivoFijo", GetType(Long))

        detActivoFijo.Columns.Add(column)

    End Sub

    Private Sub TextBox25_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox25.TextChanged

    End Sub

    Private Sub TextBox18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged

    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click

    End Sub

    Private Sub TxtMoneda3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda3.TextChanged

    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click

        ' A caller using ShowDialog receives this OK result. Close then ends the form.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

End Class
