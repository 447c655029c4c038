' Manages, inside the supplier payment form, the per-line credit-note and withholding detail
' tables, the change calculation, and picking an existing payment line for editing. Each detail
' table is keyed by a payment line's LIN, so the code finds the row for the current line
' (detFormaPago row lineaPago) with Rows.Find or a scan. MakeTableNotaCredito and
' MakeTableRetencion must create the tables before the dataset, select and delete methods touch
' them. Clicking a line in dgFormaPago copies its stored values into the inputs and module-level
' fields and takes its amount out of importeIngresado before CalcularVuelto recomputes change.
' cmdAceptar lets saving go ahead only once the entered total matches the total shown in Label75.
Option Explicit On

Partial Public Class PlanillaFormaPagoFinal
	Inherits System.Windows.Forms.Form

#Region " Declaraciones "

    ''' <summary>
    ''' Withholding voucher code. CargarRetencion loads it from each incoming row, and
    ''' MakeDatasetRetencion writes it into dtRetencion.
    ''' </summary>
    Private CodComprobanteRet As Long

    ''' <summary>
    ''' Holds the exchange rate of the selected line. Its Text is the multiplier when a line's
    ''' amount is converted back out of importeIngresado.
    ''' </summary>
    Private cotizacion1 As TxtMoneda.TxtMoneda

    ''' <summary>
    ''' Running total of the payments entered so far, in the form's total currency. CalcularVuelto
    ''' derives the change and the remaining balance from it.
    ''' </summary>
    Private importeIngresado As Decimal

#End Region

