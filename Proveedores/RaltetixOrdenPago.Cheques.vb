' Handles the cheque and payment-line part of this payment-order form. It validates the amount
' box, works out a suggested amount from what is left to pay, and builds the detCheque and
' detFactura tables along with the grid style that shows detCheque. Validating TxtMoneda4 and
' TxtMoneda5 leads into verificaformapago and SaldoRecibo, which show, clear or fill the detail
' boxes according to the code typed in TextBox51. Pressing Enter moves focus TextBox7 → TextBox11
' → TextBox13 → TextBox14 and back to TextBox7. The routines share detCheque, detFormaPago,
' myDataSet, EstadoFP, EstadoChe and LineaChe, and detCheque must be built, as MakeTablaCheque
' does, before MakeDatasetCheque or Agregarche use it.
Partial Public Class RaltetixOrdenPago
    Inherits MetroFramework.Forms.MetroForm


#Region "Const y Variables"

#End Region

#Region "Control de CAMPOS VACIO Y LOSTFOCUS DE CAJA DE TEXTO"

    ''' <summary>
    ''' Checks run only while cmdGrabar is enabled. Empty text, or any amount of zero or less, shows
    ''' a message, keeps focus in the box and stops. Only a positive amount goes on to
    ''' verificaformapago, which prepares the detail fields for the chosen payment code.
    ''' </summary>
    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        Dim Importe As Decimal
        If cmdGrabar.Enabled Then
            If TxtMoneda4.Text.Length = 0 Then
                Mensaje("Ingrese Importe")
                TxtMoneda4.Focus()
                Exit Sub
            End If
            Importe = CDec(TxtMoneda4.Text)
            If Importe <= 0 Then
                Mensaje("Importe no puede ser menor a cero")
                TxtMoneda4.Focus()
                Exit Sub
            End If
            verificaformapago()
        End If
    End Sub

#Region "Formato DG de Cleinte/Banco/Cheque"
    ''' <summary>
    ''' Each call creates a new detCheque and replaces whatever instance the field held before.
    ''' Columns are added in a different order from their declarations, with CodTipoFP second, so
    ''' code that reads columns by index depends on the Add order shown here, not on the
    ''' declarations.
    ''' </summary>
    Private Sub MakeTablaCheque()
        detCheque = New DataTable("detCheque")

        Dim cLinea As New DataColumn("Lin", Type.GetType("System.Int64"))
        Dim cNumBanco As New DataColumn("NumBanco", Type.GetType("System.String"))
        Dim cDesBanco As New DataColumn("DesBanco", Type.GetType("System.String"))
        Dim cCodBanco As New DataColumn("CodBanco", Type.GetType("System.Int64"))

        Dim cNumeroCheque As New DataColumn("NumeroCheque", Type.GetType("System.String"))
        Dim cCodMoneda As New DataColumn("CodMoneda", Type.GetType("System.Int64"))
        Dim cMoneda As New DataColumn("Moneda", Type.GetType("System.String"))
        Dim cImporte As New DataColumn("Importe", Type.GetType("System.Decimal"))
        Dim cImpRecibo As New DataColumn("ImpRecibo", Type.GetType("System.Decimal"))

        Dim cCotizacion1 As New DataColumn("Cotizacion1", Type.GetType("System.Decimal"))
        Dim cCotizacion2 As New DataColumn("Cotizacion2", Type.GetType("System.Decimal"))
        Dim cCantidadDecimales As New DataColumn("CantidadDecimales", Type.GetType("System.Int64"))
        Dim cVencimiento As New DataColumn("Vencimiento", Type.GetType("System.String"))

        Dim cBeneficiario As New DataColumn("Beneficiario", Type.GetType("System.String"))
        Dim cLineaFP As New DataColumn("LineaFP", Type.GetType("System.Int64"))
        Dim cCodTipoFP As New DataColumn("CodTipoFP", Type.GetType("System.Int64"))

        '---------------
        detCheque.Columns.Add(cLinea)
        detCheque.Columns.Add(cCodTipoFP)

        detCheque.Columns.Add(cNumBanco)
        detCheque.Columns.Add(cDesBanco)
        detCheque.Columns.Add(cNumeroCheque)
        detCheque.Columns.Add(cCodBanco)

        detCheque.Columns.Add(cCodMoneda)
        detCheque.Columns.Add(cMoneda)
        detCheque.Columns.Add(cImporte)
        detCheque.Columns.Add(cImpRecibo)

        detCheque.Columns.Add(cCotizacion1)
        detCheque.Columns.Add(cCotizacion2)
        detCheque.Columns.Add(cCantidadDecimales)
        detCheque.Columns.Add(cVencimiento)

        detCheque.Columns.Add(cBeneficiario)
        detCheque.Columns.Add(cLineaFP)
    End Sub

    ''' <summary>
    ''' A DataGrid table style shows only the columns it lists, so just seven of the sixteen
    ''' detCheque columns appear. Codes, currency, quotes and line links stay in the table but are
    ''' not displayed.
    ''' </summary>
    Private Sub MakeStyleCheque()
        Dim myStyle As New System.Windows.Forms.DataGridTableStyle
        myStyle.MappingName = "detcheque"
        myStyle.AlternatingBackColor = Color.LightGray

        Dim Column0 As System.Windows.Forms.DataGridTextBoxColumn = New DataGridTextBoxColumn
        Column0.MappingName = "Lin"
        Column0.Width = 20
        myStyle.GridColumnStyles.Add(Column0)

        Column0 = New DataGridTextBoxColumn
        Column0.MappingName = "NumBanco"
        Column0.Width = 60
        myStyle.GridColumnStyles.Add(Column0)

        Column0 = New DataGridTextBoxColumn
        Column0.MappingName = "DesBanco"
        Column0.Width = 90
        myStyle.GridColumnStyles.Add(Column0)

        Column0 = New DataGridTextBoxColumn
        Column0.MappingName = "NumeroCheque"
        Column0.Width = 90
        myStyle.GridColumnStyles.Add(Column0)

        Column0 = New DataGridTextBoxColumn
        Column0.MappingName = "Importe"
        Column0.Width = 90
        myStyle.GridColumnStyles.Add(Column0)

        Column0 = New DataGridTextBoxColumn
        Column0.MappingName = "Vencimiento"
        Column0.Width = 60
        myStyle.GridColumnStyles.Add(Column0)

        Column0 = New DataGridTextBoxColumn
        Column0.MappingName = "Beneficiario"
        Column0.Width = 200
        myStyle.GridColumnStyles.Add(Column0)

        myStyle.SelectionBackColor = Color.PaleGreen

        DgCheque.ReadOnly = True
        ' Clearing first lets this method run again: a DataGrid rejects a second table style with
        ' the same MappingName.
        DgCheque.TableStyles.Clear()
        DgCheque.TableStyles.Add(myStyle)

    End Sub

    ''' <summary>
    ''' The Contains guard stops a second table with the same name from being added, which DataSet
    ''' would reject. As a result the dataset keeps the first detCheque it was given, and an
    ''' instance rebuilt later by MakeTablaCheque is not attached here.
    ''' </summary>
    Private Sub MakeDatasetCheque()
        If myDataSet.Tables.Contains("detCheque") = False Then
            myDataSet.Tables.Add(detCheque)
        End If
    End Sub

#End Region

    Private Sub AceptaChe()
        Agregarche()
        TextBox7.Focus()
    End Sub
    ''' <summary>
    ''' The table must be in the dataset and the style registered before DataSource is set, so the
    ''' grid binds to the table with its column layout already in place.
    ''' </summary>
    Sub Agregarche()
        MakeDatasetCheque()
        MakeStyleCheque()
        DgCheque.DataSource = myDataSet.tables("detCheque")
    End Sub
    Sub AgregarNuevaChe()
        limpiarChe()
        TextBox7.Focus()
    End Sub
    ''' <summary>
    ''' Empties and shows the five cheque-detail boxes and four labels, then gives focus to the
    ''' bank-number box. TextBox7.Tag is left as it was.
    ''' </summary>
    Private Sub limpiarChe()
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""

        TextBox7.Visible = True
        TextBox8.Visible = True
        TextBox11.Visible = True
        TextBox13.Visible = True
        TextBox14.Visible = True

        Label60.Visible = True
        Label61.Visible = True
        Label63.Visible = True
        Label64.Visible = True
        TextBox7.Focus()

    End Sub
    ''' <summary>
    ''' LineaChe counts from 1, so LineaChe = 3 reads Rows(2). The row's bank code goes into
    ''' TextBox7.Tag, the way TextBox7_Validated stores it. EstadoChe is set to 2 after the fields
    ''' are loaded.
    ''' </summary>
    Sub CargarLineaChe()
        TextBox7.Text = detCheque.Rows(LineaChe - 1)("NumBanco")
        TextBox7.Tag = detCheque.Rows(LineaChe - 1)("CodBanco")
        TextBox8.Text = detCheque.Rows(LineaChe - 1)("DesBanco")
        TextBox11.Text = detCheque.Rows(LineaChe - 1)("NumeroCheque")
        TextBox13.Text = detCheque.Rows(LineaChe - 1)("Vencimiento")
        TextBox14.Text = detCheque.Rows(LineaChe - 1)("Beneficiario")
        TextBox7.Focus()
        EstadoChe = 2

    End Sub
    ''' <summary>
    ''' Chooses the detail layout from the trimmed TextBox51 code. An EstadoFP of 2 keeps the values
    ''' already in the boxes and only makes them visible. Any other EstadoFP clears the boxes and
    ''' fills in defaults. Codes other than the four listed do nothing.
    ''' </summary>
    Private Sub verificaformapago()
        Select Case TextBox51.Text.Trim
            Case "CHE"
                Label60.Visible = True
                Label60.Text = "Banco*"
                If EstadoFP = 2 Then
                    TextBox7.Visible = True
                    TextBox8.Visible = True
                    TextBox11.Visible = True
                    TextBox13.Visible = True
                    TextBox14.Visible = True

                    Label60.Visible = True
                    Label61.Visible = True
                    Label63.Visible = True
                    Label64.Visible = True
                    TextBox7.Focus()
                Else
                    limpiarChe()
                    TextBox7.Focus()
                    ' For a new line the due date defaults to today's short date in the current
                    ' culture, and the beneficiary defaults to the text of Label10.
                    TextBox13.Text = Now.ToShortDateString()
                    TextBox14.Text = Label10.Text
                End If
            Case "EFE"
                Label16.Visible = True
                Label17.Visible = True


                TextBox15.Visible = True
                TextBox16.Visible = True
                TextBox22.Visible = True

                Label16.Text = "Caja*"
                Label17.Text = "Concepto*"
                ' With EstadoFP = 2 the boxes keep their contents. Otherwise the three boxes are
                ' emptied and focus goes to TextBox15.
                If EstadoFP = 2 Then
                Else

                    TextBox15.Text = ""
                    TextBox16.Text = ""
                    TextBox22.Text = ""
                    TextBox15.Focus()
                End If

            ' Works like "CHE", but also hides the controls that "EFE" shows. It does not change
            ' the text of Label60.
            Case "2"
                If EstadoFP = 2 Then
                    TextBox7.Visible = True
                    TextBox8.Visible = True
                    TextBox11.Visible = True
                    TextBox13.Visible = True
                    TextBox14.Visible = True

                    Label60.Visible = True
                    Label61.Visible = True
                    Label63.Visible = True
                    Label64.Visible = True

                    Label16.Visible = False
                    Label17.Visible = False


                    TextBox15.Visible = False
                    TextBox16.Visible = False
                    TextBox22.Visible = False

                    TextBox7.Focus()
                Else
                    limpiarChe()
                    TextBox7.Focus()
                    TextBox13.Text = Now.ToShortDateString()
                    TextBox14.Text = Label10.Text

                End If

            ' Moves straight to cmdGrabar2 and shows or clears no detail fields.
            Case "1"
                cmdGrabar2.Focus()
        End Select
    End Sub
#Region "Detalle por Cheque "

    ''' <summary>
    ''' Enter (13) moves to the cheque-number box. Asterisk (42) opens the bank lookup through
    ''' Buscar_Tabla. The key it returns in Campo_clave_tablas is passed through Val to
    ''' DsRecorrerTabla, and the resulting NUMCODIGO is bound to TextBox7.Text. Setting Handled
    ''' keeps the asterisk itself out of the box.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If Tecla = 13 Then
            TextBox11.Focus()
        End If
        If Tecla = 42 Then      'asterisco-buscador
            Dim Ds As New DataSet
            Call Buscar_Tabla("BANCO", "DESBANCO", "CODBANCO", "NUMBANCO", "Buscar Banco", "", "", "", "", "", "", "", "", "", "", "", "")
            ' Old bindings are removed first, because adding a second binding to the same Text
            ' property throws.
            TextBox7.DataBindings.Clear()
            Ds.Dispose()
            Ds.Clear()
            Ds = sentFuncion.DsRecorrerTabla("NUMBANCO", "BANCO", "CODBANCO", Val(Campo_clave_tablas), EmpCodigo)
            TextBox7.DataBindings.Add(New Binding("Text", Ds, "Table.NUMCODIGO"))
            TextBox7.Text = TextBox7.Text.Trim
            e.Handled = True
        End If
        ' A null character (0) is swallowed. The other KeyPress handlers in this region use the
        ' same check.
        If Tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The bank number is upper-cased before the lookup, and the description is always blanked
    ''' first. A code of 0 from Validar_Tabla means the number was not found. That 0 is still stored
    ''' in Tag, and focus returns to the box. Empty text skips the lookup and leaves Tag unchanged.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        TextBox7.Text = TextBox7.Text.ToUpper
        TextBox8.Text = ""
        If TextBox7.Text.Length > 0 Then

            Dim codBanco As Long = sentFuncion.Validar_Tabla("CODBANCO", "BANCO", "NUMBANCO", TextBox7.Text, EmpCodigo)
            TextBox7.Tag = codBanco
            If codBanco = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox7.Focus()
            Else
                Dim cBco As String = sentFuncion.Descripcion_Tabla("DESBANCO", "BANCO", "NUMBANCO", TextBox7.Text, EmpCodigo)
                TextBox8.Text = cBco
            End If

        End If
    End Sub

    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If Tecla = 13 Then
            TextBox13.Focus()
        End If
        If Tecla = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If Tecla = 13 Then

            TextBox14.Focus()

        End If
        If Tecla = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' An empty due date is accepted. Only non-empty text that IsDate rejects sends focus back to
    ''' the box.
    ''' </summary>
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        If TextBox13.Text.Trim <> "" Then
            If Not IsDate(TextBox13.Text) Then
                Mensaje("No ha ingresado una fecha correcta")
                TextBox13.Focus()
                Exit Sub
            End If
        Else

        End If
    End Sub
    ''' <summary>
    ''' Enter in the beneficiary box wraps back to the bank box, so typing Enter in every box cycles
    ''' through the four detail fields.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If Tecla = 13 Then
            TextBox7.Focus()
        End If
        If Tecla = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Once the beneficiary is validated, focus moves to cmdGrabar2, so leaving this box ends the
    ''' cheque entry sequence.
    ''' </summary>
    Private Sub TextBox14_Validated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
        cmdGrabar2.Focus()
    End Sub


    ''' <summary>
    ''' Each of the four cheque-detail boxes calls MoverLinea with the focused control and True when
    ''' it gains focus.
    ''' </summary>
    Private Sub TextBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox11_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox13_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox14_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.GotFocus
        MoverLinea(sender, True)
    End Sub

#End Region

    ''' <summary>
    ''' A new value in TxtMoneda5 changes the divisor SaldoRecibo uses, so the suggested amount is
    ''' recalculated, but only while cmdGrabar is enabled.
    ''' </summary>
    Private Sub TxtMoneda5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.Validated
        If cmdGrabar.Enabled Then
            SaldoRecibo()
        End If
    End Sub


#End Region

#Region "Seccion del Recibo "

#Region "Consulta"

    ''' <summary>
    ''' Nothing happens when TextBox50 is empty. When EstadoFP is 2 only TxtMoneda5 and TxtMoneda6
    ''' are reformatted. Otherwise the balance is TxtMoneda1 × TxtMoneda25, minus each detFormaPago
    ''' row's Importe × Cotizacion1, each result rounded to cantdecimalRecibo places. Dividing that
    ''' balance by TxtMoneda5 gives the amount suggested in TxtMoneda4.
    ''' </summary>
    Private Sub SaldoRecibo()
        If TextBox50.Text.Length > 0 Then
            If EstadoFP <> 2 Then

                ' An empty TxtMoneda1 is treated as 0, so the multiplication below has a number to
                ' work with.
                If TxtMoneda1.Text.Length = 0 Then TxtMoneda1.Text = 0
                Dim Saldo, ImporteRecibo As Decimal
                Saldo = 0 : ImporteRecibo = 0
                Dim decCot, decImp, decImpRec, SaldoLinea As Decimal
                Dim Decimales As Integer
                ' The suggested amount is rounded to the decimal places DecimalMoneda returns for
                ' the code held in TextBox50.Tag.
                Decimales = DecimalMoneda(CLng(TextBox50.Tag))
                Saldo = CDec(Math.Round(CDbl(TxtMoneda1.Text) * CDbl(TxtMoneda25.Text), cantdecimalRecibo))
                ImporteRecibo = 0 : decCot = 0 : decImp = 0 : decImpRec = 0
                If detFormaPago.Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To detFormaPago.Rows.Count - 1
                        decImp = CDec(detFormaPago.Rows(i)("Importe"))
                        decImpRec = CDec(decImp * detFormaPago.Rows(i)("Cotizacion1"))
                        decImpRec = CDec(Math.Round(decImpRec, cantdecimalRecibo))
                        Saldo = Saldo - decImpRec
                    Next
                End If
                SaldoLinea = CDec(TxtMoneda1.Text)
                ' Example: TxtMoneda1 = 1000, TxtMoneda25 = 1, TxtMoneda5 = 1, two decimals, one
                ' row with Importe 300 and Cotizacion1 1. The balance is 700, ImporteRecibo is 700
                ' and TxtMoneda4 is 700. Because 1000 ≠ 700, SaldoLinea becomes 1000 − 700 = 300.
                ' That is not negative, so 700 stays.
                ImporteRecibo = CDec(Math.Round((Convert.ToDouble(Saldo) / CDbl(TxtMoneda25.Text)), cantdecimalRecibo))
                TxtMoneda4.Text = Math.Round((Convert.ToDouble(Saldo) / CDbl(TxtMoneda5.Text)), Decimales)
                If SaldoLinea <> ImporteRecibo Then
                    SaldoLinea = CDec(CDbl(TxtMoneda1.Text) - CDbl(TxtMoneda4.Text))
                End If
                ' When SaldoLinea ends up below zero, the suggestion is reset to 0 instead of
                ' showing more than TxtMoneda1.
                If SaldoLinea < 0 Then
                    TxtMoneda4.Text = 0
                End If
                TxtMoneda4.TextoText(TxtMoneda4.Text)
            End If
            TxtMoneda5.TextoText(TxtMoneda5.Text)
            TxtMoneda6.TextoText(TxtMoneda6.Text)

        End If
    End Sub

#End Region

#End Region

#Region "Forma de Pago"

    ''' <summary>
    ''' Shows only the payment-method panel and hides the cheque and debit panels.
    ''' </summary>
    Private Sub cmdFormaPago_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFormaPago.Click
        PanelFP.Visible = True
        Panelcheque.Visible = False
        PanelDebitos.Visible = False
    End Sub

    Private Sub cmdDebitos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDebitos.Click
        ' A TextBox12 value of "0" while cmdGrabar is enabled blocks the debit panel and sends
        ' focus back to TextBox51.
        If TextBox12.Text = "0" And cmdGrabar.Enabled Then
            Mensaje("Usted esta Ingresando un Recibo Anticipado")
            TextBox51.Focus()
            Exit Sub
        End If

        ' TotalFacturas runs before the debit panel is shown. BringToFront then puts the panel
        ' above overlapping controls before focus moves to TextBox17.
        TotalFacturas()
        PanelFP.Visible = False
        Panelcheque.Visible = False
        PanelDebitos.Visible = True
        PanelDebitos.BringToFront()

        TextBox17.Focus()
    End Sub


