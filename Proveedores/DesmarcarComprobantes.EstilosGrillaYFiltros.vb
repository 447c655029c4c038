Imports Funcion.Cadenas

Partial Public Class DesmarcarComprobantes
    Inherits System.Windows.Forms.Form

#Region " C O N F I G U R A C I O N E S "

#Region " Configuracion del Grid "

    ''' <summary>
    ''' Only the listed columns appear. codProveedor, used for supplier filtering and search, is
    ''' read from DtGenerar but not displayed.
    ''' </summary>
    Private Sub DGStyle2()

        Dim ts2 As New DataGridTableStyle
        ' The style applies only while the bound table's TableName is "DtGenerar". Under any other
        ' name the grid falls back to default columns and the widths, headers and bool column are
        ' lost.
        ts2.MappingName = "DtGenerar"

        ' Color alterno de las filas :
        ts2.AlternatingBackColor = Color.LightGray
        ' Evitar que el usuario pueda ordenar las columnas:
        ts2.AllowSorting = False

        ' Solo lectura de datos :
        ts2.ReadOnly = True

        ' Columnas del Grid :
        ' ("Proveedor")
        Dim Ncomprobante As New DataGridTextBoxColumn
        Ncomprobante = New DataGridTextBoxColumn
        ' MappingName values must match DtGenerar column names, including spaces such as "Nro.
        ' Cuota" and "Saldo Factura". A column with no match stays empty.
        Ncomprobante.MappingName = "proveedor"
        Ncomprobante.HeaderText = "Proveedor"
        Ncomprobante.Width = 200
        ts2.GridColumnStyles.Add(Ncomprobante)

        ' ("N° Factura")
        Dim NDetalle As DataGridTextBoxColumn
        NDetalle = New DataGridTextBoxColumn
        NDetalle.MappingName = "Factura"
        NDetalle.HeaderText = "N° Factura."
        NDetalle.Alignment = HorizontalAlignment.Right
        NDetalle.Width = 100
        ts2.GridColumnStyles.Add(NDetalle)

        ' (" Modalidad")
        Dim modalidad As DataGridTextBoxColumn
        modalidad = New DataGridTextBoxColumn
        modalidad.MappingName = "MODALIDAD"
        modalidad.HeaderText = "Modalidad"
        modalidad.Alignment = HorizontalAlignment.Center
        modalidad.Width = 60
        ts2.GridColumnStyles.Add(modalidad)

        ' ("N° Cuota")
        Dim ncuota As DataGridTextBoxColumn
        ncuota = New DataGridTextBoxColumn
        ncuota.MappingName = "Nro. Cuota"
        ncuota.HeaderText = "Cuota"
        ncuota.Alignment = HorizontalAlignment.Center
        ncuota.Width = 40
        ts2.GridColumnStyles.Add(ncuota)

        ' ("Moneda)")
        Dim moneda As DataGridTextBoxColumn
        moneda = New DataGridTextBoxColumn
        moneda.MappingName = "Moneda"
        moneda.HeaderText = "Mon."
        moneda.Alignment = HorizontalAlignment.Center
        moneda.Width = 30
        ts2.GridColumnStyles.Add(moneda)

        ' ("Monto")
        Dim total As DataGridTextBoxColumn
        total = New DataGridTextBoxColumn
        total.MappingName = "Monto"
        total.HeaderText = "Importe Factura."
        total.Alignment = HorizontalAlignment.Right
        total.Width = 90
        ts2.GridColumnStyles.Add(total)

        Dim importecuota As DataGridTextBoxColumn
        importecuota = New DataGridTextBoxColumn
        importecuota.MappingName = "ImporteCuota"
        importecuota.HeaderText = "Importe Cuota."
        importecuota.Alignment = HorizontalAlignment.Right
        importecuota.Width = 90
        ts2.GridColumnStyles.Add(importecuota)

        ' ("Fecha de compra")
        Dim fcompra As DataGridTextBoxColumn
        fcompra = New DataGridTextBoxColumn
        fcompra.MappingName = "Fecha de Compra"
        fcompra.HeaderText = "Emision  "
        fcompra.Alignment = HorizontalAlignment.Center
        fcompra.Width = 65
        ts2.GridColumnStyles.Add(fcompra)


        ' ("Vencimiento")
        Dim colVencimiento As DataGridTextBoxColumn
        colVencimiento = New DataGridTextBoxColumn
        colVencimiento.MappingName = "Vencimiento"
        colVencimiento.HeaderText = "Vencimiento  "
        colVencimiento.Alignment = HorizontalAlignment.Center
        colVencimiento.Width = 67
        ts2.GridColumnStyles.Add(colVencimiento)

        ' ("Dias")
        Dim dias As DataGridTextBoxColumn
        dias = New DataGridTextBoxColumn
        dias.MappingName = "Dias"
        dias.HeaderText = "Dias  "
        dias.Alignment = HorizontalAlignment.Center
        dias.Width = 30
        ts2.GridColumnStyles.Add(dias)

        ' ("Retencion")
        Dim retencion As DataGridTextBoxColumn
        retencion = New DataGridTextBoxColumn
        retencion.MappingName = "Retencion"
        retencion.HeaderText = "Retención."
        retencion.Alignment = HorizontalAlignment.Right
        retencion.Width = 80
        ts2.GridColumnStyles.Add(retencion)

        ' ("Porcentaje")
        Dim porcentaje As DataGridTextBoxColumn
        porcentaje = New DataGridTextBoxColumn
        porcentaje.MappingName = "Porcentaje"
        porcentaje.HeaderText = "% Ret.  "
        porcentaje.Alignment = HorizontalAlignment.Center
        porcentaje.Width = 20
        ts2.GridColumnStyles.Add(porcentaje)

        ' ("EXENTA")
        Dim exenta As DataGridTextBoxColumn
        exenta = New DataGridTextBoxColumn
        exenta.MappingName = "Exenta"
        exenta.HeaderText = "Exenta."
        exenta.Alignment = HorizontalAlignment.Right
        exenta.Width = 80
        ts2.GridColumnStyles.Add(exenta)

        ' ("Gravada 10")
        Dim grava10 As DataGridTextBoxColumn
        grava10 = New DataGridTextBoxColumn
        grava10.MappingName = "Gravada"
        grava10.HeaderText = "Gravada."
        grava10.Alignment = HorizontalAlignment.Right
        grava10.Width = 80
        ts2.GridColumnStyles.Add(grava10)

        ' ("Autorizado")
        Dim autorizado As New DataGridBoolColumn
        autorizado.MappingName = "AUTORIZADO"
        autorizado.HeaderText = "Autorizado "
        autorizado.Alignment = HorizontalAlignment.Center
        autorizado.Width = 70
        ts2.GridColumnStyles.Add(autorizado)

        ' ("Saldo Factura")
        Dim saldocuota As DataGridTextBoxColumn
        saldocuota = New DataGridTextBoxColumn
        saldocuota.MappingName = "Saldo Factura"
        saldocuota.HeaderText = "Saldo Cuota."
        saldocuota.Alignment = HorizontalAlignment.Right
        saldocuota.Width = 80
        ts2.GridColumnStyles.Add(saldocuota)

        ' ("Importe Pago")
        Dim importepago As DataGridTextBoxColumn
        importepago = New DataGridTextBoxColumn
        importepago.MappingName = "Importe Pago"
        importepago.HeaderText = "Importe Pago."
        importepago.Alignment = HorizontalAlignment.Right
        importepago.Width = 80
        ts2.GridColumnStyles.Add(importepago)

        ' Color de la Celdas al pintar la fila:
        ts2.SelectionBackColor = Color.SteelBlue

        ts2.HeaderFont = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        ' With the grid and style read-only, cells cannot be edited. Authorisation changes only
        ' through the click toggle and the mark/unmark-all boxes.
        DataGrid1.ReadOnly() = True

        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(ts2)

        ' que no se pueda ordenar las columnas :
        ts2.AllowSorting = False

    End Sub

