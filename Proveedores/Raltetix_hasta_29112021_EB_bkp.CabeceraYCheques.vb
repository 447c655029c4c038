' Drives the header and check-entry part of a supplier payment form: keyboard handling, lookups
' and validation for branch, supplier, voucher type, voucher number, date, currency, exchange
' rates and amount, plus the table and grid that hold the payment's checks. Each coded field keeps
' the visible number in Text and the internal key in Tag, and later steps build queries from those
' Tags, so a field must be validated before the ones after it depend on it. Every edit and lookup
' is gated on cmdGrabar.Enabled. The check detail table must be built by MakeTablaCheque before
' Agregarche adds it to myDataSet and binds it to DgCheque.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class Raltetix_hasta_29112021_EB_bkp
	Inherits System.Windows.Forms.Form
	
#Region " Descripcion: Codigo de forma "

#End Region
#Region " Descripcion: Cheques de Pago"

    ''' <summary>
    ''' Handles the branch field. Enter moves to the supplier field, and an asterisk opens the
    ''' branch lookup but only while the form is editable.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = eKeyAscii.vbKeyReturn Then 'INTRO O ENTER
            TextBox3.Focus()
        End If
        ' Lookup pattern shared by the other coded fields: a nonzero key fills Tag with the key,
        ' Text with the visible number and the label with the description read for the current
        ' company; a zero key leaves all three untouched.
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            MdBuscador.Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "", False)
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox2.Tag = MdBuscador.Campo_clave_tablas
                TextBox2.Text = MdBuscador.Campo_numero_tablas
                Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL",
                CStr(Val(MdBuscador.Campo_clave_tablas)), CStr(Principal.EmpCodigo))
            End If
            ' Zeroing the key code marks the event handled, so the asterisk that opened the lookup
            ' is never typed into the box. With the form locked, the asterisk is not consumed
            ' here.
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down arrows step through the same field order as Enter: TextBox51, branch, supplier,
    ''' type, number, date.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case eKeyEvent.vbKeyUp
                TextBox51.Focus()
            Case eKeyEvent.vbKeyDown
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Checks the typed branch number against SUCURSAL and refreshes Tag and Label9 through the
    ''' shared helper, showing whatever message it returns.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label9, "CODSUCURSAL",
        "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", CStr(Principal.EmpCodigo)), Nothing)
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = eKeyAscii.vbKeyReturn Then 'INTRO O ENTER
            TextBox4.Focus()
        End If
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            ' Supplier lookup shows the surname and first name joined with a comma and offers the
            ' RUC column as an extra search field.
            MdBuscador.Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+','+RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "", False)
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox3.Tag = MdBuscador.Campo_clave_tablas
                TextBox3.Text = MdBuscador.Campo_numero_tablas
                Label10.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+','+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR",
                CStr(Val(MdBuscador.Campo_clave_tablas)), CStr(Principal.EmpCodigo))
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case eKeyEvent.vbKeyUp
                TextBox2.Focus()
            Case eKeyEvent.vbKeyDown
                TextBox4.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The description used here joins surname and name with a space, so Label10 can read
    ''' differently from the comma form set by the lookup.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label10, "CODPROVEEDOR",
        "PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "NUMPROVEEDOR", CStr(Principal.EmpCodigo)), Nothing)
        ' A supplier is mandatory only while editing; focus is pulled back until one is entered.
        If cmdGrabar.Enabled = True Then
            If TextBox3.Text.Trim = "" Then
                Mensaje("Ingrese un Proveedor", Nothing)
                TextBox3.Focus()
            Else
                'OK
            End If
        Else
            'NO SE PUEDE EDITAR
        End If
    End Sub

    ''' <summary>
    ''' Date field of the payment; only digits, slash, Backspace, Enter and asterisk get through,
    ''' and every other key is swallowed.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim strValidos
        strValidos = "0123456789/" & Chr(eKeyAscii.vbKeyBack) & Chr(eKeyAscii.vbKeyReturn) + "*"
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Once two or five characters are typed, a slash is inserted before the next accepted
            ' key, so typing 2,5,1,2,2,0,2,1 gives 25/12/2021. The asterisk also triggers it at
            ' those lengths; a slash typed by hand and Enter add none.
            If KeyAscii <> eKeyAscii.vbKeyBack And KeyAscii <> 47 And KeyAscii <> eKeyAscii.vbKeyReturn And (TextBox9.Text.Length = 2 Or TextBox9.Text.Length = 5) Then
                TextBox9.AppendText("/")
            End If
            If KeyAscii = eKeyAscii.vbKeyReturn Then 'INTRO O ENTER
                TextBox15.Focus()
            End If
            ' Asterisk replaces the whole text with today's short date and is not itself typed.
            If KeyAscii = 42 Then
                TextBox9.Text = Now.ToShortDateString
                Mensaje("Fecha de hoy", Nothing)
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Voucher number field accepts digits, Backspace, Enter and asterisk; Enter jumps to the date
    ''' field.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim strValidos
        strValidos = "0123456789" & Chr(eKeyAscii.vbKeyBack) & Chr(eKeyAscii.vbKeyReturn) + "*"
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = eKeyAscii.vbKeyReturn Then 'INTRO O ENTER
                TextBox9.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case eKeyEvent.vbKeyUp
                TextBox4.Focus()
            Case eKeyEvent.vbKeyDown
                TextBox9.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Decides whether the voucher number is new or already stored. Number and type must be filled
    ''' first, because the lookup needs the supplier and type keys from their Tags.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Cod As Long
        If cmdGrabar.Enabled = True Then
            If TextBox5.Text.Length = 0 Then
                Mensaje("El Numero del Comprobante no puede quedar en blanco", Nothing)
                TextBox5.Focus()
                Exit Sub
            End If
            If TextBox4.Text.Length = 0 Then
                Mensaje("Ingrese el Tipo de comprobante", Nothing)
                TextBox4.Focus()
                Exit Sub
            End If
            ' The condition string ends with the NUMCOMPROBANTE column name, and the trimmed
            ' number is passed as the value it is matched against. Val turns an empty Tag into 0,
            ' so with no supplier chosen the search uses supplier 0.
            Cod = sentFuncion.Validar_Tabla("CODRALTETIX", "RALTETIX", "CODPROVEEDOR =  " &
            CStr(Val(TextBox3.Tag)) & " AND CODCOMPROBANTE = " & CStr(Val(TextBox4.Tag)) & " AND NUMCOMPROBANTE ",
            TextBox5.Text.Trim, CStr(Principal.EmpCodigo))
            ' The Tag keeps 0 for a new voucher or the stored key for an existing one.
            TextBox5.Tag = Cod
            If Cod = 0 Then
                Mensaje("Codigo Nuevo!!!", Nothing)
            Else
                ' An existing voucher is loaded only when the button caption is "&Grabar". The key
                ' goes into TextBox1 first because EncontrarPago receives it from that box.
                If cmdGrabar.Text = "&Grabar" Then
                    TextBox1.Text = Cod
                    If cmdGrabar.Enabled = True Then
                        Mensaje("Comprobante ya Existe..!!!", Nothing)
                    End If
                    EncontrarPago(CLng(TextBox1.Text))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' An unreadable date only shows a message. The closing-date check below still runs on any
    ''' text, including an empty one.
    ''' </summary>
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If TextBox9.Text.Trim <> "" Then
            If IsDate(TextBox9.Text) = False Then
                Mensaje("No ha ingresado una fecha correcta", Nothing)
                TextBox9.Focus()
            End If
        End If
        ' A date that ControlFechaCierre rejects is cleared and focus is returned, so the field
        ' cannot be left holding it.
        If Principal.ControlFechaCierre(TextBox9.Text) = False Then
            Mensaje("Verifique la Fecha ingresada, debe ser mayor a la Fecha de Cierre actual", Nothing)
            TextBox9.Text = ""
            TextBox9.Focus()
        Else
        End If
    End Sub

    ''' <summary>
    ''' Currency field. Enter goes to the first rate box when it is enabled, otherwise straight to
    ''' TxtMoneda1; an asterisk opens the currency lookup.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = eKeyAscii.vbKeyReturn Then 'INTRO O ENTER
            If TxtMoneda25.Enabled = True Then
                TxtMoneda25.Focus()
            Else
                TxtMoneda1.Focus()
            End If
            '*** Recibos ***
        End If
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            MdBuscador.Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "", False)
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox6.Tag = MdBuscador.Campo_clave_tablas
                TextBox6.Text = MdBuscador.Campo_numero_tablas
                Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA",
                "CODMONEDA", CStr(Val(MdBuscador.Campo_clave_tablas)), CStr(Principal.EmpCodigo))
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case eKeyEvent.vbKeyUp
                TextBox15.Focus()
            Case eKeyEvent.vbKeyDown
                TxtMoneda25.Focus()
        End Select
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim CodMon As Long
        Dim DesMon As String
        Dim mon As String

        ' Only in edit mode is the code resolved again and the description, symbol, captions, rate
        ' and decimal count refreshed.
        If cmdGrabar.Enabled = True Then
            Label12.Text = ""
            ' A zero result means the number is not in MONEDA; Tag is still set to 0, so later
            ' steps see no currency.
            CodMon = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, CStr(Principal.EmpCodigo))
            TextBox6.Tag = CodMon
            If CodMon = 0 Then
                Mensaje("Codigo no existe...Verifique!!!", Nothing)
                TextBox6.Focus()
            Else
                DesMon = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, CStr(Principal.EmpCodigo))
                ' The symbol is kept in SimboloMonedaRecibo and appended to the rate, amount,
                ' total and difference captions. With a symbol of "$", Label25 reads "Importe  $".
                SimboloMonedaRecibo = sentFuncion.Descripcion_Tabla("SIMBOLO", "MONEDA", "NUMMONEDA", TextBox6.Text, CStr(Principal.EmpCodigo))
                Label12.Text = DesMon
                Label59.Text = "Cotización1 " + SimboloMonedaRecibo
                Label25.Text = "Importe  " + SimboloMonedaRecibo
                label30.Text = "Total  " + SimboloMonedaRecibo
                Label14.Text = "Diferencia  " + SimboloMonedaRecibo
                MonedaCotizacionRecibo()
                ' Stores the currency's decimal count in cantdecimalRecibo, read from the key just
                ' placed in Tag.
                cantdecimalRecibo = DecimalMoneda(CLng(TextBox6.Tag))
            End If
        End If
        ' Runs even when the form is locked. It reads MONEDA1 from CONFIGURACION to learn whether
        ' the chosen currency is the configured main one.
        mon = sentFuncion.Descripcion_Tabla("MONEDA1", "CONFIGURACION", "MONEDA1", CStr(TextBox6.Tag), CStr(Principal.EmpCodigo))
        ' For the main currency the first rate is forced to 1 and both rate boxes are locked. For
        ' any other currency, only users of level 1 may change the first rate, and everyone may
        ' change the second.
        If TextBox6.Tag = mon Then
            TxtMoneda25.Text = 1
            TxtMoneda25.Enabled = False
            TxtMoneda26.Enabled = False
        Else
            If Principal.UsuNivel = 1 Then
                TxtMoneda25.Enabled = True
                TxtMoneda26.Enabled = True
            Else
                TxtMoneda25.Enabled = False
                TxtMoneda26.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Voucher type field. Enter goes to the voucher number, and an asterisk opens the
    ''' TIPOCOMPROBANTE lookup.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = eKeyAscii.vbKeyReturn Then 'INTRO O ENTER
            TextBox5.Focus()
        End If
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "", False)
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox4.Tag = MdBuscador.Campo_clave_tablas
                TextBox4.Text = MdBuscador.Campo_numero_tablas
                Label11.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE",
                "CODCOMPROBANTE", CStr(Val(MdBuscador.Campo_clave_tablas)), CStr(Principal.EmpCodigo))
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case eKeyEvent.vbKeyUp
                TextBox3.Focus()
            Case eKeyEvent.vbKeyDown
                TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label11, "CODCOMPROBANTE",
        "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", CStr(Principal.EmpCodigo)), Nothing)
    End Sub

    ''' <summary>
    ''' The rate and amount boxes only chain Enter: TxtMoneda25, TxtMoneda26, TxtMoneda1,
    ''' TxtMoneda2, then the check list.
    ''' </summary>
    Private Sub TxtMoneda25_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'INTRO O ENTER
            TxtMoneda26.Focus()
        End If
        ' The key code is never zeroed in these handlers, so this only fires for a null character
        ' and every other key is typed normally.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda26_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        '*** Recibos ***
        If KeyAscii = 13 Then 'INTRO O ENTER
            TxtMoneda1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        '*** Recibos ***
        If KeyAscii = 13 Then 'INTRO O ENTER
            TxtMoneda2.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        '*** Recibos ***
        If KeyAscii = 13 Then 'INTRO O ENTER
            CheckedListBox1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the amount before the payment forms are checked, and only while editing.
    ''' </summary>
    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        Dim Imp As Decimal

        If cmdGrabar.Enabled = True Then
            If TxtMoneda4.Text.Length = 0 Then
                Mensaje("Ingrese Importe", Nothing)
                TxtMoneda4.Focus()
            Else
                ' Option Strict Off lets the text convert implicitly to Decimal; text that is not
                ' a number throws here instead of showing a message.
                Imp = TxtMoneda4.Text
                ' Amounts below -1000 are refused unless TextBox51 holds "99". In that case
                ' nothing else runs, so -1500 with "99" passes silently without calling
                ' verificaformapago, while -500 reaches it.
                If Imp < -1000 Then
                    If TextBox51.Text <> "99" Then
                        Mensaje("Importe no puede ser menor a -1000", Nothing)
                        TxtMoneda4.Focus()
                    End If
                ElseIf Imp = 0 Then
                    Mensaje("Importe no puede ser cero", Nothing)
                    TxtMoneda4.Focus()
                Else
                    ' Only a nonzero amount of at least -1000 reaches the payment-form check.
                    verificaformapago()
                End If
            End If
        End If
    End Sub