#End Region

#Region "Forma de pago "


#Region "DetalleLiquidacion"

#Region "Format del Detalle Factura de la O.P"

    ''' <summary>
    ''' Like MakeTablaCheque, this replaces detFactura on every call. Saldo is a string column,
    ''' while SaldoCuota, SaldoMonedaPrincipal and ImpAfectarMonedaPrincipal hold decimals.
    ''' SaldoCuota is declared among the early columns but added last, so its column index is the
    ''' final one.
    ''' </summary>
    Private Sub MakeTableFacturas()
        detFactura = New DataTable("detFactura")

        Dim cLinea As New DataColumn("Lin", Type.GetType("System.Int64"))
        Dim cTipo As New DataColumn("TipoCompro", Type.GetType("System.String"))
        Dim cNumero As New DataColumn("NumCompra", Type.GetType("System.String"))
        Dim cSaldo As New DataColumn("Saldo", Type.GetType("System.String"))
        Dim cMoneda As New DataColumn("Moneda", Type.GetType("System.String"))

        Dim cCodMoneda As New DataColumn("CodMoneda", Type.GetType("System.Int64"))
        Dim cCodCompra As New DataColumn("CodCompra", Type.GetType("System.Int64"))

        Dim cImporte As New DataColumn("Importe", Type.GetType("System.Decimal"))
        Dim cImpRecibo As New DataColumn("ImpRecibo", Type.GetType("System.Decimal"))
        Dim cCotDeb As New DataColumn("CotizacionDebito", Type.GetType("System.Decimal"))
        Dim cCotizacion As New DataColumn("CotizacionDia", Type.GetType("System.Decimal"))
        Dim cCantidadDecimales As New DataColumn("CantidadDecimales", Type.GetType("System.Int64"))

        Dim cSaldoCuota As New DataColumn("SaldoCuota", Type.GetType("System.Decimal"))
        Dim cSaldoMonedaPrinc As New DataColumn("SaldoMonedaPrincipal", Type.GetType("System.Decimal"))
        Dim cImpAfectarMndaPrincipal As New DataColumn("ImpAfectarMonedaPrincipal", Type.GetType("System.Decimal"))
        Dim cCuota As New DataColumn("Cuota", Type.GetType("System.Int64"))
        Dim cVcto As New DataColumn("FecVcto", Type.GetType("System.String"))
        Dim cPagare As New DataColumn("CodPagare", Type.GetType("System.String"))

        '---------------
        detFactura.Columns.Add(cLinea)
        detFactura.Columns.Add(cTipo)
        detFactura.Columns.Add(cNumero)
        detFactura.Columns.Add(cSaldo)
        detFactura.Columns.Add(cMoneda)

        detFactura.Columns.Add(cCodMoneda)
        detFactura.Columns.Add(cCodCompra)

        detFactura.Columns.Add(cImporte)
        detFactura.Columns.Add(cImpRecibo)
        detFactura.Columns.Add(cCotDeb)
        detFactura.Columns.Add(cCotizacion)
        detFactura.Columns.Add(cCantidadDecimales)

        detFactura.Columns.Add(cCuota)
        detFactura.Columns.Add(cVcto)
        detFactura.Columns.Add(cSaldoMonedaPrinc)
        detFactura.Columns.Add(cImpAfectarMndaPrincipal)
        detFactura.Columns.Add(cPagare)
        detFactura.Columns.Add(cSaldoCuota)


    End Sub

#End Region

#End Region


#End Region

End Class