#Region "Nota de Credito"

    ''' <summary>
    ''' Builds an empty credit-note table with Linea as the primary key. SeleccionaNotaCredito
    ''' relies on that key for Rows.Find, and the key rejects a second row with the same Linea.
    ''' </summary>
    Private Sub MakeTableNotaCredito()
        dtNotaCredito = New DataTable("dtNotaCredito")
        dtNotaCredito.Clear()
        Dim pk(1) As DataColumn
        Dim columnaLin As New DataColumn("Linea", GetType(Integer))
        Dim columnaNum As New DataColumn("Numero", GetType(String))

        dtNotaCredito.Columns.Add(columnaLin)
        pk(0) = columnaLin
        dtNotaCredito.PrimaryKey = pk
        dtNotaCredito.Columns.Add(columnaNum)

    End Sub

    ''' <summary>
    ''' When modificarNotaCredito is set, overwrites the number on the row whose Linea equals the
    ''' line's LIN. Otherwise it appends a new row for lineaPago.
    ''' </summary>
    Private Sub MakeDatasetNotaCredito()
        If modificarNotaCredito Then
            Dim i As Integer
            For i = 0 To dtNotaCredito.Rows.Count - 1
                If detFormaPago.Rows(lineaPago).Item("LIN") = dtNotaCredito.Rows(i).Item("Linea") Then
                    dtNotaCredito.Rows(i).Item("Numero") = NumNotaCredito
                    Exit For
                End If
            Next
        Else
            ' i is one past the old row count, so after the Add, i - 1 indexes the new row.
            ' Example: with 2 rows, i = 3 and the new row sits at index 2.
            Dim i As Integer = dtNotaCredito.Rows.Count + 1
            Dim rowNotaCredito As DataRow
            rowNotaCredito = dtNotaCredito.NewRow
            rowNotaCredito.Item("Linea") = lineaPago
            dtNotaCredito.Rows.Add(rowNotaCredito)
            dtNotaCredito.Rows(i - 1).Item("Linea") = lineaPago
            dtNotaCredito.Rows(i - 1).Item("Numero") = NumNotaCredito
        End If

    End Sub

    ''' <summary>
    ''' Table style for dgNotaCredito. MappingName must equal the table name "dtNotaCredito" or the
    ''' grid ignores the style.
    ''' </summary>
    Private Sub MakeStyleNotaCredito()
        Dim ts1 As New DataGridTableStyle
        Dim TextCol As DataGridTextBoxColumn

        ts1.MappingName = "dtNotaCredito"
        ts1.AlternatingBackColor = System.Drawing.Color.LightGray

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Linea"
        TextCol.HeaderText = "Linea"
        ' A width of 0 keeps the key column bound but hidden.
        TextCol.Width = 0
        ts1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Numero"
        TextCol.HeaderText = "Numero"
        TextCol.Width = 300
        ts1.GridColumnStyles.Add(TextCol)

        ts1.SelectionBackColor = System.Drawing.Color.PaleGreen

        dgNotaCredito.ReadOnly = True
        dgNotaCredito.TableStyles.Clear()
        dgNotaCredito.TableStyles.Add(ts1)

    End Sub

    ''' <summary>
    ''' Checks the number typed in TextBox33 and then stores it for the current payment line. An
    ''' empty entry switches to TabPage5, warns the user and clears aceptar so the caller can stop.
    ''' </summary>
    Private Sub AgregarNotaCredito()
        If TextBox33.Text.Trim = "" Then
            TabControl1.SelectedTab = TabPage5
            Mensaje("Ingrese un Numero", Me.WinPopup1)
            aceptar = False
            TextBox33.Focus()
        Else
            NumNotaCredito = TextBox33.Text
            Dim i As Integer
            For i = 0 To dtNotaCredito.Rows.Count - 1
                ' A number counts as a duplicate only if it sits on a different line. Saving the
                ' same number again on the line being edited is allowed.
                If NumNotaCredito = dtNotaCredito.Rows(i).Item("Numero") And detFormaPago.Rows(lineaPago).Item("LIN") <> dtNotaCredito.Rows(i).Item("LINEA") Then
                    TabControl1.SelectedTab = TabPage5
                    Mensaje("Ya ha ingresado este Número", Me.WinPopup1)
                    TextBox33.Focus()
                    Exit Sub
                End If
            Next
            ' NumNotaCredito was already read from TextBox33, so the table update that follows
            ' uses that captured value.
            LimpiarNotaCredito()
            MakeDatasetNotaCredito()
            MakeStyleNotaCredito()
            MostrarDataGridFormaPago()
        End If
    End Sub

    ''' <summary>
    ''' Removes the credit-note row for the current line's LIN, if one exists. With no match nothing
    ''' changes.
    ''' </summary>
    Private Sub EliminaNotaCredito()
        Dim lin As Integer = detFormaPago.Rows(lineaPago).Item("LIN")
        Dim i As Integer
        For i = 0 To dtNotaCredito.Rows.Count - 1
            If dtNotaCredito.Rows(i).Item("Linea") = lin Then
                ' Exit For is needed because the loop bound is evaluated once. A row still in the
                ' Added state vanishes on Delete, which shifts the indexes, so going on could read
                ' past the end.
                dtNotaCredito.Rows(i).Delete()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Expects a row keyed by the current line's LIN to exist. Find returns Nothing otherwise, and
    ''' reading Numero would then throw.
    ''' </summary>
    Private Sub SeleccionaNotaCredito()
        'Buscamos en la tabla dtNotadeCredito
        Dim rowNotaCredito As DataRow
        rowNotaCredito = dtNotaCredito.Rows.Find(detFormaPago.Rows(lineaPago).Item("LIN"))
        TextBox33.Text = rowNotaCredito.Item("Numero")
    End Sub

