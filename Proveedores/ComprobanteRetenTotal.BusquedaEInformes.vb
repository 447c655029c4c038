' Loads one saved record, chosen by the number in TextBox4, into the form's controls and prints or
' previews it as a Crystal report. AsignarDataBindsBuscar briefly binds the controls to the
' DsMover dataset and copies the values in. It divides the amounts by the rate in TxtMoneda18,
' refills the grids and totals, then removes every binding so the values stay as plain text. The
' KeyPress and KeyDown handlers limit which characters TextBox1, TextBox2 and TextBox3 accept and
' move focus between fields. The three report routines read those same control values, together
' with CompraTexto and candecimales, to build the report data.
Imports Funcion.Sistema
Imports Funcion.Cadenas
Imports Funcion.Varios
Imports Funcion.Fecha
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ComprobanteRetenTotal
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Does nothing but clear bindings when TextBox4 is empty, zero or non-numeric, so a failed
    ''' lookup leaves the earlier values on screen.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        ' Bindings are cleared before being added again because adding a second binding for the
        ' same property of a control throws.
        TextBox5.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        Label39.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox18.DataBindings.Clear()
        TxtMoneda18.DataBindings.Clear()
        TxtMoneda17.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda22.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()

        If Val(TextBox4.Text) = 0 Then
        Else
            ' The previous dataset is disposed and emptied before being replaced by the query for
            ' this number and the current company code.
            DsMover.Dispose()
            DsMover.Clear()
            DsMover = sentRetencion.DsRecorrerDescripciontotal(Val(TextBox4.Text), Principal.EmpCodigo)
            ' Text and Tag are bound in pairs: Text holds the visible number and Tag the internal
            ' code. The report routines later read TextBox18.Tag as the currency code.
            TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMRETEN"))
            TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODRETEN"))

            TextBox18.DataBindings.Add(New Binding("TAG", DsMover, "Table.CODMONEDA"))
            TextBox18.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))

            TextBox17.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCOMPROBANTE"))
            Label39.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCOMPROBANTE"))
            TextBox11.DataBindings.Add(New Binding("Text", DsMover, "Table.FECHA"))
            TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPROVEEDOR"))
            TextBox10.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPROVEEDOR"))
            TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.RUC"))
            TextBox1.DataBindings.Add(New Binding("Text", DsMover, "table.PROVEEDOR"))

            TextBox3.DataBindings.Add(New Binding("Text", DsMover, "table.DIRECCION"))

            TxtMoneda18.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION1"))
            TxtMoneda17.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION2"))

            TxtMoneda18.TextoSQL(TxtMoneda18.Text)
            TxtMoneda17.TextoSQL(TxtMoneda17.Text)

            TextBox9.DataBindings.Add(New Binding("Text", DsMover, "table.CONCEPTO"))
            ' An empty or zero rate after binding falls back to MonedaPredeterminada before any
            ' amount is divided by it.
            If TxtMoneda18.Text = "" OrElse CDbl(TxtMoneda18.Text) = 0 Then
                MonedaPredeterminada()
            End If

            ' Each amount below is divided by the rate in TxtMoneda18 and rounded to candecimales.
            ' For example, a stored 500 with rate 5 and candecimales 2 becomes "100". TextoSQL
            ' runs only when the result has no comma, so "100" goes through it and "100,5" does
            ' not.
            TxtMoneda22.DataBindings.Add(New Binding("Text", DsMover, "table.VALORRENTA"))
            If TxtMoneda22.Text <> "0" Then
                TxtMoneda22.Text = Math.Round(CDbl(TxtMoneda22.Text) / CDbl(TxtMoneda18.Text), candecimales)
                If CountOccurrences(TxtMoneda22.Text, ",") = 0 Then
                    TxtMoneda22.TextoSQL(TxtMoneda22.Text)
                End If
            End If

            ' When condicion_guardar_renta is 0, the converted value is replaced with 0 whatever
            ' the record held.
            If condicion_guardar_renta = 0 Then
                TxtMoneda22.Text = 0
            End If

            TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "table.MONTO"))
            If TxtMoneda2.Text.Trim <> "" Then
                TxtMoneda2.Text = Math.Round(CDbl(TxtMoneda2.Text) / CDbl(TxtMoneda18.Text), candecimales)
                If CountOccurrences(TxtMoneda2.Text, ",") = 0 Then
                    TxtMoneda2.TextoSQL(TxtMoneda2.Text)
                End If
            End If
            TxtMoneda3.DataBindings.Add(New Binding("Text", DsMover, "table.BASE"))
            If TxtMoneda3.Text <> "" Then
                TxtMoneda3.Text = Math.Round(CDbl(TxtMoneda3.Text) / CDbl(TxtMoneda18.Text), candecimales)
                If CountOccurrences(TxtMoneda3.Text, ",") = 0 Then
                    TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                End If
            End If

            TxtMoneda4.DataBindings.Add(New Binding("Text", DsMover, "table.VALORIVA"))
            If TxtMoneda4.Text <> "" Then
                TxtMoneda4.Text = Math.Round(CDbl(TxtMoneda4.Text) / CDbl(TxtMoneda18.Text), candecimales)
                If CountOccurrences(TxtMoneda4.Text, ",") = 0 Then
                    TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                End If
            End If

            TxtMoneda8.DataBindings.Add(New Binding("Text", DsMover, "Table.VALORRENTA2"))
            If TxtMoneda8.Text <> "0" Then
                TxtMoneda8.Text = Math.Round(CDbl(TxtMoneda8.Text) / CDbl(TxtMoneda18.Text), candecimales)
                If CountOccurrences(TxtMoneda8.Text, ",") = 0 Then
                    TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                End If
            End If
            ' TxtMoneda5 receives the converted amount that the report routines later turn into
            ' words.
            TxtMoneda5.DataBindings.Add(New Binding("Text", DsMover, "table.RETENCION"))
            If TxtMoneda5.Text <> "" Then
                TxtMoneda5.Text = Math.Round(CDbl(TxtMoneda5.Text) / CDbl(TxtMoneda18.Text), candecimales)
                If CountOccurrences(TxtMoneda5.Text, ",") = 0 Then
                    TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                End If
            End If

            TextBox13.DataBindings.Add(New Binding("Text", DsMover, "Table.RESPONSABLE"))
            TextBox14.DataBindings.Add(New Binding("Text", DsMover, "Table.RUCRESPONSABLE"))

            ' Both grids are detached and their tables emptied before refilling, so rows from the
            ' previous record cannot remain. make_total runs only after both grids are filled,
            ' because the totals come from them.
            dgCompras.TableStyles.Clear()
            dgCompras.DataSource = Nothing

            decimalmoneda()

            dtCompras.Clear()

            dtPagoRetenNc.Clear()

            dgPagoRetenNc.TableStyles.Clear()
            dgPagoRetenNc.DataSource = Nothing
            MakeDatasetPagoRetenNcBinds()
            Mostrar_datagrid_Pago()
            llenar_dgCompras()
            make_total()
            llenar_reten_renta()

            ' Bindings are removed only after every value has been read. The controls keep their
            ' last text, edits no longer write back into DsMover, and the next call can add fresh
            ' bindings without a clash.
            TextBox5.DataBindings.Clear()
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            TextBox11.DataBindings.Clear()

            TextBox9.DataBindings.Clear()

            TextBox13.DataBindings.Clear()
            TextBox14.DataBindings.Clear()
            TextBox17.DataBindings.Clear()
            Label39.DataBindings.Clear()

            TextBox4.DataBindings.Clear()
            TxtMoneda4.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TxtMoneda3.DataBindings.Clear()
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda8.DataBindings.Clear()
            TxtMoneda10.DataBindings.Clear()

            TextBox10.DataBindings.Clear()
            TextBox18.DataBindings.Clear()
            TxtMoneda17.DataBindings.Clear()
            TxtMoneda18.DataBindings.Clear()
            TxtMoneda22.DataBindings.Clear()

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Accepts only letters (including accented vowels and ñ), digits, / &amp; # @, space,
    ''' Backspace and Enter. Any other key is swallowed through e.Handled. Enter moves focus to
    ''' TextBox3.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim cadena_permitida As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " "
        ' InStr returns 0 when the character is not in the allowed list. KeyAscii is then set to
        ' 0, which marks the key as rejected for the check below.
        If InStr(cadena_permitida, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same character filter as TextBox1, but Enter moves focus to TextBox1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim cadena_permitida As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " "
        If InStr(cadena_permitida, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then

                TextBox1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter moves focus to TextBox18 while cmdGrabar is enabled and to cmdNuevo otherwise.
        Dim cadena_permitida As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " *"
        If InStr(cadena_permitida, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If cmdGrabar.Enabled = True Then
                    TextBox18.Focus()
                Else
                    cmdNuevo.Focus()
                End If
            End If
            If KeyAscii = 42 Then
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Up and Down move focus to TextBox10 and TextBox3.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'SI EL USUARIO PULSA LA FLECHA DE ARRIBA
                TextBox10.Focus()
            Case Keys.Down 'SI EL USUARIO PULSA FLECHA DE ABAJO
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Right jumps to TextBox10, the same as Up.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'SI EL USUARIO PULSA LA FLECHA DE ARRIBA
                TextBox10.Focus()
            Case Keys.Down 'SI EL USUARIO PULSA FLECHA DE ABAJO
                TextBox1.Focus()
            Case Keys.Right
                TextBox10.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox18.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Label4 is hidden when its trimmed text is empty or "0" and shown for any other value.
    ''' </summary>
    Private Sub Label4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Label4.Text.Trim = "" Or Label4.Text.Trim = "0" Then
            Label4.Visible = False
        Else
            Label4.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the report data from the current control values and shows it maximized in a new
    ''' VerInformes window. Errors while building the data appear in a message box, but the viewer
    ''' is still shown with whatever data source was set.
    ''' </summary>
    Public Sub InformeComprobanteRetencion()

        Dim Path As String
        Dim Sent As New Funcion.Sistema
        Dim Sents As New SentInformes.Informes
        Dim auxiliar As String
        Dim Retencion As VerInformes
        Dim RetenRep As Reportes.impComprobanteRetencion
        Dim ViewReten As VerInformes
        ViewReten = New VerInformes

        Path = Sent.AppPath(False)

        Try
            ' Strips a trailing "bin" folder. For example, "C:\App\bin" ends in "bin", and
            ' removing the last 4 characters gives "C:\App", so the schema is read from
            ' "C:\App\DsBalance.xsd". The Try has no Catch, so a path shorter than 3 characters
            ' throws out of the method.
            auxiliar = Path.Substring(Path.Length - 3, 3) ' para saber si esta instalado o no la apliacion
            If auxiliar = "bin" Then
                Path = Path.Substring(0, Path.Length - 4)
            End If
        Finally
        End Try

        ' TxtMoneda5 is converted to Decimal outside any Catch, so non-numeric text stops the
        ' method before the report is built.
        CompraTexto = NumeroaLetras(CDec(TxtMoneda5.Text))

        Path = Path & "\DsBalance.xsd"

        Retencion = New VerInformes
        RetenRep = New Reportes.impComprobanteRetencion

        Try
            Retencion.MyCrystalReportViewer1.DisplayGroupTree = Retencion.MyCrystalReportViewer1.DisplayGroupTree

            ' Looks up the currency description by the number in TextBox18 and the company code.
            Dim moneda_desc_ = sentFuncion.Descripcion_Tabla("RTRIM(DESMONEDA)", "MONEDA", "NUMMONEDA", TextBox18.Text, Principal.EmpCodigo)

            ' CLng rounds the rate to a whole number using banker's rounding (3.6 becomes 4, 2.5
            ' becomes 2). The arguments are positional and must stay in the order
            ' InfComprobanteReten expects.
            RetenRep.SetDataSource(Sents.InfComprobanteReten(candecimales, moneda_desc_, CLng(TxtMoneda18.Text), Val(TextBox18.Tag), Val(TextBox5.Text), CompraTexto, Path, _
            Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, Val(TextBox4.Text), _
            TextBox1.Text.Trim.ToUpper, TextBox3.Text.Trim.Trim, TextBox2.Text.Trim, TextBox9.Text.Trim.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Retencion.MyCrystalReportViewer1.ReportSource = RetenRep
        Retencion.WindowState = FormWindowState.Maximized
        Retencion.Show()

    End Sub


    ''' <summary>
    ''' Fills the same report as InformeComprobanteRetencion but sends it straight to the printer
    ''' without a viewer. It does not compute CompraTexto, so the amount in words is whatever an
    ''' earlier call left. There is no Catch here, so any error reaches the caller.
    ''' </summary>
    Public Sub ImpRetencionSinView()

        Dim Path As String
        Dim Sent As New Funcion.Sistema
        Dim Sents As New SentInformes.Informes
        Dim auxiliar As String
        Dim RetenRep As Reportes.impComprobanteRetencion
        RetenRep = New Reportes.impComprobanteRetencion

        Path = Sent.AppPath(False)

        Try
            auxiliar = Path.Substring(Path.Length - 3, 3) ' para saber si esta instalado o no la apliacion
            If auxiliar = "bin" Then
                Path = Path.Substring(0, Path.Length - 4)
            End If
        Finally
        End Try

        Path = Path & "\DsBalance.xsd"

        Dim moneda_desc_ = sentFuncion.Descripcion_Tabla("RTRIM(DESMONEDA)", "MONEDA", "NUMMONEDA", TextBox18.Text, Principal.EmpCodigo)

        RetenRep.SetDataSource(Sents.InfComprobanteReten(candecimales, moneda_desc_, CLng(TxtMoneda18.Text), Val(TextBox18.Tag), Val(TextBox5.Text), CompraTexto, Path, _
        Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, Val(TextBox4.Text), _
        TextBox1.Text.Trim.ToUpper, TextBox3.Text.Trim.Trim, TextBox2.Text.Trim, TextBox9.Text.Trim.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim))

        ' Prints one copy, not collated. Start and end page 0 print all pages.
        RetenRep.PrintToPrinter(1, False, 0, 0)

    End Sub

    ''' <summary>
    ''' Works like InformeComprobanteRetencion but uses the impRetencion report with data from
    ''' InfRetenFact. The amount is rounded before it is turned into words.
    ''' </summary>
    Public Sub InformeRetenFact()

        Dim Path As String
        Dim Sent As New Funcion.Sistema
        Dim Sents As New SentInformes.Informes
        Dim auxiliar As String
        Dim Retencion As VerInformes
        Dim RetenRep As Reportes.impRetencion
        Dim ViewReten As VerInformes
        ViewReten = New VerInformes

        Path = Sent.AppPath(False)

        Try
            auxiliar = Path.Substring(Path.Length - 3, 3) ' para saber si esta instalado o no la apliacion
            If auxiliar = "bin" Then
                Path = Path.Substring(0, Path.Length - 4)
            End If
        Finally
        End Try

        ' The text is copied into conta and rounded to candecimales before conversion. Math.Round
        ' uses banker's rounding by default, so with 2 decimals 123.456 becomes 123.46 and 0.125
        ' becomes 0.12.
        conta = TxtMoneda5.Text
        conta = Math.Round(conta, candecimales)

        CompraTexto = NumeroaLetras(conta)

        Path = Path & "\DsBalance.xsd"

        Retencion = New VerInformes
        RetenRep = New Reportes.impRetencion
        Try

            Retencion.MyCrystalReportViewer1.DisplayGroupTree = Retencion.MyCrystalReportViewer1.DisplayGroupTree

            Dim moneda_desc_ = sentFuncion.Descripcion_Tabla("RTRIM(DESMONEDA)", "MONEDA", "NUMMONEDA", TextBox18.Text, Principal.EmpCodigo)
            monedadecimal()
            RetenRep.SetDataSource(Sents.InfRetenFact(candecimales, moneda_desc_, CLng(TxtMoneda18.Text), Val(TextBox18.Tag), Val(TextBox5.Text), CompraTexto, Path, _
            Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, Val(TextBox4.Text), _
            TextBox1.Text.Trim.ToUpper, TextBox3.Text.Trim.Trim, TextBox2.Text.Trim, TextBox9.Text.Trim.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim))

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        ' The report source is assigned and the viewer shown even when the Try above failed.
        Retencion.MyCrystalReportViewer1.ReportSource = RetenRep
        Retencion.WindowState = FormWindowState.Maximized
        Retencion.Show()

    End Sub

End Class
