' Builds a payment sheet of supplier purchases and exports the ticked rows to an .xlsx file. A
' lookup dialog picks a purchase, BuscarFactura loads its payment fields from SQL Server, and
' Buscar_Factura appends them to the shared dtNew table while keeping a running total in
' TxtMoneda2 and a row count in TextBox10. Button2_Click sums the ticked grid rows, asks for
' confirmation, copies the ticked dtNew rows into a clone and writes it to the folder in TextBox8
' under the file name in TextBox9. The remaining handlers filter keystrokes and move focus between
' fields with Enter and the arrow keys.
Imports System.Data.SqlClient
Imports Funcion.MdBuscador
Imports Proveedores.Principal
Imports TxtMoneda.TxtMoneda
Partial Public Class SupplierPaymentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number of decimals that each TxtMoneda helper is set to when it formats a payment amount.
    ''' </summary>
    Dim canDecimales As Integer
    ''' <summary>
    ''' Rows returned by the latest BuscarFactura call, which is the table that seeds dtNew on the
    ''' first load.
    ''' </summary>
    Dim _invoiceTable As DataTable
    ''' <summary>
    ''' Count of ticked invoices built up by Button2_Click. Every exit path of that handler resets
    ''' it to 0, so the next click starts counting again.
    ''' </summary>
    Dim contador As Integer
    ''' <summary>
    ''' Result table that BuscarFactura refills on every call. The five fields from here down belong
    ''' to that query.
    ''' </summary>
    Dim _reportRows As DataTable
    Dim _connection As SqlConnection
    Dim cmd As SqlCommand
    Dim _dataAdapter As SqlDataAdapter
    Dim sql As String

    Friend WithEvents ButtonBrowse As Global.System.Windows.Forms.Button
    Friend WithEvents FlatCheckBox2 As Global.System.Windows.Forms.CheckBox
    Friend WithEvents FlatCheckBox1 As Global.System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Keystroke filter for TextBox9, the export file name. Any character not found in StringCadena
    ''' makes InStr return 0, and the key is then swallowed through e.Handled. Enter moves focus to
    ''' TextBox8 only when StringCadena itself contains Chr(13).
    ''' </summary>
    Private Sub TextBox9_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim keyascii As Int16 = CShort(Asc(e.KeyChar))
        If (InStr(StringCadena, Chr(keyascii))) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox8.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same StringCadena filter for the folder box. An accepted Enter moves focus to the browse
    ''' button.
    ''' </summary>
    Private Sub TextBox8_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim keyascii As Int16 = CShort(Asc(e.KeyChar))
        If (InStr(StringCadena, Chr(keyascii))) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                ButtonBrowse.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox8_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub

    ''' <summary>
    ''' Up and Down arrows step from the folder box to the file-name box or to TextBox3.
    ''' </summary>
    Private Sub TextBox8_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select

    End Sub


    ''' <summary>
    ''' Sends focus to Fecha3 whenever the browse button loses focus, whether by Tab, mouse or the
    ''' Enter handler below.
    ''' </summary>
    Private Sub ButtonBrowse_Leave(sender As Object, e As System.EventArgs) Handles ButtonBrowse.Leave
        Fecha3.Focus()
    End Sub

    ''' <summary>
    ''' Arrow keys step through the payment header fields. Up goes to TextBox2 and Down goes to
    ''' TextBox14, the bank field that BuscarFactura reads.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox14.Focus()
        End Select
    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub Fecha3_TextChanged(sender As Object, e As System.EventArgs) Handles Fecha3.TextChanged

    End Sub

    ''' <summary>
    ''' Up returns to the payment date picker Fecha1 and Down goes to TextBox1.
    ''' </summary>
    Private Sub TextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' StringCadena filter for Fecha3. An accepted Enter jumps to TextBox13.
    ''' </summary>
    Private Sub Fecha3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim keyascii As Int16 = CShort(Asc(e.KeyChar))
        If (InStr(StringCadena, Chr(keyascii))) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox13.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub


    Private Sub Fecha2_TextChanged(sender As Object, e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    ''' <summary>
    ''' Up and Down arrows move between TextBox8, Fecha3 and Fecha2.
    ''' </summary>
    Private Sub Fecha3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
            Case Keys.Down
                Fecha2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' StringCadena filter for Fecha2. An accepted Enter moves to cmdMostrar, which ends this
    ''' date-range field sequence.
    ''' </summary>
    Private Sub Fecha2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim keyascii As Int16 = CShort(Asc(e.KeyChar))
        If (InStr(StringCadena, Chr(keyascii))) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                cmdMostrar.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Ticks the "Va al txt" cell on every grid row. Unticking this box changes nothing, because
    ''' the loop runs only while the box is checked.
    ''' </summary>
    Private Sub FlatCheckBox1_CheckedChanged(sender As Object, e As System.EventArgs) Handles FlatCheckBox1.CheckedChanged

        Dim columnIndex As Integer
        Dim columnIndex2 As Integer
        If FlatCheckBox1.Checked = True Then
            ' getIndex matches on the column header text, not on the column name.
            columnIndex = getIndex(DataGridView1, "Va al txt")
            columnIndex2 = getIndex(DataGridView1, "Monto_pago")
            For Each r As DataGridViewRow In DataGridView1.Rows
                r.Cells(columnIndex).Value = True
            Next
        End If

    End Sub

    ''' <summary>
    ''' Scans the columns left to right and returns the first whose HeaderText equals the text
    ''' exactly. If no header matches it returns 0, so the caller then writes to the first column.
    ''' </summary>
    Public Function getIndex(ByVal dt As DataGridView, ByVal HeaderText As String) As Integer
        Dim i As Integer = 0
        Dim columnIndexed As Integer = dt.Columns.Count - 1
        While i <= columnIndexed
            If dt.Columns(i).HeaderText = HeaderText Then
                Return i
            End If
            i += 1
        End While
        Return 0
    End Function

    ''' <summary>
    ''' Clears "Va al txt" on every row. Setting CurrentCell to Nothing first takes the grid out of
    ''' any cell edit, so an open checkbox edit cannot keep its old value after the loop.
    ''' </summary>
    Private Sub FlatCheckBox2_CheckedChanged(sender As Object, e As System.EventArgs) Handles FlatCheckBox2.CheckedChanged
        If FlatCheckBox2.Checked = True Then
            DataGridView1.CurrentCell = Nothing
            Dim columnIndex As Integer
            columnIndex = getIndex(DataGridView1, "Va al txt")
            For Each r As DataGridViewRow In DataGridView1.Rows
                r.Cells(columnIndex).Value = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Opens the purchase lookup and appends the chosen purchase to the sheet.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Buscar_Factura()
    End Sub

    ''' <summary>
    ''' Runs a lookup over purchases of the current company. A key of 0 in Campo_clave_tablas means
    ''' nothing was picked, and then the sheet is left as it is.
    ''' </summary>
    Public Sub Buscar_Factura()
        Buscar_Tabla("TIPOCOMPROBANTE TC, COMPRAS C, PROVEEDOR P", "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(C.NUMCOMPRA)", "C.CODCOMPRA", "RTRIM(C.NUMCOMPRA)", "Buscar Compras", "TC.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODPROVEEDOR = P.CODPROVEEDOR  AND  C.CODEMPRESA = ", "", "", "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)", "Proveedor", "CONVERT(VARCHAR(10),C.FECHACOMPRA,103)", "Fecha", "RTRIM(ISNULL(C.NROORDEN,0))", "Orden Pago", "", "", "")
        If Campo_clave_tablas <> 0 Then
            ' Loads the selected purchase, but only when the supplier has a default account at the
            ' bank that the query filters on.
            _invoiceTable = BuscarFactura(Campo_clave_tablas)
            ' If the sheet already has rows, new ones are appended with duplicate checks. If it is
            ' empty, dtNew is built straight from the result without those checks.
            If dtNew.Rows.Count > 0 Then
                If _invoiceTable.Rows.Count > 0 Then

                    ' Each fetched row is compared with every existing row before it is added.
                    For Each r As DataRow In _invoiceTable.Rows

                        For Each r2 As DataRow In dtNew.Rows
                            ' A row counts as a duplicate only when both the invoice number and
                            ' the supplier document match. The Exit Sub stops the whole method, so
                            ' any later fetched rows are not added either.
                            If r("Número_de_Factura") = r2("Número_de_Factura") And r("Número_Documento").Equals(r2("Número_Documento")) Then
                                MsgBox("Ya existe en el detalle ")
                                Exit Sub
                            End If
                        Next

                        ' A fresh TxtMoneda set to canDecimales turns the decimal amount into the
                        ' text stored in Monto_pago.
                        Dim txtmon As New TxtMoneda.TxtMoneda
                        txtmon.TxtMonedaDecimales = canDecimales
                        txtmon.TextoSQL(CDec(r("Monto_pago")))
                        ' cantFila - 1 is the index of the row just added. For example, with 3
                        ' existing rows cantFila is 4 and the new row sits at index 3.
                        Dim cantFila As Integer = dtNew.Rows.Count + 1
                        Dim dr As DataRow = dtNew.NewRow
                        dtNew.Rows.Add(dr)
                        dtNew.Rows(cantFila - 1)("Va al txt") = True
                        dtNew.Rows(cantFila - 1)("Número_de_Factura") = r("Número_de_Factura")
                        dtNew.Rows(cantFila - 1)("CuentaDébito") = r("CuentaDébito")
                        dtNew.Rows(cantFila - 1)("Monto_pago") = txtmon.Text
                        dtNew.Rows(cantFila - 1)("Monto_2do_pago") = r("Monto_2do_pago")
                        dtNew.Rows(cantFila - 1)("Cuenta_Crédito") = r("Cuenta_Crédito")
                        dtNew.Rows(cantFila - 1)("A_la_orden_de") = r("A_la_orden_de")
                        dtNew.Rows(cantFila - 1)("MONEDA") = r("MONEDA")
                        dtNew.Rows(cantFila - 1)("Número_documento") = r("Número_documento")
                        dtNew.Rows(cantFila - 1)("Fecha_de_pago") = r("Fecha_de_pago")
                        dtNew.Rows(cantFila - 1)("Tipo_Pago") = r("Tipo_Pago")
                        dtNew.Rows(cantFila - 1)("Tipo_de_Factura") = r("Tipo_de_Factura")
                        dtNew.Rows(cantFila - 1)("Banco") = r("Banco")
                        dtNew.Rows(cantFila - 1)("Comentario") = r("Comentario")
                        dtNew.Rows(cantFila - 1)("Referencia") = r("Referencia")

                        ' Adds the new amount to the running total. Double plus the String in
                        ' txtmon.Text gives numeric addition under late binding, so a total of
                        ' 1500 plus a row of 250.5 passes 1750.5 to TextoSQL.
                        TxtMoneda2.TextoSQL(Convert.ToDouble(CDec(TxtMoneda2.Text)) + txtmon.Text)
                        ' TextBox10 holds the number of rows appended this way.
                        TextBox10.Text = CInt(TextBox10.Text) + 1
                    Next
                Else
                    ' An empty result means the purchase was filtered out by the query's join and
                    ' bank conditions.
                    MsgBox("El proveedor no tiene asignada una cuenta como predeterminado o no pertenece al banco Itau")
                    Exit Sub
                End If
            Else
                dtNew = MakeTablePlanilla(_invoiceTable)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets every shared search result to 0 before the dialog opens, so a cancelled search leaves
    ''' Campo_clave_tablas at 0. On OK it copies the dialog's Parametros into those shared fields
    ''' and then disposes the dialog.
    ''' </summary>
    Sub Buscar_Tabla_Ultimo(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, _
                     ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, _
                     Optional Titulo_Buscador As String = "", _
                     Optional sentencia_where As String = "", _
                     Optional group_by As String = "", _
                     Optional having As String = "", _
                     Optional opCampo1 As String = "", _
                     Optional opCampo1Text As String = "", _
                     Optional opCampo2 As String = "", _
                     Optional opCampo2Text As String = "", _
                     Optional opCampo3 As String = "", _
                     Optional opCampo3Text As String = "", _
                     Optional opCampo4 As String = "", _
                     Optional opCampo4Text As String = "")
        Dim frmB As New BuscadoresGrilla
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0
        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        frmB.Titulo_Buscador = Titulo_Buscador
        frmB.sentencia_where = sentencia_where
        frmB.group_by = group_by
        frmB.having = having
        frmB.opCampo1 = opCampo1
        frmB.opCampo2 = opCampo2
        frmB.opCampo3 = opCampo3
        frmB.opCampo4 = opCampo4
        frmB.opCampo1Text = opCampo1Text
        frmB.opCampo2Text = opCampo2Text
        frmB.opCampo3Text = opCampo3Text
        frmB.opCampo4Text = opCampo4Text
        frmB.ShowDialog()
        If frmB.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim pr As Parametros
            pr = frmB.ResultadoBusqueda()
            Campo_clave_tablas = pr.CodigoBuscar
            Campo_numero_tablas = pr.NumeroBuscar
            Campo_descripcion_tablas = pr.DescripcionBuscar
            Campo1_clave = pr.Campo1
            Campo2_clave = pr.Campo2
            Campo3_clave = pr.Campo3
            Campo4_clave = pr.Campo4
        End If
        frmB.Dispose()
    End Sub

    ''' <summary>
    ''' Returns one payment row per default account that matches the purchase code in _consulta. An
    ''' empty table means no match. Errors are shown in a message box and whatever was filled so far
    ''' is returned.
    ''' </summary>
    Public Function BuscarFactura(ByVal _consulta As String) As DataTable

        ' Currency code 1 when FlatRadioButton5 is checked, otherwise 0, including when neither
        ' button is checked.
        Dim mon As Byte
        If FlatRadioButton6.Checked Then
            mon = 0
        ElseIf FlatRadioButton5.Checked Then
            mon = 1
        End If

        ' Payment type "H" or "C" from the radio buttons. mon and tipopago are written into the
        ' SQL text itself, while the other inputs travel as parameters.
        Dim tipopago As Char
        If FlatRadioButton2.Checked Then
            tipopago = "H"
        ElseIf FlatRadioButton3.Checked Then
            tipopago = "C"
        End If

        _reportRows = New DataTable
        _reportRows.Rows.Clear()
        _connection = New Data.SqlClient.SqlConnection()
        _connection = _database.Abrir

        sql = ""

        sql = ""
        ' Rules in the query: Monto_2do_pago is always 0, and the document is the RUC when it is
        ' non-empty, otherwise the cédula. MODALIDADPAGO 0 maps to invoice type 1 and 1 maps to
        ' type 2. Text fields are cut to the lengths the sheet uses (50, 10, 20, 3, 50, 15). Only
        ' the supplier's PORDEFECTO account at the bank with the fixed COD_BANCO_PROVEEDOR code is
        ' joined. An account number that is not numeric makes the numeric(10,0) conversion fail
        ' and ends up in the Catch.
        sql = "Select @CuentaDebito as CuentaDébito, CONVERT(numeric(15,2), C.TOTALCOMPRA) AS Monto_pago, CONVERT(numeric(15,0), 0 ) AS Monto_2do_pago, " & vbNewLine & _
       "CONVERT(numeric(10,0),LTRIM(RTRIM(CP.NUMCUENTA))) AS Cuenta_Crédito, substring(LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)), 1, 50) AS A_la_orden_de, " & vbNewLine & _
       "(case when P.RUC <> '' then substring(LTRIM(RTRIM(P.RUC)),1,10)" & vbNewLine & _
 " when P.RUC = ''  then substring(LTRIM(RTRIM(P.NUMCEDULA)),1,10) end) as Número_documento, " & mon & " AS MONEDA, @FechaPago AS Fecha_de_pago, '" & tipopago & "' as Tipo_Pago, " & vbNewLine & _
       " (case when C.MODALIDADPAGO = 0 then 1 when C.MODALIDADPAGO = 1  then 2 end) as Tipo_de_Factura," & vbNewLine & _
       " substring(C.NUMCOMPRA,1,20) as Número_de_Factura, " & vbNewLine & _
       " substring(LTRIM(RTRIM(@Banco)),1,3) as Banco, " & _
       " substring(LTRIM(RTRIM(@Comentario)),1,50) as Comentario, " & _
      " substring(LTRIM(RTRIM(@Referencia)),1,15) as Referencia" & vbNewLine & _
       " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR" & vbNewLine & _
       " inner join CUENTABANCARIAPROVEEDOR CP on CP.CODPROVEEDOR = P.CODPROVEEDOR" & _
     " LEFT JOIN TIPOPROVEEDOR TPR ON TPR.CODTIPOPROVEEDOR = P.CODTIPOPROVEEDOR " & vbNewLine & _
     " inner join BANCO B on B.CODBANCO = CP.CODBANCO " & vbNewLine & _
       " WHERE C.CODEMPRESA = @CodEmpresa AND CP.PORDEFECTO = 1 " & _
       " AND B.COD_BANCO_PROVEEDOR = 17 and CODCOMPRA = @CodCompra "
        Try
            cmd = New Data.SqlClient.SqlCommand
            cmd.Connection = _connection
            cmd.CommandType = Data.CommandType.Text
            ' CommandTimeout is in seconds.
            cmd.CommandTimeout = 150000
            cmd.CommandText = (sql)
            ' The debit account keeps its trailing space, because the SELECT returns @CuentaDebito
            ' untrimmed. The spaces added to @Banco and @Referencia are removed again by LTRIM and
            ' RTRIM in the query.
            cmd.Parameters.AddWithValue("@CuentaDebito", TextBox5.Text.Trim() & " ")
            cmd.Parameters.AddWithValue("@FechaPago", Fecha1.FechaCadena)
            cmd.Parameters.AddWithValue("@Banco", " " & TextBox14.Text.Trim() & " ")
            cmd.Parameters.AddWithValue("@Comentario", TextBox6.Text.Trim())
            cmd.Parameters.AddWithValue("@Referencia", TextBox7.Text.Trim() & " ")
            cmd.Parameters.AddWithValue("@CodEmpresa", EmpCodigo)
            cmd.Parameters.AddWithValue("@CodCompra", _consulta)
            _dataAdapter = New Data.SqlClient.SqlDataAdapter(cmd)
            _dataAdapter.Fill(_reportRows)
            _connection.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The Finally also runs after the Close inside the Try, so the connection always goes
            ' back through _database.Cerrar.
            _connection.Close()
            _database.Cerrar(_connection)
        End Try
        Return _reportRows
    End Function


    Private Sub DataGridView1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub TextBox11_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub

    ''' <summary>
    ''' Export step. It counts and sums the ticked grid rows, asks for confirmation, and writes the
    ''' ticked dtNew rows to an .xlsx file.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim fila As Integer = 0
        Dim txt As New TxtMoneda.TxtMoneda
        txt.Text = 0
        If DataGridView1.Rows.Count > 0 Then
            ' The For Each only drives the loop. Cells are read through the fila index, which
            ' rises in step with r.
            For Each r As DataGridViewRow In DataGridView1.Rows

                Dim col As Integer = DataGridView1.Columns("Va al txt").Index
                Dim col2 As Integer = DataGridView1.Columns("Monto_pago").Index
                ' Checkbox values go through Convert.ToBoolean, and each ticked amount is added as
                ' a Decimal and then reformatted by TextoSQL.
                If (Convert.ToBoolean(DataGridView1.Rows(fila).Cells(col).Value)) = True Then
                    txt.TextoSQL(Decimal.Add(CDec(txt.Text), CDec(DataGridView1.Rows(fila).Cells(col2).Value)))
                    contador = contador + 1
                End If
                fila = fila + 1
            Next

            Dim frm As New frmMensaje
            ' The message shows the ticked count held in contador and the formatted total.
            frm.lblMensaje.Text = "¿Se han seleccionado: " & contador & "  facturas,  la suma total es de : " & txt.Text & " desea continuar,?"
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Yes Then

                ' Clone copies the columns of dtNew but none of its rows, so NewTabla starts empty
                ' with the same schema.
                Dim NewTabla As DataTable = dtNew.Clone
                For Each r As DataRow In dtNew.Rows
                    If r("Va al txt") = True Then
                        ' These locals hide the form's TxtMoneda2 control inside this block, so
                        ' the running total on the form is not changed here. Both are reset to
                        ' canDecimales before they reformat the two amounts.
                        Dim TxtMoneda2 As New TxtMoneda.TxtMoneda
                        Dim TxtMoneda3 As New TxtMoneda.TxtMoneda
                        TxtMoneda2.TxtMonedaDecimales = canDecimales
                        TxtMoneda3.TxtMonedaDecimales = canDecimales
                        TxtMoneda2.TextoSQL(CDec(r("Monto_pago")))
                        TxtMoneda3.TextoSQL(CDec(r("Monto_2do_pago")))
                        Dim cantFila As Integer = NewTabla.Rows.Count + 1
                        Dim dr As DataRow = NewTabla.NewRow
                        NewTabla.Rows.Add(dr)
                        NewTabla.Rows(cantFila - 1)("Va al txt") = True
                        NewTabla.Rows(cantFila - 1)("Número_de_Factura") = r("Número_de_Factura")
                        NewTabla.Rows(cantFila - 1)("CuentaDébito") = r("CuentaDébito")
                        NewTabla.Rows(cantFila - 1)("Monto_pago") = TxtMoneda2.Text
                        NewTabla.Rows(cantFila - 1)("Monto_2do_pago") = TxtMoneda3.Text
                        NewTabla.Rows(cantFila - 1)("Cuenta_Crédito") = r("Cuenta_Crédito")
                        NewTabla.Rows(cantFila - 1)("A_la_orden_de") = r("A_la_orden_de")
                        NewTabla.Rows(cantFila - 1)("MONEDA") = r("MONEDA")
                        NewTabla.Rows(cantFila - 1)("Número_documento") = r("Número_documento")
                        NewTabla.Rows(cantFila - 1)("Fecha_de_pago") = r("Fecha_de_pago")
                        NewTabla.Rows(cantFila - 1)("Tipo_Pago") = r("Tipo_Pago")
                        NewTabla.Rows(cantFila - 1)("Tipo_de_Factura") = r("Tipo_de_Factura")
                        NewTabla.Rows(cantFila - 1)("Banco") = r("Banco")
                        NewTabla.Rows(cantFila - 1)("Comentario") = r("Comentario")
                        NewTabla.Rows(cantFila - 1)("Referencia") = r("Referencia")
                    End If
                Next
                ' The file path is the folder typed in TextBox8, then a backslash, then the file
                ' name from TextBox9 with ".xlsx" added.
                Dim rutaComp As String = TextBox8.Text & "\" & TextBox9.Text & ".xlsx"
                ' The 14 sheet headers follow the order of the columns selected by BuscarFactura's
                ' query.
                Dim lista As New List(Of String)() From {"Cuenta Débito", "Monto de pago", "Monto 2do pago", "Cuenta Crédito", "A la orden de", "Número de documento", "Moneda", "Fecha de pago", "Tipo de Pago", "Tipo de Factura", "Número de Factura", "Banco", "Comentario", "Referencia"}
                Dim Excel As New ExcelConverter
                Excel.DataTableToExcel(NewTabla, rutaComp, lista)
                Principal.Mensaje("Se han exportado las planillas cargadas", Nothing)
            Else
                ' Choosing No resets the count and leaves the sheet untouched.
                contador = 0
                Exit Sub
            End If

        Else
            ' Reached when the grid has no rows at all.
            MsgBox("No se ha cargado facturas")
            contador = 0
            Exit Sub
        End If
        contador = 0

        ' limpiar runs only after a confirmed export.
        limpiar()

    End Sub

    ''' <summary>
    ''' Enter on the browse button moves to Fecha3, subject to the same StringCadena filter as the
    ''' text boxes.
    ''' </summary>
    Private Sub ButtonBrowse_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ButtonBrowse.KeyPress
        Dim keyascii As Int16 = CShort(Asc(e.KeyChar))
        If (InStr(StringCadena, Chr(keyascii))) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Fecha3.Focus()
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox12_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox12.TextChanged

    End Sub

End Class
