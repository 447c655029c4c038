' Builds and shows the cheque grid of this payment form and drives the entry fields for one cheque
' (bank, cheque number, due date, beneficiary), with Enter moving focus from field to field.
' MakeTablaCheque creates a fresh detCheque and drops any old copy from myDataSet. Agregarche then
' adds it back through MakeDatasetCheque, restyles DgCheque and binds it, so MakeTablaCheque must
' run first. verificaformapago picks which fields to show from the payment-form code in TextBox51
' and the shared EstadoFP flag, and SaldoRecibo recomputes the balance from the detFormaPago rows.
' MakeTableFacturas defines the parallel invoice table detFactura.
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form

    Private Sub MakeTablaCheque()
        '   Declaramos y configuramos la tabla
        detCheque = New DataTable("detCheque")
        ' The new table takes the place of the one of that name the dataset may hold.
        If myDataSet.Tables.Contains("detCheque") Then myDataSet.Tables.Remove("detCheque")
        '   Declaramos las columnas y le asignamos valor a su propiedad Datatype
        Dim Lin As DataColumn = New DataColumn("Lin", GetType(System.Int64))
        Dim NumBanco As DataColumn = New DataColumn("NumBanco", GetType(System.String))
        Dim DesBanco As DataColumn = New DataColumn("DesBanco", GetType(System.String))
        Dim CodBanco As DataColumn = New DataColumn("CodBanco", GetType(System.Int64))
        Dim NumeroCheque As DataColumn = New DataColumn("NumeroCheque", GetType(System.String))
        Dim CodMoneda As DataColumn = New DataColumn("CodMoneda", GetType(System.Int64))
        Dim Moneda As DataColumn = New DataColumn("Moneda", GetType(System.String))
        Dim Importe As DataColumn = New DataColumn("Importe", GetType(System.Decimal))
        Dim ImpRecibo As DataColumn = New DataColumn("ImpRecibo", GetType(System.Decimal))
        Dim Cotizacion1 As DataColumn = New DataColumn("Cotizacion1", GetType(System.Decimal))
        Dim Cotizacion2 As DataColumn = New DataColumn("Cotizacion2", GetType(System.Decimal))
        Dim CantidadDecimales As DataColumn = New DataColumn("CantidadDecimales", GetType(System.Int64))
        Dim Vencimiento As DataColumn = New DataColumn("Vencimiento", GetType(System.String))
        Dim Beneficiario As DataColumn = New DataColumn("Beneficiario", GetType(System.String))
        Dim LineaFP As DataColumn = New DataColumn("LineaFP", GetType(System.Int64))
        Dim CodTipoFP As DataColumn = New DataColumn("CodTipoFP", GetType(System.Int64))
        '  Agregamos las columnas a la tabla
        detCheque.Columns.Add(Lin)
        ' Columns take the order of these Add calls, not of the declarations, so CodTipoFP is the
        ' second column although it is declared last; code that reads columns by name is
        ' unaffected.
        detCheque.Columns.Add(CodTipoFP)
        detCheque.Columns.Add(NumBanco)
        detCheque.Columns.Add(DesBanco)
        detCheque.Columns.Add(NumeroCheque)
        detCheque.Columns.Add(CodBanco)
        detCheque.Columns.Add(CodMoneda)
        detCheque.Columns.Add(Moneda)
        detCheque.Columns.Add(Importe)
        detCheque.Columns.Add(ImpRecibo)
        detCheque.Columns.Add(Cotizacion1)
        detCheque.Columns.Add(Cotizacion2)
        detCheque.Columns.Add(CantidadDecimales)
        detCheque.Columns.Add(Vencimiento)
        detCheque.Columns.Add(Beneficiario)
        detCheque.Columns.Add(LineaFP)
    End Sub
    ''' <summary>
    ''' Because the style lists columns, DgCheque shows only these seven of the sixteen detCheque
    ''' columns; codes, rates, amounts in receipt currency and the LineaFP link stay in the table
    ''' but hidden.
    ''' </summary>
    Private Sub MakeStyleCheque()
        Dim myGridTableStyle As DataGridTableStyle = New DataGridTableStyle()
        'TableStyle con el esquema de la Tabla
        myGridTableStyle.MappingName = "detcheque" 'TableStyle Para que se aplique se debe usar el MappingName de la tabla
        'Varios
        myGridTableStyle.AlternatingBackColor = Color.LightGray
        'Estilo de cada columna
        Dim LinColumnStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        LinColumnStyle.MappingName = "Lin"
        LinColumnStyle.Width = 20
        myGridTableStyle.GridColumnStyles.Add(LinColumnStyle)

        Dim NumCheqColumnStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        ' Despite the variable name, this column shows the bank number, not the cheque number,
        ' which is mapped further down.
        NumCheqColumnStyle.MappingName = "NumBanco"
        NumCheqColumnStyle.Width = 60
        myGridTableStyle.GridColumnStyles.Add(NumCheqColumnStyle)

        Dim NombreBancoColumnStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        NombreBancoColumnStyle.MappingName = "DesBanco"
        NombreBancoColumnStyle.Width = 90
        myGridTableStyle.GridColumnStyles.Add(NombreBancoColumnStyle)

        Dim NumeroChequeColumnStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        NumeroChequeColumnStyle.MappingName = "NumeroCheque"
        NumeroChequeColumnStyle.Width = 90
        myGridTableStyle.GridColumnStyles.Add(NumeroChequeColumnStyle)

        Dim ImporteColumnStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        ImporteColumnStyle.MappingName = "Importe"
        ImporteColumnStyle.Width = 90
        myGridTableStyle.GridColumnStyles.Add(ImporteColumnStyle)

        Dim FechaVencimientoColumnStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        FechaVencimientoColumnStyle.MappingName = "Vencimiento"
        FechaVencimientoColumnStyle.Width = 60
        myGridTableStyle.GridColumnStyles.Add(FechaVencimientoColumnStyle)

        Dim BeneficiarioColumnStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        BeneficiarioColumnStyle.MappingName = "Beneficiario"
        BeneficiarioColumnStyle.Width = 200
        myGridTableStyle.GridColumnStyles.Add(BeneficiarioColumnStyle)

        myGridTableStyle.SelectionBackColor = Color.PaleGreen
        DgCheque.ReadOnly = True
        ' Clearing first lets Agregarche run again and again without stacking a second style for
        ' the same table.
        DgCheque.TableStyles.Clear()
        DgCheque.TableStyles.Add(myGridTableStyle)
    End Sub
    ''' <summary>
    ''' Only adds when absent, so an existing table of that name is kept; after MakeTablaCheque has
    ''' removed the old one, the new detCheque is the one added. detCheque must already exist.
    ''' </summary>
    Private Sub MakeDatasetCheque()
        If myDataSet.Tables.Contains("detCheque") = False Then
            myDataSet.Tables.Add(detCheque)
        End If
    End Sub
    Private Sub AceptaChe()
        '   Agregamos los datos de los cheques a la tabla
        Agregarche()
        TextBox7.Focus()
    End Sub
    ''' <summary>
    ''' Each call rebuilds the grid style from scratch and rebinds, so it also serves to refresh the
    ''' grid after rows change.
    ''' </summary>
    Public Sub Agregarche()
        MakeDatasetCheque()
        MakeStyleCheque()
        '   Enlazamos las tablas al datagrid
        DgCheque.DataSource = myDataSet.tables("detCheque")
    End Sub
    Public Sub AgregarNuevaChe()
        '   Limpiamos Controles para ingresar un nuevo cheque
        limpiarChe()
        TextBox7.Focus()
    End Sub
    ''' <summary>
    ''' Clears and shows the cheque entry fields; Label61 and Label64 are shared with the retention
    ''' fields that limpiarRET shows.
    ''' </summary>
    Private Sub limpiarChe()
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        'Hacer Visibles los TextBox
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
    ''' Retention counterpart of limpiarChe: clears and shows the retention number, date and
    ''' percentage boxes and their labels.
    ''' </summary>
    Private Sub limpiarRET()
        TextBox15.Text = ""
        TextBox16.Text = ""
        TextBox22.Text = ""
        'Hacer visible
        TextBox15.Visible = True
        TextBox16.Visible = True
        TextBox22.Visible = True
        Label61.Visible = True
        Label13.Visible = True
        Label64.Visible = True
        TextBox15.Focus()
    End Sub
    ''' <summary>
    ''' LineaChe is 1-based: LineaChe = 1 reads row 0. A DBNull in any of these columns cannot
    ''' convert to String and raises an exception. Setting EstadoChe to 2 marks that fields now hold
    ''' an existing line.
    ''' </summary>
    Public Sub CargarLineaChe()
        '   Cargamos los datos del cheque
        TextBox7.Text = detCheque.Rows(LineaChe - 1).Item("NumBanco")
        TextBox7.Tag = detCheque.Rows(LineaChe - 1).Item("CodBanco")
        TextBox8.Text = detCheque.Rows(LineaChe - 1).Item("DesBanco")
        TextBox11.Text = detCheque.Rows(LineaChe - 1).Item("NumeroCheque")
        TextBox13.Text = detCheque.Rows(LineaChe - 1).Item("Vencimiento")
        TextBox14.Text = detCheque.Rows(LineaChe - 1).Item("Beneficiario")
        TextBox7.Focus()
        EstadoChe = 2
    End Sub
    Private Sub verificaformapago()
        ' Trimmed but case-sensitive: " CHE " matches, "che" does not. "CHE" and "2" run the same
        ' cheque branch and "EFE" and "1" both jump to the accept button; any other code changes
        ' nothing.
        Select Case TextBox51.Text.Trim
            Case "CHE"
                ' With EstadoFP = 2 the fields are only made visible, so values already loaded
                ' stay; otherwise they are cleared and refilled with defaults.
                If EstadoFP = 2 Then
                    'Hacer Visibles los TextBox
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
                    ' These defaults are set after limpiarChe, which would otherwise blank them
                    ' again.
                    TextBox13.Text = Now.ToShortDateString 'Caputra la Fecha de Hoy
                    TextBox14.Text = Label10.Text 'Caputra la Descripcion de la Formaqa de pago Cheque
                End If
            Case "EFE"
                CmdGrabar2.Focus()
            Case "RET"
                If EstadoFP = 2 Then
                    TextBox15.Visible = True
                    TextBox16.Visible = True
                    TextBox22.Visible = True
                    Label61.Visible = True
                    Label13.Visible = True
                    Label63.Visible = True
                    Label64.Visible = True
                    ' The retention branch relabels labels shared with the cheque fields, so their
                    ' text stays changed until something resets it.
                    Label13.Text = "Número"
                    Label61.Text = "Fecha Ret"
                    Label63.Text = "% Retenido"
                    Label64.Text = "Concepto"
                    TextBox15.Focus()
                Else
                    limpiarRET()
                    TextBox15.Focus()
                End If
            Case "2"
                If EstadoFP = 2 Then
                    'Hacer Visibles los TextBox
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
                    TextBox13.Text = Now.ToShortDateString 'Caputra la Fecha de Hoy
                    TextBox14.Text = Label10.Text 'Caputra la Descripcion de la Formaqa de pago Cheque
                End If
            Case "1"
                CmdGrabar2.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Enter jumps straight to the cheque number, skipping the bank description box, which is
    ''' filled by lookup.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox11.Focus()
        If KeyAscii = 42 Then
            Dim Buscar As New System.Data.DataSet
            ' The search joins debits, banks and payment orders. It keeps only cheques of the
            ' supplier whose code is held in TextBox3.Tag, and drops boleta numbers already
            ' present in CHEQUEEMITIDO.
            MdBuscador.Buscar_Tabla("DEBITOS DB INNER JOIN BANCO B ON B.CODBANCO = DB.CODBANCO  INNER JOIN ORDENPAGOCHEQUE OP ON OP.CODDEBITO = DB.CODDEBITO  INNER JOIN ORDENPAGO OPC ON OP.NROORDEN = OPC.NROORDEN ", "B.DESBANCO", "B.CODBANCO", "B.NUMBANCO", "Buscar Banco", " OPC.CODPROVEEDOR = " & TextBox3.Tag & " AND DB.NUMBOLETA NOT IN (select NUMEROCHEQUE from CHEQUEEMITIDO) AND B.CODEMPRESA =", "", "", "DB.NUMBOLETA", "Nº Cheque", "DB.NOMBREBENE", "Beneficiario", "convert(varchar(10), DB.FECHA, 103)", "Fecha Emisión", "DB.IMPORTE", "Importe", "", False)
            TextBox7.Tag = MdBuscador.Campo_clave_tablas
            TextBox7.Text = MdBuscador.Campo_numero_tablas
            TextBox8.Text = MdBuscador.Campo_descripcion_tablas
            ' The extra result fields go in the order their column pairs were passed: Campo1 to
            ' cheque number, Campo2 to beneficiary, Campo3 to the formatted date.
            TextBox11.Text = MdBuscador.Campo1_clave
            TextBox14.Text = MdBuscador.Campo2_clave
            TextBox13.Text = MdBuscador.Campo3_clave
            ' Marking the key handled keeps the "*" from being typed into the bank box.
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Empty text skips the lookup, leaving Tag as it was while the description is still cleared.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Dim LocValor As Long
        Dim strvalor As String
        TextBox7.Text = TextBox7.Text.ToUpper
        TextBox8.Text = ""
        If TextBox7.Text.Length > 0 Then
            ' A result of 0 means no bank with this number for company EmpCodigo; the 0 is still
            ' stored in Tag before the message.
            LocValor = sentFuncion.Validar_Tabla("CODBANCO", "BANCO", "NUMBANCO", TextBox7.Text, EmpCodigo)
            TextBox7.Tag = LocValor
            If LocValor = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                ' Focus is sent back so the user corrects the bank number before moving on.
                TextBox7.Focus()
            Else
                strvalor = sentFuncion.Descripcion_Tabla("DESBANCO", "BANCO", "NUMBANCO", TextBox7.Text, EmpCodigo)
                TextBox8.Text = strvalor
            End If
        End If
    End Sub
    Private Sub TextBox11_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter advances to the due-date box.
        If KeyAscii = 13 Then TextBox13.Focus()
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Date mask. Only digits, "/", backspace, Enter and "*" pass; any other key becomes 0 and is
    ''' swallowed below. A "/" is appended after the 2nd and 5th character for every accepted key
    ''' except backspace, a typed "/" and Enter. Typing 0,1,0,5 gives "01/05".
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim valida
        valida = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(valida, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii <> 8 And KeyAscii <> 47 And KeyAscii <> 13 Then
                If TextBox13.Text.Length = 2 Or TextBox13.Text.Length = 5 Then
                    TextBox13.AppendText("/")
                End If
            End If
            ' Enter moves on to the beneficiary box; the "/" check above skips Enter, so no
            ' separator is appended.
            If KeyAscii = 13 Then TextBox14.Focus()
            ' "*" replaces whatever was typed, including any "/" just appended, with today's short
            ' date.
            If KeyAscii = 42 Then
                TextBox13.Text = Now.ToShortDateString
                Mensaje("Fecha de hoy")
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        ' An empty date is accepted; only non-empty text that IsDate rejects sends focus back.
        If TextBox13.Text.Trim <> "" Then
            If IsDate(TextBox13.Text) = False Then
                Mensaje("No ha ingresado una fecha correcta")
                TextBox13.Focus()
            End If
        End If
    End Sub
    Private Sub TextBox14_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter from the beneficiary box wraps back to the bank box, closing the field cycle.
        If KeyAscii = 13 Then TextBox7.Focus()
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Whenever the beneficiary box passes validation on leaving, focus goes to the accept button.
    ''' </summary>
    Private Sub TextBox14_Validated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
        '   Focus en el boton Aceptar
        CmdGrabar2.Focus()
    End Sub
    ''' <summary>
    ''' All four cheque entry boxes make this same MoverLinea call on gaining focus.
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
    ''' <summary>
    ''' The balance is only recomputed while the save button is enabled.
    ''' </summary>
    Private Sub TxtMoneda5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.Validated
        If cmdGrabar.Enabled = True Then
            SaldoRecibo()
        End If
    End Sub
    ''' <summary>
    ''' Nothing happens when TextBox50 is empty. With EstadoFP = 2 only TxtMoneda5 and TxtMoneda6
    ''' are reformatted and the balance is left alone.
    ''' </summary>
    Private Sub SaldoRecibo()
        ' Cuando un Importe Recibido aumente o dismunuya , el Saldo cambie en Consecuencia
        If TextBox50.Text.Length > 0 Then
            If EstadoFP = 2 Then
            Else
                ' Empty received amount is treated as 0 so the conversions below do not fail.
                If TxtMoneda1.Text.Length = 0 Then TxtMoneda1.Text = 0
                Dim tdImporte As Decimal = 0
                Dim tdImporteSu As Decimal
                Dim cantDif As Integer
                cantDif = DecimalMoneda(TextBox50.Tag)
                ' Starts from the received amount in TxtMoneda1 times the rate in TxtMoneda25,
                ' rounded to cantdecimalRecibo places.
                tdImporte = Math.Round(CDbl(TxtMoneda1.Text) * CDbl(TxtMoneda25.Text), cantdecimalRecibo)
                Dim dmporfor As Decimal = 0
                Dim x As Integer
                Dim tdTotalrec As Decimal
                If detFormaPago.Rows.Count > 0 Then
                    ' Each payment-form row subtracts its amount times its Cotizacion1, each
                    ' product rounded by itself. Example: 100 received at rate 1, one row of 30 at
                    ' rate 1, two decimals: tdImporte = 70.
                    For x = 0 To detFormaPago.Rows.Count - 1
                        dmporfor = detFormaPago.Rows(x).Item("Importe")
                        dmporfor = dmporfor * detFormaPago.Rows(x).Item("Cotizacion1")
                        dmporfor = Math.Round(dmporfor, (cantdecimalRecibo))
                        tdImporte = tdImporte - dmporfor
                    Next
                End If
                tdTotalrec = TxtMoneda1.Text
                tdImporteSu = Math.Round((tdImporte / TxtMoneda25.Text), cantdecimalRecibo)
                ' Remaining amount in the currency of TextBox50.Tag, rounded to that currency's
                ' decimals; continuing the example with TxtMoneda5 = 1, TxtMoneda4 = 70.
                TxtMoneda4.Text = Math.Round((tdImporte / TxtMoneda5.Text), cantDif)
                ' In the example tdImporteSu is 70, which differs from 100, so tdTotalrec becomes
                ' 100 - 70 = 30 and TxtMoneda4 keeps 70.
                If tdTotalrec <> tdImporteSu Then
                    tdTotalrec = CDbl(TxtMoneda1.Text) - CDbl(TxtMoneda4.Text)
                End If
                ' The zero only applies when the result above is negative, that is when TxtMoneda4
                ' exceeds the received amount, or when the received amount is itself negative and
                ' equal to tdImporteSu.
                If tdTotalrec < 0 Then
                    TxtMoneda4.Text = 0 'MODIFICADO XQ VALIDATED DE NOTA DE CREDITO NO SE DA SEGUNDO QUE LE TOQUE
                End If
                TxtMoneda4.TextoText(TxtMoneda4.Text)
            End If
            TxtMoneda5.TextoText(TxtMoneda5.Text)
            TxtMoneda6.TextoText(TxtMoneda6.Text)
        End If
    End Sub
    Private Sub cmdFormaPago_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormaPago.Click
        PanelFP.Visible = True
        Panelcheque.Visible = False
        PanelDebitos.Visible = False
    End Sub
    ''' <summary>
    ''' With TextBox12 at "0" while saving is enabled the debit panel stays closed and focus returns
    ''' to the payment-form code; otherwise invoice totals are computed before the debit panel is
    ''' shown on top.
    ''' </summary>
    Private Sub cmdDebitos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDebitos.Click
        If TextBox12.Text = "0" And cmdGrabar.Enabled = True Then
            Mensaje("Usted esta Ingresando un Recibo Anticipado")
            TextBox51.Focus()
        Else
            TotalFacturas()
            PanelFP.Visible = False
            Panelcheque.Visible = False
            PanelDebitos.Visible = True
            PanelDebitos.BringToFront()
            TextBox17.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Unlike MakeTablaCheque this neither removes nor adds a table in myDataSet; it only rebuilds
    ''' detFactura.
    ''' </summary>
    Private Sub MakeTableFacturas()
        '   Declaramos y configuramos la tabla
        detFactura = New DataTable("detFactura")

        '   Declaramos las columnas y le asignamos valor a su propiedad Datatype
        Dim Lin As DataColumn = New DataColumn("Lin", GetType(System.Int64))
        Dim TipoCompro As DataColumn = New DataColumn("TipoCompro", GetType(System.String))
        Dim NumCompra As DataColumn = New DataColumn("NumCompra", GetType(System.String))
        ' Saldo is held as text while SaldoCuota and the main-currency balances are Decimal, so
        ' any arithmetic on Saldo needs a conversion.
        Dim Saldo As DataColumn = New DataColumn("Saldo", GetType(System.String))
        Dim Moneda As DataColumn = New DataColumn("Moneda", GetType(System.String))
        Dim CodMoneda As DataColumn = New DataColumn("CodMoneda", GetType(System.Int64))
        Dim CodCompra As DataColumn = New DataColumn("CodCompra", GetType(System.Int64))
        Dim Importe As DataColumn = New DataColumn("Importe", GetType(System.Decimal))
        Dim ImpRecibo As DataColumn = New DataColumn("ImpRecibo", GetType(System.Decimal))
        Dim CotizacionDebito As DataColumn = New DataColumn("CotizacionDebito", GetType(System.Decimal))
        Dim CotizacionDia As DataColumn = New DataColumn("CotizacionDia", GetType(System.Decimal))
        Dim CantidadDecimales As DataColumn = New DataColumn("CantidadDecimales", GetType(System.Int64))
        Dim SaldoCuota As DataColumn = New DataColumn("SaldoCuota", GetType(System.Decimal))
        Dim SaldoMonedaPrincipal As DataColumn = New DataColumn("SaldoMonedaPrincipal", GetType(System.Decimal))
        Dim ImpAfectarMonedaPrincipal As DataColumn = New DataColumn("ImpAfectarMonedaPrincipal", GetType(System.Decimal))
        Dim Cuota As DataColumn = New DataColumn("Cuota", GetType(System.Int64))
        Dim FecVcto As DataColumn = New DataColumn("FecVcto", GetType(System.String))
        Dim CodPagare As DataColumn = New DataColumn("CodPagare", GetType(System.String))


        detFactura.Columns.Add(Lin)
        detFactura.Columns.Add(TipoCompro)
        detFactura.Columns.Add(NumCompra)
        detFactura.Columns.Add(Saldo)
        detFactura.Columns.Add(Moneda)
        detFactura.Columns.Add(CodMoneda)
        detFactura.Columns.Add(CodCompra)
        detFactura.Columns.Add(Importe)
        detFactura.Columns.Add(ImpRecibo)
        detFactura.Columns.Add(CotizacionDebito)
        detFactura.Columns.Add(CotizacionDia)
        detFactura.Columns.Add(CantidadDecimales)
        detFactura.Columns.Add(Cuota)
        detFactura.Columns.Add(FecVcto)
        detFactura.Columns.Add(SaldoMonedaPrincipal)
        detFactura.Columns.Add(ImpAfectarMonedaPrincipal)
        detFactura.Columns.Add(CodPagare)
        ' SaldoCuota is declared before Cuota but added last, so it is the final column of
        ' detFactura.
        detFactura.Columns.Add(SaldoCuota)
    End Sub
End Class
