' Fetches a company's purchases that are payable to suppliers' default bank accounts, collects
' them into a grid-bound detail table, and handles keyboard input and validation for the filter
' fields that feed that query. InfomeDocumentosIngresados turns the radio buttons and text boxes
' into arguments for CargarPago, which fills the shared _reportRows table. On the first load,
' MakeTablePlanilla builds the table that becomes dtNew and binds it to DataGridView1. Later loads
' append to dtNew and skip rows that are already there. Both paths add one to the count in
' TextBox10 and add each formatted amount to the total in TxtMoneda2, so both controls must start
' as numeric text. The key handlers filter typed characters, move focus on Enter and the arrow
' keys, and open lookups on the asterisk.
Imports System.Data.SqlClient
Imports System.math
Partial Public Class SupplierPaymentForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each radio pair chooses a code: compra is H or C, Moneda is 0 or 1, and TipoEnvio is C or L.
    ''' When neither button of a pair is checked, the Char stays Chr(0) and Moneda stays 0, and
    ''' those values are passed on unchanged.
    ''' </summary>
    Public Sub InfomeDocumentosIngresados()
        Dim compra As Char
        If FlatRadioButton2.Checked = True Then
            compra = "H"
        ElseIf FlatRadioButton3.Checked = True Then
            compra = "C"
        End If

        Dim Moneda As Byte
        If FlatRadioButton6.Checked = True Then
            Moneda = CByte(0)
        ElseIf FlatRadioButton5.Checked = True Then
            Moneda = CByte(1)
        End If
        Dim TipoEnvio As Char
        If FlatRadioButton4.Checked = True Then
            TipoEnvio = "C"
        ElseIf FlatRadioButton1.Checked = True Then
            TipoEnvio = "L"
        End If
        _reportRows.Rows.Clear()
        ' TextBox14 becomes the bank (the query keeps its first three characters) and TextBox5 the
        ' debit account. TextBox6 becomes the comment (50 characters) and TextBox7 the reference
        ' (15 characters), followed by the date string from Fecha1.
        _reportRows = CargarPago(TipoEnvio, compra, Moneda, TextBox14.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text, Fecha1.FechaCadena)
        If _reportRows.Rows.Count > 0 Then
            'si existe una filas anteriores en el detalle
            If dtNew.Rows.Count > 0 Then
                ' dtNew is copied into dtante because the loop below adds rows to dtNew, and
                ' adding rows to a collection while enumerating it throws. The copy also means
                ' incoming rows are compared only with rows that existed before this load.
                Dim dtante As DataTable = dtNew.Clone
                For Each dr As DataRow In dtNew.Rows
                    Dim dr2 As DataRow = dtante.NewRow
                    dr2.ItemArray = dr.ItemArray
                    dtante.Rows.Add(dr2)
                Next
                Dim filas As Integer = 0
                Dim existe As Integer = 0
                ' A row counts as already present only when both its invoice number and its
                ' document number match an earlier row; the same invoice with a different document
                ' is added. DataRow column lookup falls back to a case-insensitive match, so
                ' Número_Documento reaches the Número_documento column.
                For Each dr1 As DataRow In _reportRows.Rows
                    filas += 1
                    'recorremos cada fila anterior
                    For Each dr As DataRow In dtante.Rows
                        'confirmamos que no exista
                        If dr1.Item("Número_de_Factura") = dr.Item("Número_de_Factura") And dr1.Item("Número_Documento").Equals(dr.Item("Número_Documento")) Then
                            'si ya existe no permitimos su ingreso
                            existe = 1
                        End If
                    Next

                    ' Any match sets existe to 1, and it is put back to 0 after the message, so
                    ' each incoming row starts its check clean.
                    If existe = 0 Then
                        ' The amount is formatted through a TxtMoneda with canDecimales decimals.
                        ' Its Text, not the raw value, is what gets stored in Monto_pago and added
                        ' to the running total.
                        Dim ImportePorcentaje As New TxtMoneda.TxtMoneda
                        Dim drNew As DataRow
                        ImportePorcentaje.TxtMonedaDecimales = canDecimales
                        ImportePorcentaje.TextoSQL(CDec(dr1.Item("Monto_pago")))
                        ' IndiceNew is computed before the row is added, so IndiceNew - 1 is the
                        ' new row's index. With 3 existing rows, IndiceNew is 4 and the fields are
                        ' written to Rows(3).
                        Dim IndiceNew As Integer = dtNew.Rows.Count + 1
                        drNew = dtNew.NewRow
                        dtNew.Rows.Add(drNew)
                        ' The row is added empty and then filled in place, and Va al txt starts
                        ' False on every loaded row.
                        dtNew.Rows(IndiceNew - 1).Item("Va al txt") = False
                        dtNew.Rows(IndiceNew - 1).Item("Número_de_Factura") = dr1.Item("Número_de_Factura")
                        dtNew.Rows(IndiceNew - 1).Item("CuentaDébito") = dr1.Item("CuentaDébito")
                        dtNew.Rows(IndiceNew - 1).Item("Monto_pago") = ImportePorcentaje.Text
                        dtNew.Rows(IndiceNew - 1).Item("Monto_2do_pago") = dr1.Item("Monto_2do_pago")
                        dtNew.Rows(IndiceNew - 1).Item("Cuenta_Crédito") = dr1.Item("Cuenta_Crédito")
                        dtNew.Rows(IndiceNew - 1).Item("A_la_orden_de") = dr1.Item("A_la_orden_de")
                        dtNew.Rows(IndiceNew - 1).Item("MONEDA") = dr1.Item("MONEDA")
                        dtNew.Rows(IndiceNew - 1).Item("Número_documento") = dr1.Item("Número_documento")
                        dtNew.Rows(IndiceNew - 1).Item("Fecha_de_pago") = dr1.Item("Fecha_de_pago")
                        dtNew.Rows(IndiceNew - 1).Item("Tipo_Pago") = dr1.Item("Tipo_Pago")
                        dtNew.Rows(IndiceNew - 1).Item("Tipo_de_Factura") = dr1.Item("Tipo_de_Factura")
                        dtNew.Rows(IndiceNew - 1).Item("Banco") = dr1.Item("Banco")
                        dtNew.Rows(IndiceNew - 1).Item("Comentario") = dr1.Item("Comentario")
                        dtNew.Rows(IndiceNew - 1).Item("Referencia") = dr1.Item("Referencia")

                        ' TextBox10 holds the running count of detail rows and must contain
                        ' integer text for CInt; MakeTablePlanilla increments the same box.
                        TextBox10.Text = CInt(TextBox10.Text) + 1

                        ' The running total is the current TxtMoneda2 text plus this row's
                        ' formatted amount, written back through TextoSQL. For example, a total of
                        ' 1500.00 followed by a row of 250.50 sums to 1750.50.
                        TxtMoneda2.TextoSQL(Convert.ToDouble(CDec(TxtMoneda2.Text)) + CDbl(ImportePorcentaje.Text))
                    Else 'si ya existe
                        MsgBox("La factura " & dr1.Item("Número_de_Factura") & " ya se encuentra en el detalle ")
                        existe = 0
                    End If


                Next
                ' Once rows have been fetched, cmdMostrar is disabled in both branches.
                cmdMostrar.Enabled = False
            Else
                ' An empty detail needs no duplicate check, so MakeTablePlanilla builds the table,
                ' fills it and binds it to the grid.
                dtNew = MakeTablePlanilla(_reportRows)
                cmdMostrar.Enabled = False
            End If
        Else
            ' Neither the count nor the total changes when the query returns nothing, including
            ' when CargarPago caught an error.
            Mensaje("No se encuentran Facturas a ser cargadas")
        End If
        ' FlatCheckBox1 is checked whatever the outcome.
        FlatCheckBox1.Checked = True
    End Sub

    ''' <summary>
    ''' Builds a new table of 15 columns, all String except the Boolean Va al txt flag, using the
    ''' same names the append path in InfomeDocumentosIngresados writes to. It then copies each
    ''' fetched row across, storing amounts as formatted text.
    ''' </summary>
    Public Function MakeTablePlanilla(ByVal dtPlanilla As DataTable) As DataTable

        Dim dt As New DataTable
        Dim ar As New ArrayList

        Dim Va As New DataColumn("Va al txt", GetType(Boolean))
        dt.Columns.Add(Va)

        Dim CuentaDébito As New DataColumn("CuentaDébito", GetType(String))
        dt.Columns.Add(CuentaDébito)

        Dim Monto_pago As New DataColumn("Monto_pago", GetType(String))
        dt.Columns.Add(Monto_pago)
        Dim Monto_2do_pago As New DataColumn("Monto_2do_pago", GetType(String))
        dt.Columns.Add(Monto_2do_pago)
        Dim Cuenta_Crédito As New DataColumn("Cuenta_Crédito", GetType(String))
        dt.Columns.Add(Cuenta_Crédito)

        Dim A_la_orden_de As New DataColumn("A_la_orden_de", GetType(String))
        dt.Columns.Add(A_la_orden_de)

        Dim Número_documento As New DataColumn("Número_documento", GetType(String))
        dt.Columns.Add(Número_documento)

        Dim MONEDA As New DataColumn("MONEDA", GetType(String))
        dt.Columns.Add(MONEDA)
        Dim Fecha_de_pago As New DataColumn("Fecha_de_pago", GetType(String))
        dt.Columns.Add(Fecha_de_pago)
        Dim Tipo_Pago As New DataColumn("Tipo_Pago", GetType(String))
        dt.Columns.Add(Tipo_Pago)
        Dim Tipo_de_Factura As New DataColumn("Tipo_de_Factura", GetType(String))
        dt.Columns.Add(Tipo_de_Factura)
        Dim Número_de_Factura As New DataColumn("Número_de_Factura", GetType(String))
        dt.Columns.Add(Número_de_Factura)
        Dim Banco As New DataColumn("Banco", GetType(String))
        dt.Columns.Add(Banco)
        Dim Comentario As New DataColumn("Comentario", GetType(String))
        dt.Columns.Add(Comentario)
        Dim Referencia As New DataColumn("Referencia", GetType(String))
        dt.Columns.Add(Referencia)

        If dtPlanilla.Rows.Count > 0 Then
            ' The number of decimals comes from Principal.CANDECIMALESIMPORTE here, whereas the
            ' append path uses canDecimales.
            Dim ImportePorcentaje As New TxtMoneda.TxtMoneda
            ImportePorcentaje.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
            For Each dr1 As DataRow In dtPlanilla.Rows
                Dim dr As DataRow = dt.NewRow
                ' CDec makes a non-numeric Monto_pago throw before anything is written. The Text
                ' read further down comes from the second TextoSQL call, which gets the raw value.
                ImportePorcentaje.TextoSQL(CDec(dr1.Item("Monto_pago")))
                dr("Va al txt") = False
                dr("Número_de_Factura") = dr1.Item("Número_de_Factura")
                dr("CuentaDébito") = dr1.Item("CuentaDébito")
                ImportePorcentaje.TextoSQL(dr1.Item("Monto_pago"))
                dr("Monto_pago") = ImportePorcentaje.Text
                dr("Monto_2do_pago") = dr1.Item("Monto_2do_pago")
                dr("Cuenta_Crédito") = dr1.Item("Cuenta_Crédito")
                dr("MONEDA") = dr1.Item("MONEDA")
                dr("A_la_orden_de") = dr1.Item("A_la_orden_de")
                dr("Número_documento") = dr1.Item("Número_documento")
                dr("Fecha_de_pago") = dr1.Item("Fecha_de_pago")
                dr("Tipo_Pago") = dr1.Item("Tipo_Pago")
                dr("Tipo_de_Factura") = dr1.Item("Tipo_de_Factura")
                dr("Banco") = dr1.Item("Banco")
                dr("Comentario") = dr1.Item("Comentario")
                dr("Referencia") = dr1.Item("Referencia")

                ' These are the same count and total updates as the append path, done once per
                ' copied row.
                TextBox10.Text = CInt(TextBox10.Text) + 1
                TxtMoneda2.TextoSQL(Convert.ToDouble(CDec(TxtMoneda2.Text)) + CDbl(ImportePorcentaje.Text))
                dt.Rows.Add(dr)

            Next
            ' The grid is bound only when rows exist. For an empty input, a message is shown and
            ' an empty, unbound table is returned.
            DataGridView1.DataSource = dt
        Else
            MsgBox("El proveedor no tiene asignada una cuenta como predeterminado o no pertenece al banco Itau")
        End If
        Return dt
    End Function

    ''' <summary>
    ''' Returns one row for each pairing of a Principal.EmpCodigo purchase with a default account
    ''' (PORDEFECTO = 1) of its supplier at a bank whose COD_BANCO_PROVEEDOR is 17. A supplier with
    ''' two such accounts therefore yields each purchase twice. Moneda, compra, the company code and
    ''' the condiciones field are written into the SQL text itself. condiciones sits between the
    ''' WHERE clause and ORDER BY, so it must be empty or start with AND.
    ''' </summary>
    Public Function CargarPago(ByVal TipoEnvio As Char, ByVal compra As Char, ByVal Moneda As Byte, ByVal Banco As String, ByVal cuenta As String, ByVal Observacion As String, ByVal Referencia As String, ByVal Fecha As String) As DataTable
        ' A fresh table is made on each call, so the _reportRows field is replaced rather than
        ' appended to.
        _reportRows = New DataTable
        _reportRows.Rows.Clear()
        _connection = New SqlConnection
        _connection = _database.Abrir()
        sql = ""
        sql = ""
        ' Monto_pago is the IMPORTE of the purchase's payment-form row with CODTIPOPAGO 1 when one
        ' exists, otherwise TOTALCOMPRA; the subquery expects at most one such row.
        ' Número_documento takes NUMCEDULA when it is non-empty, otherwise RUC, cut to 10
        ' characters. Tipo_de_Factura maps MODALIDADPAGO 0 to 1, 1 to 2, and any other value to
        ' NULL. Cuenta_Crédito converts the trimmed account number to numeric(10,0), so an account
        ' containing non-digit characters makes the query fail.
        sql = "Select @Cuenta as CuentaDébito, CASE WHEN  EXISTS( SELECT 1 FROM COMPRASFORMAPAGO " & _
        "WHERE CODCOMPRA = C.CODCOMPRA AND CODTIPOPAGO = 1) THEN CONVERT(numeric(15,2),(SELECT IMPORTE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = C.CODCOMPRA AND CODTIPOPAGO = 1)) ELSE CONVERT(numeric(15,2), " & _
        "C.TOTALCOMPRA) END  AS Monto_pago, CONVERT(numeric(15,0), 0 ) AS Monto_2do_pago, " & vbCrLf & _
        "CONVERT(numeric(10,0),LTRIM(RTRIM(CP.NUMCUENTA))) AS Cuenta_Crédito, substring(LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)), 1, 50) AS A_la_orden_de, " & vbCrLf & _
        "(case when P.NUMCEDULA = '' OR P.NUMCEDULA IS NULL  then substring(LTRIM(RTRIM(P.RUC)),1,10) " & vbCrLf & _
        " when P.NUMCEDULA <> '' OR P.NUMCEDULA IS NOT NULL then substring(LTRIM(RTRIM(P.NUMCEDULA)),1,10) end) as Número_documento, " & Moneda & " AS MONEDA, @Fecha AS Fecha_de_pago, '" & compra & "' as Tipo_Pago, " & vbCrLf & _
        " (case when C.MODALIDADPAGO = 0 then 1 when C.MODALIDADPAGO = 1  then 2 end) as Tipo_de_Factura," & vbCrLf & _
        " substring(C.NUMCOMPRA,1,20) as Número_de_Factura, " & vbCrLf & _
        " substring(LTRIM(RTRIM(@Banco)),1,3) as Banco, " & _
        " substring(LTRIM(RTRIM(@Observacion)),1,50) as Comentario, " & _
        " substring(LTRIM(RTRIM(@Referencia)),1,15) as Referencia" & vbCrLf & _
        " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR" & vbCrLf & _
        " inner join CUENTABANCARIAPROVEEDOR CP on CP.CODPROVEEDOR = P.CODPROVEEDOR" & _
        " LEFT JOIN TIPOPROVEEDOR TPR ON TPR.CODTIPOPROVEEDOR = P.CODTIPOPROVEEDOR " & vbCrLf & _
        " inner join BANCO B on B.CODBANCO = CP.CODBANCO " & vbCrLf & _
        " WHERE C.CODEMPRESA = " & Principal.EmpCodigo & " AND CP.PORDEFECTO = 1 " & _
        " AND B.COD_BANCO_PROVEEDOR = 17 " & condiciones & " ORDER BY C.NUMCOMPRA"

        Try
            cmd = New SqlCommand
            cmd.Connection = _connection
            cmd.CommandType = CommandType.Text
            ' CommandTimeout is measured in seconds.
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            ' @Cuenta and @Referencia get a trailing space and @Banco gets a space on each side.
            ' The query trims @Banco and @Referencia before cutting them to 3 and 15 characters,
            ' but returns @Cuenta untrimmed. Fecha and Observacion map Nothing to an empty string;
            ' for the padded values, concatenation already turns Nothing into a space-only string.
            cmd.Parameters.AddWithValue("@Cuenta", cuenta & " ")
            cmd.Parameters.AddWithValue("@Fecha", If(Fecha, ""))
            cmd.Parameters.AddWithValue("@Banco", " " & Banco & " ")
            cmd.Parameters.AddWithValue("@Observacion", If(Observacion, ""))
            cmd.Parameters.AddWithValue("@Referencia", Referencia & " ")
            _dataAdapter = New SqlDataAdapter(cmd)
            _dataAdapter.Fill(_reportRows)
            _connection.Close()
        Catch ex As Exception
            ' On any error the exception text is shown and the table is returned as Fill left it,
            ' usually empty. The caller then reports that no invoices were found.
            MsgBox(ex.ToString)
        Finally
            ' The Finally block closes the connection again after the success path's Close.
            ' SqlConnection.Close on an already closed connection does nothing, and
            ' _database.Cerrar then receives the connection.
            _connection.Close()
            _database.Cerrar(_connection)
        End Try
        Return _reportRows
    End Function

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' A non-empty entry is looked up by NUMTIPOPROVEEDOR, and Tag gets the matching
    ''' CODTIPOPROVEEDOR, with 0 meaning not found. On a hit, the label shows the description and
    ''' the text is rewritten from the stored number. Clearing the box resets Tag to 0 and empties
    ''' the label.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim <> "" Then
            TextBox1.Tag = funcion.Validar_Tabla("CODTIPOPROVEEDOR", "TIPOPROVEEDOR", "NUMTIPOPROVEEDOR", TextBox1.Text, EmpCodigo)
            If TextBox1.Tag = 0 Then
                Mensaje("Codigo No Existe!!!")
                TextBox1.Text = ""
                Label6.Text = ""
                TextBox1.Focus()
            Else
                Label6.Text = funcion.Descripcion_Tabla("DESTIPOPROVEEDOR", "TIPOPROVEEDOR", "CODTIPOPROVEEDOR", TextBox1.Tag, EmpCodigo)
                TextBox1.Text = funcion.Descripcion_Tabla("NUMTIPOPROVEEDOR", "TIPOPROVEEDOR", "CODTIPOPROVEEDOR", TextBox1.Tag, EmpCodigo)
            End If
        Else
            Label6.Text = ""
            TextBox1.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' The order of checks matters: a character missing from StringCadena becomes 0 before the
    ''' asterisk (42) test, so the lookup opens only if StringCadena contains the asterisk. Enter
    ''' (13) moves focus to TextBox5, and any key left at 0 is swallowed through Handled.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOPROVEEDOR", "DESTIPOPROVEEDOR", "CODTIPOPROVEEDOR", "NUMTIPOPROVEEDOR", "Buscar Tipo Proveedor", " CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
            ' When Campo_clave_tablas is 0, the box, its Tag and the label keep their previous
            ' values.
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the same filter, Enter and lookup pattern as TextBox1, but Enter moves to TextBox1
    ''' and the lookup result goes to Label5.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOPROVEEDOR", "DESTIPOPROVEEDOR", "CODTIPOPROVEEDOR", "NUMTIPOPROVEEDOR", "Buscar Tipo Proveedor", " CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label5.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TextBox14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim <> "" Then
            TextBox2.Tag = funcion.Validar_Tabla("CODTIPOPROVEEDOR", "TIPOPROVEEDOR", "NUMTIPOPROVEEDOR", TextBox2.Text, EmpCodigo)
            If TextBox2.Tag = 0 Then
                Mensaje("Codigo No Existe!!!")
                TextBox2.Text = ""
                Label5.Text = ""
                TextBox2.Focus()
            Else
                Label5.Text = funcion.Descripcion_Tabla("DESTIPOPROVEEDOR", "TIPOPROVEEDOR", "CODTIPOPROVEEDOR", TextBox2.Tag, EmpCodigo)
                TextBox2.Text = funcion.Descripcion_Tabla("NUMTIPOPROVEEDOR", "TIPOPROVEEDOR", "CODTIPOPROVEEDOR", TextBox2.Tag, EmpCodigo)
            End If
        Else
            Label5.Text = ""
            TextBox2.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' TextBox14 shows the bank's COD_BANCO_PROVEEDOR rather than CODBANCO, because
    ''' TextBox14_Validated looks the bank up by that column and CargarPago receives this text as
    ''' the Banco value. Tag keeps CODBANCO for the account lookup in TextBox5. A zero key clears
    ''' the box, the tag and Label8.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("BANCO", "DESBANCO", "CAST(CODBANCO AS VARCHAR(5))", "NUMBANCO", "Buscar Banco", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox14.Tag = 0
                TextBox14.Text = ""
                Label8.Text = ""
            Else
                TextBox14.Tag = Campo_clave_tablas
                TextBox14.Text = sentfuncion.Descripcion_Tabla("COD_BANCO_PROVEEDOR", "BANCO", "CODBANCO", Campo_clave_tablas, EmpCodigo)
                Label8.Text = sentfuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
        ' Tag is refreshed from the typed text on every validation. The dependent-code check then
        ' receives cmdMostrar, the box and Label8, and its result is passed to Mensaje.
        TextBox14.Tag = sentfuncion.Validar_Tabla("CODBANCO", "BANCO", "COD_BANCO_PROVEEDOR", TextBox14.Text, EmpCodigo)
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox14, Label8, "CODBANCO", "BANCO", "DESBANCO", "COD_BANCO_PROVEEDOR", EmpCodigo))
    End Sub

    ''' <summary>
    ''' The arrow keys walk the fields in the order TextBox1, TextBox14, TextBox5, TextBox6,
    ''' TextBox7, TextBox9, TextBox8. Up from TextBox5 returns to TextBox1, skipping TextBox14.
    ''' </summary>
    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The account lookup is filtered by the bank code in TextBox14.Tag, so the bank has to be
    ''' chosen first. A Campo_numero_tablas of "0" clears the box. Otherwise the account number
    ''' becomes both Tag and Text, and CargarPago later receives it as the debit account.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox6.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("CUENTABANCARIA", "DESCRIPCION", "NUMCUENTA", "NUMCUENTA", "Buscar Cuenta", "CAST(CODBANCO AS VARCHAR(18)) = " & TextBox14.Tag & " AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_numero_tablas = "0" Then
                TextBox5.Tag = 0
                TextBox5.Text = ""
                Label9.Text = ""
            Else
                TextBox5.Tag = Campo_numero_tablas
                TextBox5.Text = sentfuncion.Descripcion_Tabla("NUMCUENTA", "CUENTABANCARIA", "NUMCUENTA", Campo_numero_tablas, EmpCodigo)
                Label9.Text = sentfuncion.Descripcion_Tabla("DESCRIPCION", "CUENTABANCARIA", "NUMCUENTA", Campo_numero_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The chosen folder goes into TextBox8 and focus moves to Fecha3; a cancelled dialog leaves
    ''' both unchanged.
    ''' </summary>
    Private Sub ButtonBrowse_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        Dim folderBrowser As New FolderBrowserDialog
        ' Muestra el diálogo y comprueba que el usuario ha seleccionado una carpeta
        If (folderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            TextBox8.Text = folderBrowser.SelectedPath
            Fecha3.Focus()
        End If

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Only filtering and Enter navigation happen here, with no lookup. TextBox6 feeds the comment
    ''' column, which the query cuts to 50 characters.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Works like TextBox6, but the text becomes the 15-character reference and Enter moves to
    ''' TextBox9.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox9.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                TextBox9.Focus()
        End Select
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox8.Focus()
        End Select
    End Sub
End Class