#End Region

#Region "Cheques"

    ''' <summary>
    ''' Builds a fresh detCheque table each call, replacing the previous reference. Rows are read by
    ''' column name, so the order of the Add calls only fixes display order, not lookups.
    ''' </summary>
    Private Sub MakeTablaCheque()
        ' Create a new DataTable.
        detCheque = New DataTable("detCheque")
        With detCheque
            ' Linea del detalle
            Dim DColLin As DataColumn = New DataColumn("Lin", GetType(Long))
            Dim DColNumBanco As DataColumn = New DataColumn("NumBanco", GetType(String))
            Dim DColDesBanco As DataColumn = New DataColumn("DesBanco", GetType(String))
            Dim DColCodBanco As DataColumn = New DataColumn("CodBanco", GetType(Long))
            Dim DColNumCheque As DataColumn = New DataColumn("NumeroCheque", GetType(String))
            Dim DColCodMoneda As DataColumn = New DataColumn("CodMoneda", GetType(Long))
            Dim DColDesMoneda As DataColumn = New DataColumn("Moneda", GetType(String))
            Dim DColImporte As DataColumn = New DataColumn("Importe", GetType(Decimal))
            Dim DColImpRecibo As DataColumn = New DataColumn("ImpRecibo", GetType(Decimal))
            Dim DColCotizacion1 As DataColumn = New DataColumn("Cotizacion1", GetType(Decimal))
            Dim DColCotizacion2 As DataColumn = New DataColumn("Cotizacion2", GetType(Decimal))
            Dim DColCantDec As DataColumn = New DataColumn("CantidadDecimales", GetType(Long))
            Dim DColVencimiento As DataColumn = New DataColumn("Vencimiento", GetType(String))
            Dim DColBeneficiario As DataColumn = New DataColumn("Beneficiario", GetType(String))
            Dim DColLineaFP As DataColumn = New DataColumn("LineaFP", GetType(Long))
            Dim DColCodTipoFP As DataColumn = New DataColumn("CodTipoFP", GetType(Long))
            ' The columns are added in a different order from their declarations: CodTipoFP comes
            ' second and NumeroCheque precedes CodBanco.
            .Columns.Add(DColLin)
            .Columns.Add(DColCodTipoFP)
            .Columns.Add(DColNumBanco)
            .Columns.Add(DColDesBanco)
            .Columns.Add(DColNumCheque)
            .Columns.Add(DColCodBanco)
            .Columns.Add(DColCodMoneda)
            .Columns.Add(DColDesMoneda)
            .Columns.Add(DColImporte)
            .Columns.Add(DColImpRecibo)
            .Columns.Add(DColCotizacion1)
            .Columns.Add(DColCotizacion2)
            .Columns.Add(DColCantDec)
            .Columns.Add(DColVencimiento)
            .Columns.Add(DColBeneficiario)
            .Columns.Add(DColLineaFP)
        End With
    End Sub

    ''' <summary>
    ''' Grid layout for the check list. Once a table style is applied, only these seven columns
    ''' appear; codes, rates, currency and payment-form links stay in the table but hidden.
    ''' </summary>
    Private Sub MakeStyleCheque()
        Dim ts As New DataGridTableStyle()
        ts.MappingName = "detcheque"
        ts.AlternatingBackColor = Color.LightGray
        Dim cs As DataGridTextBoxColumn = New DataGridTextBoxColumn()

        cs.MappingName = "Lin"
        cs.Width = 20
        ts.GridColumnStyles.Add(cs)
        cs = New DataGridTextBoxColumn()
        cs.MappingName = "NumBanco"
        cs.Width = 60
        ts.GridColumnStyles.Add(cs)
        cs = New DataGridTextBoxColumn()
        cs.MappingName = "DesBanco"
        cs.Width = 90
        ts.GridColumnStyles.Add(cs)
        cs = New DataGridTextBoxColumn()
        cs.MappingName = "NumeroCheque"
        cs.Width = 90
        ts.GridColumnStyles.Add(cs)
        cs = New DataGridTextBoxColumn()
        cs.MappingName = "Importe"
        cs.Width = 90
        ts.GridColumnStyles.Add(cs)
        cs = New DataGridTextBoxColumn()
        cs.MappingName = "Vencimiento"
        cs.Width = 60
        ts.GridColumnStyles.Add(cs)
        cs = New DataGridTextBoxColumn()
        cs.MappingName = "Beneficiario"
        cs.Width = 200
        ts.GridColumnStyles.Add(cs)
        ts.SelectionBackColor = Color.PaleGreen
        ' The grid is read-only, so check lines are edited through the entry boxes and
        ' CargarLineaChe, not in the cells.
        DgCheque.ReadOnly = True
        ' Clearing first keeps repeated calls from adding a second style for the same table.
        DgCheque.TableStyles.Clear()
        DgCheque.TableStyles.Add(ts)
    End Sub

    ''' <summary>
    ''' A DataSet refuses two tables with the same name, so the table is added only once per
    ''' dataset.
    ''' </summary>
    Private Sub MakeDatasetCheque()
        If myDataSet.Tables.Contains("detCheque") = False Then
            myDataSet.Tables.Add(detCheque)
        End If
    End Sub

    Private Sub AceptaChe()
        Agregarche()
        TextBox7.Focus()
    End Sub

    ''' <summary>
    ''' Order matters: the table must be in myDataSet before the style is applied and the grid is
    ''' bound to it.
    ''' </summary>
    Public Sub Agregarche()
        MakeDatasetCheque()
        MakeStyleCheque()
        DgCheque.DataSource = myDataSet.tables("detCheque")
    End Sub

    ''' <summary>
    ''' Resets the entry boxes for a new check line and puts the cursor on the bank number.
    ''' </summary>
    Public Sub AgregarNuevaChe()
        limpiarChe()
        TextBox7.Focus()
    End Sub

    ''' <summary>
    ''' Empties the bank, description, check number, due date and beneficiary boxes and makes them
    ''' and their labels visible again.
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
    ''' Same reset for the two cash-allocation boxes.
    ''' </summary>
    Private Sub limpiarAfecCaja()
        TextBox22.Text = ""
        TextBox16.Text = ""
        TextBox22.Visible = True
        TextBox16.Visible = True
        TextBox22.Focus()
    End Sub

    ''' <summary>
    ''' Copies one stored check back into the entry boxes. LineaChe is 1-based, so LineaChe 3 reads
    ''' row index 2; it must lie between 1 and the row count.
    ''' </summary>
    Public Sub CargarLineaChe()
        ' Each of these columns must hold a value, because converting a DBNull cell to box text
        ' throws.
        TextBox7.Text = detCheque.Rows(LineaChe - 1).Item("NumBanco")
        TextBox7.Tag = detCheque.Rows(LineaChe - 1).Item("CodBanco")
        TextBox8.Text = detCheque.Rows(LineaChe - 1).Item("DesBanco")
        TextBox11.Text = detCheque.Rows(LineaChe - 1).Item("NumeroCheque")
        TextBox13.Text = detCheque.Rows(LineaChe - 1).Item("Vencimiento")
        TextBox14.Text = detCheque.Rows(LineaChe - 1).Item("Beneficiario")
        TextBox7.Focus()
        ' Sets EstadoChe to 2 once the boxes hold an existing line.
        EstadoChe = 2
    End Sub
#End Region

End Class