#End Region

    ''' <summary>
    ''' Example with importeTotal 100. Entering 120 gives vuelto 20 and diferencia -20, which is
    ''' then reset to 0. Entering 80 gives vuelto -20 and diferencia 20 still owed.
    ''' </summary>
    Private Sub CalcularVuelto()
        vuelto = importeIngresado - importeTotal
        'Entrega en Efectivo al cliente
        diferencia = importeTotal - importeIngresado 'Queda a pagar
        TxtImporteIngresado.TextoSQL(importeIngresado)
        TxtMonedaVuelto.TextoSQL(vuelto)
        If vuelto >= 0 Then
            diferencia = 0
        End If

        ' The labels show the text as the currency controls formatted it. cmdAceptar later
        ' compares Label74 with Label75.
        Label74.Text = TxtImporteIngresado.Text
        Label73.Text = TxtMonedaVuelto.Text
    End Sub


    ''' <summary>
    ''' Selects the clicked payment line for editing, loading it into the inputs and shared fields.
    ''' Only one line can be edited at a time: while modificarFormaPago is set, a click just
    ''' reselects the line already open.
    ''' </summary>
    Private Sub dgFormaPago_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgFormaPago.MouseUp
        Dim dg As DataGrid, ht As DataGrid.HitTestInfo, lineaAnt As Integer
        ' With modificar at 0 the grid cannot be edited, so the click only moves focus to the
        ' accept button.
        If modificar = 0 Then
            cmdAceptar.Focus()
            Exit Sub
        End If
        Try

            If modificarFormaPago = True Then
                dgFormaPago.Select(lineaPago)
                Exit Sub
            End If
            dg = CType(sender, DataGrid)
            ht = dg.HitTest(e.X, e.Y)
            ' The previous line is kept so the Catch block can restore it if the click does not
            ' land on a valid row.
            lineaAnt = lineaPago
            lineaPago = ht.Row
            dgFormaPago.Select(ht.Row)
            modificarFormaPago = True
            ' A line flagged MASIVO asks for confirmation, defaulting to No. Yes loads a new
            ' Agenda and clears the flag on every line. No cancels the selection.
            If detFormaPago.Rows(lineaPago).Item("MASIVO") = True Then
                If MessageBox.Show("Este detalle se ingreso de forma Masiva." & Chr(13) & Chr(10) & _
                "Si lo modifica la forma de pago de las facturas ya no serán indicadas como efectivo" & Chr(13) & Chr(10) & _
                "¿Desea Continuar?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Agenda = New Agenda
                    Agenda._Load(Nothing, Nothing)
                    For Each myrow As DataRow In detFormaPago.Rows
                        myrow.Item("MASIVO") = False
                    Next
                Else
                    modificarFormaPago = False
                    dgFormaPago.UnSelect(lineaPago)
                    Exit Sub
                End If
            End If
            'PARTE DOS
            TextBox5.Tag = detFormaPago.Rows(lineaPago).Item("CODTIPOPAGO")
            TextBox5.Text = detFormaPago.Rows(lineaPago).Item("NUMTIPOPAGO")
            Label60.Text = sentfuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", TextBox5.Tag, EmpCodigo)

            TextBox24.Tag = detFormaPago.Rows(lineaPago).Item("CODMONEDA")
            TextBox24.Text = detFormaPago.Rows(lineaPago).Item("NUMMONEDA")
            Label55.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", TextBox24.Tag, EmpCodigo)
            TxtMoneda36.TextoSQL(CDec(detFormaPago.Rows(lineaPago).Item("COTIZACION1")))
            TxtMoneda34.TextoSQL(CDec(detFormaPago.Rows(lineaPago).Item("COTIZACION2")))

            TextBox1.Tag = detFormaPago.Rows(lineaPago).Item("NUMCAJA")
            TextBox1.Text = detFormaPago.Rows(lineaPago).Item("NUMEROCAJA")

            TextBox2.Tag = detFormaPago.Rows(lineaPago).Item("CODCONCEPTO")
            TextBox2.Text = detFormaPago.Rows(lineaPago).Item("NUMCONCEPTO")
            Label2.Text = detFormaPago.Rows(lineaPago).Item("DESCONCEPTO")
            NumeroEgreso = detFormaPago.Rows(lineaPago).Item("NUMEROEGRESO")

            TextBox38.Tag = detFormaPago.Rows(lineaPago).Item("CODPROVEEDOR")
            TextBox38.Text = detFormaPago.Rows(lineaPago).Item("NUMPROVEEDOR")
            Label24.Text = detFormaPago.Rows(lineaPago).Item("PROVEEDOR")
            banSesion = detFormaPago.Rows(lineaPago).Item("BANSESION")
            masivo = False
            CodProveedor = TextBox38.Tag
            NumProveedor = TextBox38.Text
            DesProveedor = Label24.Text

            CodTipoPago = TextBox5.Tag
            TipoPago = TextBox5.Text.Trim

            NumCaja = TextBox1.Tag
            NumeroCaja = TextBox1.Text.Trim

            CodConcepto = TextBox2.Tag
            NumConcepto = TextBox2.Text.Trim
            DesConcepto = Label2.Text.Trim

            ' The cash box description is the collector name of that box, trimmed, or an empty
            ' string when no box matches.
            lblDescripcionCaja.Text = funcion.ExecuteScalar("SELECT rtrim(ISNULL(MAX(DESCOBRADOR),'')) FROM CAJA C JOIN COBRADOR CO ON CO.CODCOBRADOR = C.CODCOBRADOR AND C.NUMCAJA = " & NumCaja)

            codmoneda = TextBox24.Tag
            Moneda = TextBox24.Text.Trim

            cotizacion1.TextoSQL(CDec(TxtMoneda36.Text))
            cotizacion2.TextoSQL(CDec(TxtMoneda34.Text))

            DecimalMonedaPago()
            TxtMoneda32.TextoSQL(CDec(detFormaPago.Rows(lineaPago).Item("IMPORTE")))
            TxtImporteFormaPago.TextoSQL(CDec(TxtMoneda32.Text))


            ' The rounding precision is 0 when the currency's DECIMALES value is 0, and
            ' CANDECIMALESIMPORTE otherwise.
            If sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", NumMoneda, EmpCodigo) = 0 Then
                canDecimalesRedondeoFormaPago = 0
            Else
                canDecimalesRedondeoFormaPago = CANDECIMALESIMPORTE
            End If

            ' Removes the selected line's contribution from the running total, converted as amount
            ' × cotizacion1 / TxtMonedaC1 and rounded. Example: 100 at rate 40 over 1, with 2
            ' decimals, subtracts 4000.
            importeIngresado -= System.Math.Round(CDec(TxtImporteFormaPago.Text) * CDec(cotizacion1.Text) / CDec(TxtMonedaC1.Text), canDecimalesRedondeoFormaPago)
            CalcularVuelto()
            TxtImporteIngresado.TextoSQL(importeIngresado)

            ' Only cheque lines ("CHE") load extra detail, and they mark the cheque as being
            ' modified.
            Select Case TextBox5.Text.Trim
                Case "CHE"
                    SeleccionaCheque()
                    modificarCheque = True
                Case Else
            End Select
            cmdEliminaFormaPago.Enabled = True
        Catch exp As Exception
            ' Any exception, such as a click outside the rows (Row -1), restores the previously
            ' selected line.
            lineaPago = lineaAnt
        Finally
            TextBox38.Focus()
        End Try


    End Sub


    ''' <summary>
    ''' Refreshes the grid each time a tab is shown so it reflects the detail tables.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        MostrarDataGridFormaPago()
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        ' The check applies only in edit mode (modificar = 1). Both labels hold formatted text and
        ' are compared as decimals.
        If CDec(Label74.Text) <> CDec(Label75.Text) And modificar = 1 Then
            Mensaje("El Total de Forma de Pago debe ser igual al Total de Factura", Me.WinPopup1)
            TextBox5.Focus()
            Exit Sub
        End If

        ' Moves the form into its save step: saving is enabled and both accept buttons are
        ' disabled.
        cmdGrabar.Enabled = True
        cmdAceptar.Enabled = False
        cmdAceptaFormaPago.Enabled = False
        cmdGrabar.Focus()

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''Dataset Retencion'''''''''''''''''''''''''''''
    Private Sub CargarRetencion(ByVal detRetencion As DataTable)
        ' Rebuilds dtRetencion from rows carrying LINEA and the retention columns. Each row passes
        ' through the form fields (lineaPago, CodComprobanteRet and others), so those fields end
        ' up holding the last row loaded.
        Dim tabla As DataTable = detRetencion
        dtRetencion.Rows.Clear()

        Try
            Dim i As Integer
            For i = 0 To tabla.Rows.Count - 1
                Me.lineaPago = tabla.Rows(i).Item("LINEA")
                Me.CodComprobanteRet = tabla.Rows(i).Item("CODCOMPROBANTERET")
                Me.NumComprobanteRet = tabla.Rows(i).Item("NUMCOMPROBANTERET")
                Me.DesComprobanteRet = tabla.Rows(i).Item("DESCOMPROBANTERET")
                Me.CodigoRet = tabla.Rows(i).Item("CODIGORET")
                Me.NumeroRet = tabla.Rows(i).Item("NUMERORET")
                Me.FechaRet = tabla.Rows(i).Item("FECHARET")

                ' Whether each row is appended or used to update an existing one follows the
                ' current modificarRetencion flag.
                MakeDatasetRetencion()
            Next
        Catch exp As Exception
            ' The first failing row stops the load, and rows added before it stay. The style and
            ' grid refresh in Finally run either way.
            MsgBox(exp.ToString)
        Finally
            MakeStyleRetencion()
            MostrarDataGridFormaPago()
        End Try

    End Sub

    ''' <summary>
    ''' Resets the retention inputs. The date defaults to today, and the amount field and its label
    ''' are hidden.
    ''' </summary>
    Public Sub LimpiarRetencion()
        TextBox6.Tag = 0
        TextBox6.Text = ""
        TextBox7.Tag = 0
        TextBox7.Text = ""
        Label8.Text = ""
        Fecha2.Text = Today.ToShortDateString
        Label12.Visible = False
        TxtMoneda37.Text = ""
        TxtMoneda37.Visible = False
    End Sub


    'Make DataSet
    Private Sub MakeTableRetencion()
        dtRetencion = New DataTable("dtRetencion")
        dtRetencion.Clear()
        Dim pk(1) As DataColumn
        Dim columnaLin As New DataColumn("Linea", GetType(Integer))
        Dim columnaCodCompRet As New DataColumn("CODCOMPROBANTERET", GetType(Integer))
        Dim columnaNumCoompRet As New DataColumn("NUMCOMPROBANTERET", GetType(String))
        Dim columnaDesCompRet As New DataColumn("DESCOMPROBANTERET", GetType(String))
        Dim columnaCodRet As New DataColumn("CODIGORET", GetType(String))
        Dim columnaNumRet As New DataColumn("NUMERORET", GetType(String))
        Dim columnaFechaRet As New DataColumn("FECHARET", GetType(String))
        Dim columnaPorcentaeRenta As New DataColumn("PORCENTAJERENTA", GetType(String))

        dtRetencion.Columns.Add(columnaLin)
        pk(0) = columnaLin
        dtRetencion.PrimaryKey = pk
        dtRetencion.Columns.Add(columnaCodCompRet)
        dtRetencion.Columns.Add(columnaNumCoompRet)
        dtRetencion.Columns.Add(columnaDesCompRet)
        dtRetencion.Columns.Add(columnaCodRet)
        dtRetencion.Columns.Add(columnaNumRet)
        dtRetencion.Columns.Add(columnaFechaRet)
        dtRetencion.Columns.Add(columnaPorcentaeRenta)
    End Sub

    Private Sub MakeDatasetRetencion()
        If modificarRetencion Then
            Dim i As Integer
            For i = 0 To dtRetencion.Rows.Count - 1
                If detFormaPago.Rows(lineaPago).Item("LIN") = dtRetencion.Rows(i).Item("LINEA") Then
                    dtRetencion.Rows(i).Item("CODCOMPROBANTERET") = CodComprobanteRet
                    dtRetencion.Rows(i).Item("NUMCOMPROBANTERET") = NumComprobanteRet
                    dtRetencion.Rows(i).Item("DESCOMPROBANTERET") = DesComprobanteRet
                    dtRetencion.Rows(i).Item("CODIGORET") = CodigoRet
                    dtRetencion.Rows(i).Item("NUMERORET") = NumeroRet
                    dtRetencion.Rows(i).Item("FECHARET") = FechaRet
                    Exit For
                End If
            Next
        Else
            ' Same append pattern as the credit notes: i - 1 is the index of the row just added.
            Dim i As Integer = dtRetencion.Rows.Count + 1
            Dim rowRetencion As DataRow
            rowRetencion = dtRetencion.NewRow
            rowRetencion.Item("LINEA") = lineaPago
            dtRetencion.Rows.Add(rowRetencion)
            dtRetencion.Rows(i - 1).Item("LINEA") = lineaPago
            dtRetencion.Rows(i - 1).Item("CODCOMPROBANTERET") = CodComprobanteRet
            dtRetencion.Rows(i - 1).Item("NUMCOMPROBANTERET") = NumComprobanteRet
            dtRetencion.Rows(i - 1).Item("DESCOMPROBANTERET") = DesComprobanteRet
            dtRetencion.Rows(i - 1).Item("CODIGORET") = CodigoRet
            dtRetencion.Rows(i - 1).Item("NUMERORET") = NumeroRet
            dtRetencion.Rows(i - 1).Item("FECHARET") = FechaRet
        End If
    End Sub

    Private Sub MakeStyleRetencion()

        Dim ts1 As New DataGridTableStyle
        Dim TextCol As DataGridTextBoxColumn

        ts1.MappingName = "dtRetencion"
        ts1.AlternatingBackColor = System.Drawing.Color.LightGray

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "LINEA"
        TextCol.HeaderText = "Linea"
        ' Zero width hides the line key while keeping it bound.
        TextCol.Width = 0
        ts1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "NUMCOMPROBANTERET"
        TextCol.HeaderText = "Comprobante"
        TextCol.Width = 80
        ts1.GridColumnStyles.Add(TextCol)


        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "DESCOMPROBANTERET"
        TextCol.HeaderText = ""
        TextCol.Width = 100
        ts1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "NUMERORET"
        TextCol.HeaderText = ""
        TextCol.Width = 100
        ts1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "FECHARET"
        TextCol.HeaderText = "Fecha"
        TextCol.Width = 80
        ts1.GridColumnStyles.Add(TextCol)

        ts1.SelectionBackColor = System.Drawing.Color.PaleGreen

        dgRetencion.ReadOnly = True
        dgRetencion.TableStyles.Clear()
        dgRetencion.TableStyles.Add(ts1)

    End Sub

    ''' <summary>
    ''' Deletes at most one retention row, the one whose Linea equals the current line's LIN. Exit
    ''' For guards against the index shift after Delete.
    ''' </summary>
    Private Sub EliminaRetencion()
        Dim lin As Integer = detFormaPago.Rows(lineaPago).Item("LIN")
        Dim i As Integer
        For i = 0 To dtRetencion.Rows.Count - 1
            If dtRetencion.Rows(i).Item("Linea") = lin Then
                dtRetencion.Rows(i).Delete()
                Exit For
            End If
        Next
    End Sub

    Private Sub SeleccionaRetencion()
        Dim rowRetencion As DataRow
        ' Assumes a retention row exists for the line. A missing row gives Nothing, and reading
        ' its fields then throws.
        rowRetencion = dtRetencion.Rows.Find(detFormaPago.Rows(lineaPago).Item("LIN"))
        TextBox6.Tag = rowRetencion.Item("CODCOMPROBANTERET")
        TextBox6.Text = rowRetencion.Item("NUMCOMPROBANTERET")
        Label8.Text = rowRetencion.Item("DESCOMPROBANTERET")
        TextBox7.Tag = rowRetencion.Item("CODIGORET")
        TextBox7.Text = rowRetencion.Item("NUMERORET")
        Fecha2.Text = rowRetencion.Item("FECHARET")
    End Sub


    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        ' Keys not found in StringCadena are swallowed. Enter moves on to TextBox7, and '*' opens
        ' the voucher-type lookup.
        Dim tecla As Short = Asc(e.KeyChar)
        If (InStr(StringCadena, Chr(tecla)) = 0) Then
            tecla = 0

        Else
            If tecla = 13 Then TextBox7.Focus()
            If tecla = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", _
                 "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "", False)
                ' A lookup key of "0" means nothing was picked, and the current values are kept.
                If Campo_clave_tablas <> "0" Then

                    TextBox6.Tag = Val(Campo_clave_tablas)
                    TextBox6.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                e.Handled = True
            End If

        End If

        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim strCadenaNumero As String
        ' Allows only digits, backspace and Enter. Enter moves focus to the date.
        strCadenaNumero = "01234567890" & Chr(8) & vbCr
        If (InStr(strCadenaNumero, Chr(tecla)) = 0) Then
            tecla = 0
        Else
            If tecla = 13 Then Fecha2.Focus()
        End If

        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)

        ' Enter moves to the amount field, and '*' shows the date control's own message.
        If tecla = 13 Then TxtMoneda37.Focus()
        If tecla = 42 Then Mensaje(Fecha2.Mensaje, Me.WinPopup1)
    End Sub


#Region " Código generado por el Diseñador de Windows Forms "

#End Region

End Class