#End Region

    ''' <summary>
    ''' Always two-digit day, two-digit month and four-digit year joined by slashes, whatever the
    ''' current culture's date format.
    ''' </summary>
    Private Function funFecha() As String

        Dim strFecha As String
        strFecha = Format(Now, "dd")
        strFecha = strFecha & "/" & Format(Now, "MM")
        strFecha = strFecha & "/" & Format(Now, "yyyy")
        Return strFecha

    End Function

    ''' <summary>
    ''' Non-blocking popup that fades and hides itself, unlike the modal MsgBox used for failed
    ''' searches.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)

        WinPopup1.WinPopupAutoShow() = True
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        WinPopup1.WinPopupGosthSpeed() = 25
        WinPopup1.WinPopupGosth() = True
        WinPopup1.WinPopupAutoHide() = True

    End Sub

    Private Sub DataGrid1PLouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp

        Try
            Dim objDataGrid As DataGrid
            objDataGrid = CType(sender, DataGrid)

            Dim objHitTest As DataGrid.HitTestInfo
            objHitTest = objDataGrid.HitTest(e.X, e.Y)

            ' A click outside the data rows gives a hit-test row of -1, so Rows(-1) throws and the
            ' empty Catch leaves every flag as it was. Grid row indexes equal DtGenerar.Rows
            ' positions only because the table style turns sorting off.
            If DtGenerar.Rows(objHitTest.Row)("autorizado") = 0 Then
                DtGenerar.Rows(objHitTest.Row)("autorizado") = 1
            Else
                DtGenerar.Rows(objHitTest.Row)("autorizado") = 0
            End If
            ' Clicking changes the grid's own selection, so every row is re-selected or unselected
            ' from its autorizado flag. Highlighting from any other source is replaced here by the
            ' flags.
            For i = 0 To DtGenerar.Rows.Count - 1

                If DtGenerar.Rows(i)("autorizado") = 1 Then
                    DataGrid1.Select(i)
                Else
                    DataGrid1.UnSelect(i)
                End If
            Next
            ' The payment total is recalculated after each toggle so it follows the authorised
            ' rows.
            totalPago()
        Catch ex As Exception
        Finally

        End Try

    End Sub

#Region " Configuracion del Fecha 4 "

    Private Sub fecha4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha4.Validated
        ' verifico la fecha:
        If Fecha4.Text.Trim.Length <> 0 Then
            Try
                ' Round-tripping through CDate rewrites the text in the current culture's short
                ' date form. Text that is not a date throws, and the Catch clears the field.
                Fecha4.Text = CStr(CDate(Fecha4.Text))

                If Fecha5.Text.Trim.Length <> 0 Then

                    ' The range check runs only when Fecha5 has text. Text in Fecha5 that is not a
                    ' date also throws here and clears Fecha4.
                    If CDate(Fecha5.Text) < CDate(Fecha4.Text) Then
                        Mensaje("La fecha desde debe ser menor")
                        Fecha4.Focus()
                    End If
                End If
            Catch ex As Exception
                Fecha4.Text = ""

            Finally

            End Try

        End If

    End Sub
    Private Sub FECHA5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha5.Validated
        If Fecha5.Text.Trim.Length <> 0 Then
            Try
                Fecha5.Text = CStr(CDate(Fecha5.Text))
                ' IsDate guards Fecha4, so an empty or malformed start date skips the range check
                ' instead of throwing.
                If IsDate(Fecha4.Text) Then
                    If CDate(Fecha5.Text) < CDate(Fecha4.Text) Then
                        Mensaje("La fecha Hasta debe ser mayor")
                        Fecha5.Focus()
                    End If
                End If

            Catch ex As Exception
                ' Unlike Fecha4, a bad value here is kept and shown with the full exception text,
                ' and focus returns to the field.
                MsgBox(ex.ToString)
                Fecha5.Focus()
            End Try
        End If

    End Sub
    Private Sub FECHA6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha6.Validated

        If Fecha6.Text.Trim.Length <> 0 Then
            Try
                Fecha6.Text = CStr(CDate(Fecha6.Text))
                If Fecha6.Text.Trim.Length <> 0 Then


                    ' An empty or invalid Fecha5 skips the range check.
                    If IsDate(Fecha5.Text) AndAlso CDate(Fecha6.Text) > CDate(Fecha5.Text) Then
                        Mensaje("La fecha de planilla no debe ser mayor que la fecha hasta")
                        Fecha6.Focus()
                    End If
                End If

            Catch ex As Exception
                Mensaje("La fecha esta mal escrita")
                Fecha6.Focus()
            End Try
        End If

        ' Runs on every validation of Fecha6, including when it is empty or when a date message
        ' was just shown.
        MonedaPredeterminada()

    End Sub

    Private Sub DecimalMonedaCualquiera(ByVal Venta As Long)

    End Sub

    ''' <summary>
    ''' Arrow keys move focus along a fixed ring: Fecha7, Fecha8, Fecha4, Fecha5, then on to
    ''' TextBox6 or back up.
    ''' </summary>
    Private Sub FECHA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        If e.KeyCode = Keys.Up Then
            Fecha8.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            Fecha5.Focus()
        End If
    End Sub
    Private Sub FECHA5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha5.KeyDown
        If e.KeyCode = Keys.Up Then
            Fecha4.Focus()

        ElseIf e.KeyCode = Keys.Down Then
            TextBox6.Focus()

        End If
    End Sub
    Private Sub FECHA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha6.KeyDown
        If e.KeyCode = Keys.Up Then
            Fecha5.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            Fecha4.Focus()
        End If
    End Sub

    Private Sub FECHA4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim SAscII As Short
        ' Averiguamos el código ASCII de la tecla pulsada
        SAscII = Asc(e.KeyChar)
        ' Keys outside StringCadena are swallowed. Keys.Enter is 13, the same code as the
        ' carriage-return KeyChar, so Enter moves focus only if StringCadena contains it.
        If InStr(StringCadena, Chr(SAscII), CompareMethod.Binary) = 0 Then
            SAscII = 0
        Else
            If SAscII = Keys.Enter Then
                Fecha5.Focus()
            End If
        End If
        If SAscII = 0 Then e.Handled = True
    End Sub
    Private Sub FECHA5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha5.KeyPress
        Dim SAscII As Short
        ' Averiguamos el código ASCII de la tecla pulsada
        SAscII = Asc(e.KeyChar)
        'Definimos los números como caracteres válidos
        If InStr(StringCadena, Chr(SAscII), CompareMethod.Binary) = 0 Then
            SAscII = 0
        Else
            'Obligamos al sistema a pasar a la siguiente caja de texto
            If SAscII = Keys.Enter Then
                ' Enter goes straight to the verify button, while Down goes to TextBox6.
                cmdVerificar.Focus()
            End If
        End If
        'Obligamos al sistema a que no se puedan modificar los datos del formulario
        'hay que tener en cuenta que el campo numérico queremos que se pueda modificar
        If SAscII = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub FECHA6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha6.KeyPress
        Dim SAscII As Short
        ' Averiguamos el código ASCII de la tecla pulsada
        SAscII = Asc(e.KeyChar)
        'Definimos los números y a barra como caracteres válidos
        Dim numero As Object
        ' Allowed: slash, digits, star, backspace (8) and Enter (13). Every other key is swallowed by
        ' setting Handled.
        numero = "/0123456789*" & Chr(8) & Chr(13)
        If InStr(numero, Chr(SAscII), CompareMethod.Binary) = 0 Then
            SAscII = 0
        Else

            If SAscII = Keys.Enter Then
                TxtMoneda1.Focus()
            End If
            ' Inserts the separator after day and month, before the typed digit lands. Example:
            ' "12" plus "0" becomes "12/0", and "12/05" plus "2" becomes "12/05/2". Backspace,
            ' a typed slash and Enter are exempt.
            If SAscII <> 8 And Not e.KeyChar = "/" And SAscII <> 13 And (Fecha6.Text.Trim.Length = 2 Or Fecha6.Text.Trim.Length = 5) Then
                Fecha6.AppendText("/")
            End If

            If SAscII = 42 Then
                Fecha6.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha de reposición")
                e.Handled = True
            End If

        End If
        'Obligamos al sistema a que no se puedan modificar los datos del formulario
        'hay que tener en cuenta que el campo númerico queremos que se pueda modificar
        If SAscII = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Only the change to checked does anything. Unchecking by hand leaves the flags and selection
    ''' as they are.
    ''' </summary>
    Private Sub FlatCheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlatCheckBox1.CheckedChanged
        If FlatCheckBox1.Checked() Then
            habilitar_checkbox()
        End If
    End Sub

    Private Sub FlatCheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlatCheckBox2.CheckedChanged
        If FlatCheckBox2.Checked() Then
            desabilitar_checkbox()
        End If
    End Sub

    Private Sub desabilitar_checkbox()
        Dim j As Integer
        For j = 0 To DtGenerar.Rows.Count - 1
            'Verifica si se solicitara ala vez tambien un proveedor
            If TextBox4.Text <> "" Then
                If DtGenerar.Rows(j)("codProveedor") = TextBox4.Tag Then
                    DtGenerar.Rows(j)("autorizado") = 0 'deseleccionamos la fila
                    DataGrid1.UnSelect(j) 'deseleccionamos la fila
                End If
            Else
                DtGenerar.Rows(j)("autorizado") = 0 'deseleccionamos la fila
                DataGrid1.UnSelect(j) 'deseleccionamos la fila   
            End If
            ' Called once per row inside the loop, so the final total is the one computed after
            ' the last row.
            totalPago()
        Next
        FlatCheckBox1.Checked() = False
        FlatCheckBox2.Checked() = True
    End Sub
    Private Sub habilitar_checkbox()
        Dim j As Integer
        For j = 0 To DtGenerar.Rows.Count - 1
            'Verifica si se solicitara ala vez tambien un proveedor
            If TextBox4.Text <> "" Then
                If DtGenerar.Rows(j)("codProveedor") = TextBox4.Tag Then
                    DtGenerar.Rows(j)("autorizado") = 1 'selecciona la fila
                    DataGrid1.Select(j) 'seleccionamos la fila
                End If
            Else
                DtGenerar.Rows(j)("autorizado") = 1 'selecciona la fila
                DataGrid1.Select(j) 'seleccionamos la fila
            End If
            totalPago()
        Next
        ' Setting FlatCheckBox2 to False fires its handler, which ignores unchecking. This keeps
        ' the two boxes mutually exclusive without recursion.
        FlatCheckBox1.Checked() = True
        FlatCheckBox2.Checked() = False
    End Sub
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

#Region "Configuracion de TextBox1"

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                Fecha5.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select

    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim SAscII As Short
        ' Averiguamos el codigo ASCII de la tecla pulsada
        SAscII = Asc(e.KeyChar)
        'Definimos los numeros y la barra como caracteres validos
        Dim numero As Object
        numero = "/0123456789" & Chr(8) & Chr(13)
        If InStr(numero, Chr(SAscII), CompareMethod.Binary) = 0 Then
            SAscII = 0
        Else
            'Obligamos al sistema a pasar a la siguiente caja de texto
            If SAscII = Keys.Enter Then
                ' Enter jumps to the verify button. The arrow keys in the KeyDown handler move to
                ' Fecha5 or TextBox1.
                cmdVerificar.Focus()
            End If
        End If
        'Obligamos al sistema a que no se puedan modificar los datos del formulario
        'hay que tener en cuenta que el campo numerico queremos que se pueda modificar
        If SAscII = 0 Then e.Handled = True
    End Sub

    Private Sub buscar_proveedor(ByVal codigo_busqueda As Long)
        Dim i, filas, encontrado As Integer
        Dim valor As String
        encontrado = 0
        If DtGenerar.Rows.Count > 0 Then
            ' The loop counts from 1, so filas - 1 is the row index. After Exit For, filas still
            ' holds the matching position, and only the first match is used.
            For filas = 1 To DtGenerar.Rows.Count
                valor = DtGenerar.Rows(filas - 1)("codProveedor")
                If CDbl(valor) = codigo_busqueda Then
                    encontrado = 1
                    Exit For
                End If
            Next
        End If
        If encontrado = 0 Then
            MsgBox("Proveedor Inexistente")
        Else
            i = filas
            Dim dtCell As System.Windows.Forms.DataGridCell
            ' Example: a match in the third row leaves filas at 3, so row 2 (zero-based) is
            ' selected and the cursor goes to its second visible column.
            dtCell = New System.Windows.Forms.DataGridCell(i - 1, 1)
            ' This highlight is visual only and leaves autorizado unchanged. The next click on the
            ' grid resynchronises the selection from the flags and removes it.
            DataGrid1.Select(i - 1)
            DataGrid1.CurrentCell = dtCell
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim SAscII As Short
        SAscII = Asc(e.KeyChar)

        If SAscII = 42 Then
            ' '*' opens the supplier lookup. A nonzero Campo_clave_tablas means a row was chosen:
            ' its key goes to Tag and its visible number to Text. Handled keeps the '*' out of the
            ' box.
            Buscar_Tabla("PROVEEDOR", "RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CODPROVEEDOR", "NUMPROVEEDOR", "Proveedor", "", "", "", "", "", "", "", "", "", "", "", "", False)
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
            End If
            e.Handled = True
        End If
        If SAscII = Keys.Enter Then
            TextBox3.Focus()
        End If

        'Obligamos al sistema a que no se puedan modificar los datos del formulario
        'hay que tener en cuenta que el campo numerico queremos que se pueda modificar
        If SAscII = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        ' The search uses the key stored in Tag by the '*' lookup, not the typed text. A Tag that
        ' was never set converts to 0, which normally ends in "Proveedor Inexistente".
        buscar_proveedor(TextBox1.Tag)

    End Sub
#End Region

#Region " Buscar NroFactura"

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim SAscII As Short
        ' Averiguamos el codigo ASCII de la tecla pulsada
        SAscII = Asc(e.KeyChar)
        'Obligamos al sistema a pasar a la siguiente caja de texto
        If SAscII = Keys.Enter Then
            ' Enter returns to the supplier box. Leaving this box starts the invoice search
            ' through Validated.
            TextBox1.Focus()
        End If

        'Obligamos al sistema a que no se puedan modificar los datos del formulario
        'hay que tener en cuenta que el campo numerico queremos que se pueda modificar
        If SAscII = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        buscar_nroFactura()
    End Sub

    Private Sub buscar_nroFactura()
        Dim i As Integer
        Dim filas As Integer
        Dim factura, facturacolumna As String
        factura = TextBox3.Text
        Dim encontrado As Integer
        encontrado = 0
        If DtGenerar.Rows.Count > 0 Then
            For filas = 1 To DtGenerar.Rows.Count
                facturacolumna = DtGenerar.Rows(filas - 1)("Factura")
                ' The first row for which Contiene returns True is taken. Later matches are
                ' ignored.
                If Contiene(TextBox3.Text.Trim, facturacolumna) = True Then
                    encontrado = 1
                    Exit For
                End If
            Next
        End If
        If encontrado = 0 Then
            MsgBox("Factura Inexistente")
        Else
            i = filas
            Dim dtCell As System.Windows.Forms.DataGridCell
            dtCell = New System.Windows.Forms.DataGridCell(i - 1, 1)
            DataGrid1.Select(i - 1)
            DataGrid1.CurrentCell = dtCell
        End If
        ' The box is cleared after every search, found or not.
        TextBox3.Text = ""
    End Sub

#End Region

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha5.Focus()
            Case Keys.Down
                Fecha7.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim SAscII As Short
        ' Averiguamos el código ASCII de la tecla pulsada
        SAscII = Asc(e.KeyChar)


        If SAscII = 42 Then
            ' Same lookup as TextBox1, also filling Label16 with the description. The key in Tag
            ' is what the mark/unmark-all routines filter on.
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Proveedor", "", "", "", "", "", "", "", "", "", "", "", "", False)
            If Campo_clave_tablas <> 0 Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label16.Text() = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If SAscII = Keys.Enter Then
            Fecha7.Focus()
        End If

        'Obligamos al sistema a que no se puedan modificar los datos del formulario
        'hay que tener en cuenta que el campo numerico queremos que se pueda modificar
        If SAscII = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text <> "" Then
            ' A key of 0 is treated as "not found". Resetting Tag and Text to empty here makes the
            ' mark/unmark-all routines act on every row instead of one supplier.
            TextBox4.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EmpCodigo)
            Label16.Text() = sentFuncion.Descripcion_Tabla("LTRIM(APELLIDO) + '' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", TextBox4.Tag, EmpCodigo)
            If TextBox4.Tag = 0 Then
                Mensaje("Proveedor no existe ")
                TextBox4.Text = ""
                TextBox4.Tag = 0
                Label16.Text() = ""
            End If
        Else
            Mensaje("No ha ingresado Proveedor")
            TextBox4.Text = ""
            Label16.Text() = ""
            TextBox4.Tag = 0
        End If

    End Sub

#Region " Vencimiento de la factura "

    Private Sub Fecha7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                Fecha8.Focus()
        End Select
    End Sub
    Private Sub Fecha8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha7.Focus()
            Case Keys.Down
                Fecha4.Focus()
        End Select
    End Sub
    Private Sub Fecha7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha7.KeyPress
        Dim SAscII As Short
        ' Averiguamos el código ASCII de la tecla pulsada
        SAscII = Asc(e.KeyChar)
        'Definimos los números como caracteres válidos
        If InStr(StringCadena, Chr(SAscII), CompareMethod.Binary) = 0 Then
            SAscII = 0
        Else
            'Obligamos al sistema a pasar a la siguiente caja de texto
            If SAscII = Keys.Enter Then
                Fecha8.Focus()
            End If
        End If
        'Obligamos al sistema a que no se puedan modificar los datos del formulario
        'hay que tener en cuenta que el campo númerico queremos que se pueda modificar
        If SAscII = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub Fecha8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha8.KeyPress
        Dim SAscII As Short
        ' Averiguamos el código ASCII de la tecla pulsada
        SAscII = Asc(e.KeyChar)
        'Definimos los números como caracteres válidos
        If InStr(StringCadena, Chr(SAscII), CompareMethod.Binary) = 0 Then
            SAscII = 0
        Else
            'Obligamos al sistema a pasar a la siguiente caja de texto
            If SAscII = Keys.Enter Then
                Fecha4.Focus()
            End If
        End If
        'Obligamos al sistema a que no se puedan modificar los datos del formulario
        'hay que tener en cuenta que el campo númerico queremos que se pueda modificar
        If SAscII = 0 Then
            e.Handled = True
        End If

    End Sub


    Private Sub Fecha7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha7.Validated

        If Fecha7.Text.Trim.Length <> 0 Then
            Try

                Fecha7.Text = CStr(CDate(Fecha7.Text))
                If Fecha8.Text.Trim.Length <> 0 Then
                    ' Same pairing as Fecha4/Fecha5: compared only when Fecha8 has text, and any
                    ' conversion failure clears Fecha7.
                    If CDate(Fecha8.Text) < CDate(Fecha7.Text) Then
                        Mensaje("La fecha desde debe ser menor")
                        Fecha7.Focus()
                    End If
                End If

            Catch ex As Exception
                Fecha7.Text = ""
            Finally

            End Try
        End If
    End Sub
    Private Sub Fecha8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha8.Validated

        If Fecha8.Text.Trim.Length <> 0 Then
            Try
                Fecha8.Text = CStr(CDate(Fecha8.Text))
                ' IsDate on Fecha7 skips the range check when the start date is empty or
                ' malformed. A bad Fecha8 is cleared rather than reported.
                If IsDate(Fecha7.Text) Then
                    If CDate(Fecha8.Text) < CDate(Fecha7.Text) Then
                        Mensaje("La fecha Hasta debe ser mayor")
                        Fecha8.Focus()
                    End If
                End If
            Catch ex As Exception
                Fecha8.Text = ""
            End Try
        End If
    End Sub

#End Region

#End Region

End Class
