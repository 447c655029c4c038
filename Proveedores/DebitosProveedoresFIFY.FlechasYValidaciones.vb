' Handles keyboard navigation, field validation, a totals check and order-printing for a supplier
' debit entry form. Up and Down arrows move focus along a fixed chain of fields. Validated
' handlers look up accounts and cost centres through Validar_Tabla and Descripcion_Tabla, keep the
' found key in the control's Tag and show its description in a label. The due-date and instalment
' fields call GeneraCuotas. Most checks run only while cmdGrabar is enabled, and textfocus2's Text
' acts as a two-step state flag read on focus.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports TxtMon
Imports TextConta
Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Adds the Importe column of every detcobranza row into TxtMoneda14, then compares it with
    ''' TxtMoneda7. For example, rows of 100 and 50 give 150, and if TxtMoneda7 holds 200 the
    ''' mismatch warning appears, but only while cmdGrabar is enabled.
    ''' </summary>
    Private Sub MakeTotalesCobranza()
        Dim a As Integer
        Dim nt1, nt2 As String
        Dim importe As Decimal
        ' The loop runs from 1 to Count and reads index a - 1, so an empty table never enters the
        ' body and the total stays 0.
        For a = 1 To detcobranza.Rows.Count
            importe = importe + detcobranza.Rows(a - 1)("Importe")
        Next
        TxtMoneda14.Text = importe
        ' Both fields get TextoText applied to their own current text before TxtMonedaBase is
        ' read, so both sides of the comparison come from the same kind of conversion.
        TxtMoneda14.TextoText(TxtMoneda14.Text)
        TxtMoneda7.TextoText(TxtMoneda7.Text)
        nt1 = TxtMoneda14.TxtMonedaBase
        nt2 = TxtMoneda7.TxtMonedaBase

        ' nt1 and nt2 are strings, so this is a textual comparison of the two base values.
        If nt1 <> nt2 Then
            If cmdGrabar.Enabled = True Then
                Mensaje("la suma de los importes no coinciden con el total de la factura", WinPopup1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does the same summing into TxtMoneda14 as MakeTotalesCobranza but never compares against
    ''' TxtMoneda7 or warns. Here nt1 is only the loop counter.
    ''' </summary>
    Private Sub MakeTotalesCobranza2()
        Dim nt1 As Integer
        Dim importe As Decimal
        For nt1 = 1 To detcobranza.Rows.Count
            importe = importe + detcobranza.Rows(nt1 - 1)("Importe")
        Next
        TxtMoneda14.Text = importe
        TxtMoneda14.TextoText(TxtMoneda14.Text)
    End Sub

    ''' <summary>
    ''' Disabling a GroupBox also disables every child control inside it; HabilitarPaneles below
    ''' turns them back on.
    ''' </summary>
    Private Sub DehabilitarPaneles()
        GroupBox1.Enabled = False

    End Sub

    Private Sub HabilitarPaneles()
        GroupBox1.Enabled = True
    End Sub
    ''' <summary>
    ''' Each KeyDown handler in this file maps Up and Down to fixed neighbours and leaves other keys
    ''' alone. The chain is not symmetric: Down from TextBox22 reaches TextBox2, but Up from
    ''' TextBox2 reaches TextBox17, not TextBox22.
    ''' </summary>
    Private Sub TextBox22_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox22.KeyDown
        'TextBox22.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                NumericUpDown1.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select

    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        'TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox22.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        'TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        'TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        'TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta2.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        'TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        'TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select

    End Sub


    ''' <summary>
    ''' This handler has no Handles clause, so its Up/Down mapping takes effect only when it is
    ''' attached to an event with AddHandler.
    ''' </summary>
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        'TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        'TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TxtMoneda6.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        'TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TxtMoneda6.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' TxtMoneda3 sits between TxtMoneda9 above and TxtMoneda8 below. From TxtMoneda8, Down
    ''' continues to TxtMoneda7 and then to NumericUpDown1.
    ''' </summary>
    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        'TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda9.Focus()
            Case Keys.Down
                TxtMoneda8.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        'TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
            Case Keys.Down
                TxtMoneda9.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda7.KeyDown
        'TxtMoneda7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda8.Focus()
            Case Keys.Down
                NumericUpDown1.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        'TxtMoneda9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda6.Focus()
            Case Keys.Down
                NumericUpDown1.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda8.KeyDown
        'TxtMoneda8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
            Case Keys.Down
                TxtMoneda7.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' TxtMoneda16, TxtMoneda13 and TextBox25 form a closed loop. Down from TextBox25 wraps back to
    ''' TxtMoneda16, and Up from TxtMoneda16 leaves the loop for TextBox22.
    ''' </summary>
    Private Sub TxtMoneda13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda13.KeyDown
        'TxtMoneda13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda16.Focus()
            Case Keys.Down
                TextBox25.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda16.KeyDown
        'TxtMoneda16.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox22.Focus()
            Case Keys.Down
                TxtMoneda13.Focus()
        End Select

    End Sub

    Private Sub TextBox25_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox25.KeyDown
        'TextBox25.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda13.Focus()
            Case Keys.Down
                TxtMoneda16.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Up goes back to the cost-centre field TextBox12, and Down goes to the second account field.
    ''' </summary>
    Private Sub txtconta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        'TxtConta1.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox12.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TxtConta2.Focus()
        End If
    End Sub
    Private Sub txtconta2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta2.KeyDown
        'TxtConta2.KeyDown
        If e.KeyCode = Keys.Up Then
            TxtConta1.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TextBox4.Focus()

        End If
    End Sub
    ''' <summary>
    ''' Runs as a two-step state machine keyed on the Text of this hidden focus target. A value of
    ''' "linea" calls agregarNuevaCuota and changes Text to "agregarcuotas()". The second If then
    ''' reads the new Text in the same call, so agregarcuotas also runs and focus moves to
    ''' TxtMoneda16. Text keeps "agregarcuotas()" afterwards, so any later focus runs only the
    ''' second step.
    ''' </summary>
    Private Sub textfocus2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textfocus2.GotFocus
        'textfocus2.GotFocus
        If textfocus2.Text = "linea" Then
            agregarNuevaCuota()
            textfocus2.Text = "agregarcuotas()"
            textfocus2.Focus()
        End If


        If textfocus2.Text = "agregarcuotas()" Then
            agregarcuotas()
            TxtMoneda16.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Works only while cmdGrabar is enabled. Val returns 0 for empty or non-numeric text too, so
    ''' both cases send the user back to TxtMoneda6. An empty TextBox22 is accepted without action.
    ''' A valid date regenerates the instalments through GeneraCuotas.
    ''' </summary>
    Private Sub TextBox22_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox22.Validated
        'TextBox22.Validated
        If cmdGrabar.Enabled = True Then
            If Val(TxtMoneda7.Text) = 0 Then
                Mensaje("Ingrese Importe del Comprobante", WinPopup1)
                TxtMoneda6.Focus()
            Else
                If TextBox22.Text.Length <> 0 Then
                    If IsDate(TextBox22.Text) = False Then
                        Mensaje("No ha ingresado una fecha correcta", WinPopup1)
                        TextBox22.Focus()
                    ElseIf cmdGrabar.Enabled = True Then
                        GeneraCuotas()
                    End If

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' A Cuenta of "0" means no account and sets Tag to 0. Otherwise the account number is looked
    ''' up in PLANCUENTAS. The asentable = 1 condition is appended to the EmpCodigo string, so the
    ''' helper receives the company filter and that restriction as one value.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        'TxtConta1.Validated

        If TxtConta1.Cuenta <> "0" Then
            Dim ctx As Long = Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo & "  and asentable = 1")
            ' A nonzero key is stored in Tag for later use, and the description is fetched by that
            ' key into Label32. A key of 0 means no matching postable account, so the field is
            ' cleared, Cuenta is reset to "0", and focus returns to the field.
            If ctx <> 0 Then
                TxtConta1.Tag = ctx
                Label32.Text = Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", ctx.ToString, EmpCodigo)
            Else
                Mensaje("La cuenta contable no existe, ingrese otra", WinPopup1)
                TxtConta1.Cuenta = "0"
                TxtConta1.Text = ""
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            End If
        Else
            TxtConta1.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as TxtConta1_Validated, for the second account. The result goes to TxtConta2.Tag
    ''' and Label34.
    ''' </summary>
    Private Sub TxtConta2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated
        'TxtConta2.Validated

        If TxtConta2.Cuenta <> "0" Then
            Dim ctx As Long = Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta2.Cuenta, EmpCodigo & "  and asentable = 1")
            If ctx <> 0 Then
                TxtConta2.Tag = ctx
                Label34.Text = Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", ctx.ToString, EmpCodigo)
            Else
                Mensaje("La cuenta contable no existe, ingrese otra", WinPopup1)
                TxtConta2.Cuenta = "0"
                TxtConta2.Text = ""
                TxtConta2.Mask = TxtConta2.Mask
                TxtConta2.Focus()
            End If
        Else
            TxtConta2.Tag = 0
        End If
    End Sub

    Private Sub SeleccionaTexto(ByRef NumericUpDown As NumericUpDown)

    End Sub

    ''' <summary>
    ''' An empty value is allowed. Unlike TextBox22, this check runs whether or not cmdGrabar is
    ''' enabled, and it does not regenerate instalments.
    ''' </summary>
    Private Sub TextBox25_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox25.Validated
        'TextBox25.Validated
        If TextBox25.Text.Length <> 0 Then
            If IsDate(TextBox25.Text) = False Then
                Mensaje("No ha ingresado una fecha correcta", WinPopup1)
                TextBox25.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows whatever message the Fecha1 control holds. An empty date is replaced by today's date,
    ''' and AcumuladoFacturaContado runs only for a date the user actually entered, not for the
    ''' default.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, WinPopup1)
        If Fecha1.FechaCadena = "" Then
            Fecha1.Text = Today.ToShortDateString
        Else
            AcumuladoFacturaContado()
        End If
        '/// CHEQUEAMOS QUE LA FECHA DE VALIDEZ DEL TIMBRADO NO ESTEN VENCIDAS
        If cmdGrabar.Enabled = True Then

            ' A non-empty validez is compared as a date with Fecha1. For example, a validity of
            ' 31/12 and a document dated 15/01 of the following year gives the critical message
            ' and refocuses Fecha1.
            If validez <> "" Then
                If CDate(Fecha1.Text) > validez Then
                    MsgBox("La fecha de validez del Numero de Timbrado ha pasado su fecha de validez, " & Chr(13) & Chr(10) & " favor verificar el mismo", MsgBoxStyle.Critical, "ATENCIÓN")
                    Fecha1.Focus()
                End If

            Else
                ' With no validity date, the warning appears only if nrotimbrado is also 0, and
                ' focus is not moved. An empty validez with a nonzero nrotimbrado passes silently.
                If validez = "" And nrotimbrado = 0 Then
                    MsgBox("El proveedor ingresado no se ha registrado el Nro de Tmbrado " & Chr(13) & Chr(10) & " ni la Fecha de Validez, favor verificar", MsgBoxStyle.Critical, "ATENCIÓN")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only defaults an empty date to today. Unlike Fecha1, it has no accumulation or validity
    ''' check.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, WinPopup1)
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Today.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Only emptiness is checked, so any text, including "0", passes.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        If TxtMoneda1.Text.Length = 0 Then
            Mensaje("Ingrese la Cotización", WinPopup1)
            TxtMoneda1.Focus()
        End If
    End Sub

    Private Sub TxtMoneda2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda2.Validated
        If TxtMoneda2.Text.Length = 0 Then
            Mensaje("Ingrese la Cotización de la Moneda Secundaria", WinPopup1)
            TxtMoneda2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Mirrors TextBox22_Validated, but it needs TextBox22 to be non-empty, not to be a valid date,
    ''' before calling GeneraCuotas when the instalment count changes.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        If cmdGrabar.Enabled = True Then
            If Val(TxtMoneda7.Text) = 0 Then
                Mensaje("Ingrese Importe del Comprobante", WinPopup1)
                e = EventArgs.Empty
                TxtMoneda6.Focus()
            Else
                If TextBox22.Text.Length > 0 Then

                    If cmdGrabar.Enabled = True Then
                        GeneraCuotas()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When TextBox22 does not hold a date, it is prefilled with Fecha1 plus one month, and
    ''' AddMonths clamps to the month's end. For example, 31/01 becomes 28/02 or 29/02. If Fecha1 is
    ''' empty, nothing is filled.
    ''' </summary>
    Private Sub NumericUpDown1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.GotFocus
        If IsDate(TextBox22.Text) = False Then
            If Fecha1.Text.Length = 0 Then Exit Sub
            TextBox22.Text = CDate(Fecha1.Text).AddMonths(1)
        End If
    End Sub
    ''' <summary>
    ''' Builds the payment-order report for the purchase code in TextBox8 and shows it in a modal
    ''' viewer. Single quotes are doubled so the value stays inside the SQL literal. For example,
    ''' O'B becomes O''B.
    ''' </summary>
    Private Sub ImprimirOrdenPago()
        Dim strqry, AppPath As String
        Dim NewApp As New Funcion.Sistema
        Dim inf As New SentInformes.Informes

        Dim rptForm As New VerInformes

        strqry = " AND O.CODCOMPRA = '" & TextBox8.Text.Trim().Replace("'", "''") & "' "
        AppPath = NewApp.AppPath(False)
        Try
            ' Strips a trailing "bin" folder so the schema file is found one level up. For
            ' example, "C:\Prog\bin" has length 11 and ends in "bin", so Substring(0, 7) gives
            ' "C:\Prog", and "\DsBalance.xsd" is then appended.
            Dim verapp As String = AppPath.Substring(AppPath.Length - 3, 3)
            If verapp = "bin" Then
                AppPath = AppPath.Substring(0, AppPath.Length - 4)
            End If
        Finally
        End Try
        AppPath = AppPath & "\DsBalance.xsd"
        Dim ffrm As New VerInformes
        Dim report As New Reportes.infOrdenPago1
        ffrm.MyCrystalReportViewer1.DisplayGroupTree = ffrm.MyCrystalReportViewer1.DisplayGroupTree
        ' The report's data comes from InfOrdenPago, which receives the schema path, the company
        ' and branch codes and descriptions, the filter, and the raw purchase code.
        report.SetDataSource(inf.InfOrdenPago(AppPath, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, strqry, TextBox8.Text, "", 0))
        ffrm.MyCrystalReportViewer1.ReportSource = report
        ffrm.WindowState = FormWindowState.Maximized
        ' ShowDialog blocks until the viewer is closed.
        ffrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Works only while cmdGrabar is enabled. The text is upper-cased and then matched against
    ''' NUMPLANCUENTA cast to varchar(25), so the comparison is textual. Unlike the TxtConta fields,
    ''' no asentable restriction applies here.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If cmdGrabar.Enabled = True Then
            TextBox1.Text = TextBox1.Text.ToUpper
            Label21.Text = ""
            TextBox1.Tag = Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "cast(NUMPLANCUENTA as varchar(25))", TextBox1.Text, EmpCodigo)
            ' A Tag of 0 means the code was not found, so the user is kept on the field. A
            ' description that comes back as "0" is shown as blank.
            If TextBox1.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                TextBox1.Focus()
            Else
                Label21.Text = Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TextBox1.Text, EmpCodigo)
                If Label21.Text.Trim = "0" Then
                    Label21.Text = ""
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Typing an asterisk (ASCII 42) opens the account search, and Enter (13) moves to TextBox12. A
    ''' NUL character is swallowed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        'TextBox1.KeyPress

        Dim NumeroAscii As Short
        NumeroAscii = Asc(e.KeyChar)
        If NumeroAscii = 42 Then
            Dim Ds As New DataSet
            ' The chosen key comes back through Campo_clave_tablas, and its account number is then
            ' loaded into a DataSet that TextBox1 binds to.
            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "cast(NUMPLANCUENTA as varchar(25))", "Buscar...", "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            ' WinForms raises an exception when a second binding is added to the same property, so
            ' the old binding is cleared first.
            TextBox1.DataBindings.Clear()
            Ds.Dispose()
            Ds.Clear()
            Ds = DsRecorrerTabla("NUMPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Val(Campo_clave_tablas), EmpCodigo)
            TextBox1.DataBindings.Add(New Binding("Text", Ds, "Table.NUMCODIGO"))
            TextBox1.Text = TextBox1.Text.Trim
            ' Marking the key handled keeps the asterisk itself out of the text.
            e.Handled = True
        End If
        If NumeroAscii = 13 Then
            TextBox12.Focus()
        End If
        If NumeroAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        'TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox12.Focus()
        End Select

    End Sub
    ''' <summary>
    ''' RadioButton1 checked sets TextBox11 to 0 and enables LinkLabel2, and RadioButton2 checked
    ''' sets 1 and disables it. A switch fires both handlers, and both write the same values, so the
    ''' order of the two events does not matter. Outside edit mode TextBox11 is left as it was.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        'RadioButton1.CheckedChanged
        If cmdGrabar.Enabled = True Then

            If RadioButton1.Checked = False Then
                TextBox11.Text = 1
                LinkLabel2.Enabled = False
            Else
                TextBox11.Text = 0
                LinkLabel2.Enabled = True

            End If
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        'RadioButton2.CheckedChanged
        If cmdGrabar.Enabled = True Then


            If RadioButton2.Checked = False Then
                TextBox11.Text = 0
                LinkLabel2.Enabled = True
            Else
                TextBox11.Text = 1
                LinkLabel2.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enter on either radio button skips straight to TextBox4.
    ''' </summary>
    Private Sub RadioButton1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioButton1.KeyPress
        'RadioButton1.KeyPress
        Dim NumeroAscii As Short
        NumeroAscii = Asc(e.KeyChar)
        If NumeroAscii = 13 Then
            TextBox4.Focus()
        End If
    End Sub

    Private Sub RadioButton2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioButton2.KeyPress
        'RadioButton2.KeyPress
        Dim NumeroAscii As Short
        NumeroAscii = Asc(e.KeyChar)
        If NumeroAscii = 13 Then
            TextBox4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Both radio buttons share the same neighbours: TextBox12 above and TextBox4 below.
    ''' </summary>
    Private Sub RadioButton1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioButton1.KeyDown
        'RadioButton1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select

    End Sub

    Private Sub RadioButton2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioButton2.KeyDown
        'RadioButton2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select

    End Sub

    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        'TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox14.Focus()
        End Select

    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        'TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Enter moves to TextBox14. An asterisk opens the cost-centre search, and the chosen key is
    ''' stored in Tag and then used to fetch the description into Label29, where "0" is shown as
    ''' blank.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        'TextBox12.KeyPress

        If Asc(e.KeyChar) = 13 Then
            TextBox14.Focus()
        End If

        If Asc(e.KeyChar) = 42 Then
            Dim Ds As New DataSet
            Buscar_Tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO", "Buscar Centro de Costo", "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            ' The old binding is cleared before the new DataSet is bound, for the same reason as
            ' in TextBox1_KeyPress.
            TextBox12.DataBindings.Clear()
            Ds.Dispose()
            Ds.Clear()
            Ds = DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(Campo_clave_tablas), EmpCodigo)
            TextBox12.Tag = Campo_clave_tablas
            TextBox12.DataBindings.Add(New Binding("Text", Ds, "Table.NUMCODIGO"))
            Label29.Text = Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "CODCENTRO", TextBox12.Tag, EmpCodigo)
            If Label29.Text = "0" Then Label29.Text = ""
            e.Handled = True
        End If

        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
