' Loads one supplier debit document into the form and provides the keyboard handling for its entry
' boxes. AsignarDataBindsBuscar fetches the document into dsMoverVentas and binds each box to the
' "Table" columns so the first row fills them. It then removes every binding, so the values stay
' as plain text the user can edit. After that it sets up the instalments (cuentacuota, fechaPV),
' totals, payment mode and the VAT lines in mIVA through CrearTablaMIVA. In the handlers, Enter
' moves focus along a fixed path and '*' opens a lookup or inserts today's date.
Imports Proveedores.Funcion

Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form

#Region " Talrivo_Rutinas_Armadas "
    ''' <summary>
    ''' Refills the whole form from the document found by parametro_busqueda. It binds, lets the
    ''' bindings push row values into the controls, then unbinds, so the order of the clear, add and
    ''' clear blocks matters.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        ' Every old binding is removed first because adding a second Binding for the same property
        ' of a control throws, so a second search would fail without this block.
        TextBox17.DataBindings.Clear()     'Sucursal   
        TextBox2.DataBindings.Clear()      'Codigo prv   
        TextBox3.DataBindings.Clear()      'Codigo comp
        TextBox4.DataBindings.Clear()      'Codigo mon   
        TextBox5.DataBindings.Clear()  'Reponsable  
        TextBox6.DataBindings.Clear()      'Codigo Numcompra 
        Fecha1.DataBindings.Clear() 'Fecha Comprobante  
        Fecha2.DataBindings.Clear()     'Fecha  Proceso  
        TextBox8.DataBindings.Clear()    'Estado
        TextBox9.DataBindings.Clear()  'Codigo Cuenta corriente
        TextBox1.DataBindings.Clear()  'Tipo de gasto
        TextBox22.DataBindings.Clear() 'Fecha Vencimiento del Cheque
        TextBox11.DataBindings.Clear() 'Modalidad de Pago
        TextBox12.DataBindings.Clear() 'Centro de Costos
        TextBox13.DataBindings.Clear()
        TextBox7.DataBindings.Clear()  'Timbrado    
        TxtMoneda1.DataBindings.Clear()    'Cotizacion 1
        TxtMoneda2.DataBindings.Clear()  'Cotizacion 2
        TxtMoneda6.DataBindings.Clear()    'Exento 
        TxtMoneda3.DataBindings.Clear()    'Descuento 
        TxtMoneda8.DataBindings.Clear()    'Importe Iva
        TxtMoneda9.DataBindings.Clear()   'Neto Gravado  
        TxtMoneda29.DataBindings.Clear() 'importe orden de pago
        Label19.DataBindings.Clear()
        Label9.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label17.DataBindings.Clear()
        Label21.DataBindings.Clear()
        Label29.DataBindings.Clear() 'Descentro      Numcentro 
        Label32.DataBindings.Clear()
        Label34.DataBindings.Clear()

        TxtConta1.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        Label36.DataBindings.Clear()

        TextBox1.DataBindings.Clear()
        Label21.DataBindings.Clear()

        TextBox16.DataBindings.Clear()
        Label41.DataBindings.Clear()


        ' The previous dataset is emptied before the reference is replaced by the new query
        ' result.
        dsMoverVentas.Dispose()
        dsMoverVentas.Clear()

        ' Fetched for the searched document and the current company; every binding below reads the
        ' DataTable named "Table" in this dataset.
        dsMoverVentas = sentDebitosProveedores.DsRecorrerDescripcion(Val(parametro_busqueda), Principal.EmpCodigo)

        ' Coded fields show the visible number in Text and keep the internal code in Tag. The same
        ' pair is used for branch, voucher type, currency, cost centre, expense type and the
        ' accounting accounts.
        TextBox2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMPROVEEDOR"))
        TextBox2.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODPROVEEDOR")) 'Codigoproveedor
        Label10.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NOMBREPROVEEDOR"))

        TextBox3.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMTIPOCOMPRO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODCOMPROBANTE"))
        Label11.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESCOMPROBANTE"))

        TextBox4.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMMONEDA"))
        TextBox4.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODMONEDA"))

        TextBox12.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMCENTRO"))
        TextBox12.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODCENTRO"))


        Label16.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESMONEDA"))
        Label29.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESCENTRO"))
        ' DecimalMoneda runs once the currency box and label are bound, and before the amount
        ' boxes further down get their bindings.
        DecimalMoneda()
        TextBox6.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMCOMPRA"))
        Fecha1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.FECHACOMPRA"))
        Fecha2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.FECHAPROCESO"))
        TextBox5.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMRESPONSABLE"))
        Label17.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESRESPONSABLE"))

        TextBox9.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.ESTADO"))

        TxtMoneda1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.COTIZACION2"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALDESCUENTO"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALEXENTA"))

        TxtMoneda8.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALIVA"))
        TxtMoneda9.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALGRAVADA"))


        TextBox17.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMSUCURSAL"))
        TextBox17.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODSUCURSAL"))
        Label9.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESSUCURSAL"))

        TextBox1.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODTIPOGASTODET"))
        TextBox1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMTIPOGASTODET"))
        Label21.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESTIPOGASTODET"))

        TextBox11.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.MODALIDADPAGO"))

        TextBox13.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMORDENPAGO"))
        TxtMoneda29.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.IMPORTEORDENPAGO"))


        TxtConta1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMDEBE"))
        TxtConta1.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODDEBE"))
        Label32.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESDEBE"))

        TxtConta2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMHABER"))
        TxtConta2.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODHABER"))
        Label34.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESHABER"))


        TextBox7.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TIMBRADO"))
        TxtMoneda17.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.IMPORTERETENCION"))

        TextBox16.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODHABERPROVEEDOR"))
        TextBox16.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMHABERPROVEEDOR"))
        Label41.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESHABERPROVEEDOR"))
        ' CheckBox1 follows the HECHAUKA column until its binding is cleared further down, just
        ' before PONER_CHECK.
        CheckBox1.DataBindings.Add(New Binding("Checked", dsMoverVentas, "Table.HECHAUKA"))


        TextBox15.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.ACCION"))
        TextBox14.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMGASTO"))
        TextBox14.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODGASTO"))
        Label36.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESGASTO"))


        ' Label42 copies TextBox8 at this moment and is restyled as a large red status caption. No
        ' binding is added to TextBox8 in this method, so the label shows whatever TextBox8
        ' already held.
        Label42.Text = TextBox8.Text
        Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label42.ForeColor = System.Drawing.Color.Tomato
        Label42.TextAlign = ContentAlignment.MiddleCenter


        ' Clearing a binding keeps the text it last pushed, so from here the amounts are detached
        ' copies of the row. TxtMoneda17 stays bound until the later block.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda29.DataBindings.Clear()

        TxtConta1.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        Label36.DataBindings.Clear()

        ' Each amount box passes its own current text to TextoSQL right after being detached,
        ' TxtMoneda17 included while still bound.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TxtMoneda17.TextoSQL(TxtMoneda17.Text)

        ' MonedaCotizacion runs on the detached amounts and the currency loaded above.
        MonedaCotizacion()


        DgCuotas.DataBindings.Clear()
        ' The count is reset so the value tested below is whatever CargaFacturaCobrar leaves, not
        ' the previous document's.
        cuentacuota = 0

        CargaFacturaCobrar()
        ' With no instalments loaded, NumericUpDown1 and TextBox22 are reset so nothing from the
        ' previous document remains.
        If cuentacuota > 0 Then
            MakeTotalesCobranza()
            ' Both branches end with NumericUpDown1 holding the instalment count and TextBox22
            ' holding fechaPV. For example, 3 loaded instalments give a value of 3.
            If cuentacuota = 1 Then
                NumericUpDown1.Value = 1
                TextBox22.Text = fechaPV
            Else
                NumericUpDown1.Value = cuentacuota
                TextBox22.Text = fechaPV
            End If
        Else
            NumericUpDown1.Value = NumericUpDown1.Minimum
            TextBox22.Text = ""
        End If
        ' totales runs after the instalment fields are set, so it sees this document's values.
        totales()

        ' The payment mode text is compared as a number, so any non-empty value must be numeric.
        ' For example, "2" selects RadioButton2 and disables LinkLabel2, while "0" selects
        ' RadioButton1 and enables it. An empty box leaves both radio buttons as they were.
        If TextBox11.TextLength > 0 Then
            If TextBox11.Text > 0 Then

                Me.RadioButton1.Checked = False
                RadioButton2.Checked = True
                Me.LinkLabel2.Enabled = False

            Else
                Me.RadioButton1.Checked = True
                RadioButton2.Checked = False
                Me.LinkLabel2.Enabled = True
            End If
        End If


        ' Second detach pass for the identity fields. Their loaded text stays, and TextBox11 is
        ' detached only after its value was read above.
        TextBox17.DataBindings.Clear()      'Sucursal   
        TextBox2.DataBindings.Clear()      'Codigo prv   
        TextBox3.DataBindings.Clear()      'Codigo comp
        TextBox4.DataBindings.Clear()      'Codigo mon   
        TextBox5.DataBindings.Clear()  'Reponsable  
        TextBox6.DataBindings.Clear()      'Codigo Numcompra 
        Fecha1.DataBindings.Clear() 'Fecha Comprobante  
        Fecha2.DataBindings.Clear()     'Fecha  Proceso  
        TextBox8.DataBindings.Clear()    'Estado
        TextBox9.DataBindings.Clear()  'Codigo Cuenta corriente
        TextBox22.DataBindings.Clear() 'Fecha Vencimiento del Cheque

        TextBox1.DataBindings.Clear()
        TextBox11.DataBindings.Clear() 'Modalidad de Pago
        TextBox12.DataBindings.Clear() 'Centro de Costos
        TextBox7.DataBindings.Clear() 'Timbrado    

        TextBox16.DataBindings.Clear()
        Label41.DataBindings.Clear()
        CheckBox1.DataBindings.Clear()
        ' PONER_CHECK runs after CheckBox1 has been detached from HECHAUKA.
        PONER_CHECK()


        TextBox15.DataBindings.Clear()
        TXTGENERAR.DataBindings.Clear()

        'Aqui comienza la cotizacion 
        'METODO PARALELO DE MANEJO DE MONEDAS
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()

        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()

        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda17.DataBindings.Clear()


        Label19.DataBindings.Clear()
        Label9.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label17.DataBindings.Clear()
        Label21.DataBindings.Clear()

        Label29.DataBindings.Clear() 'Descentro      Numcentro 


        ' The VAT lines are rebuilt only when TextBox8 has text, which CLng requires to be
        ' numeric. The supplier purchases flag selects the query in CrearTablaMIVA.
        If TextBox8.TextLength <> 0 Then
            CrearTablaMIVA(CLng(TextBox8.Text), False, False, True)
        End If


        Dim z As String
        ' Each accounting box passes its own current text to SetText before its binding collection
        ' is cleared.
        z = TxtConta1.Text
        TxtConta1.SetText(z)
        TxtConta1.DataBindings.Clear()


        Dim q As String
        q = TxtConta2.Text
        TxtConta2.SetText(q)
        TxtConta2.DataBindings.Clear()


        ' The expense type and payment form loaders run once all bindings of this method are gone.
        CargarTipoGasto()
        CargarFormaDePago()
        ' No rows left for the bindings cleared above, which Mono keeps taking the boxes' text into.
        dsMoverVentas.Clear()

        ' Focus goes to the New button, and Exit Sub ends the load here.
        Me.cmdNuevo.Focus()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Rebuilds mIVA from scratch with one row per VAT line of the document whose code is
    ''' Codigo_a_Buscar.
    ''' </summary>
    Private Sub CrearTablaMIVA(ByVal Codigo_a_Buscar As Long, Optional ByVal Es_Compras_Contabilidad As Boolean = False, Optional ByVal Es_Ventas_Contabilidad As Boolean = False, Optional ByVal Es_Compras_Proveedores As Boolean = False)
        Dim ds As New DataSet

        ' mIVA is replaced by a fresh table shaped by MakeTableMIVA, so any lines from the
        ' previous document are discarded.
        mIVA = New DataTable
        mIVA = sentFuncion.MakeTableMIVA(mIVA)
        ' All three flags run the same query with the same arguments. At least one must be True so
        ' that ds holds a table named "Table"; the call above passes Es_Compras_Proveedores.
        If Es_Compras_Contabilidad = True Then
            ds = sentDebitosProveedores.DsRecorrerDescripcionMIVA("", "", Codigo_a_Buscar)
        End If
        If Es_Ventas_Contabilidad = True Then
            ds = sentDebitosProveedores.DsRecorrerDescripcionMIVA("", "", Codigo_a_Buscar)
        End If
        If Es_Compras_Proveedores = True Then
            ds = sentDebitosProveedores.DsRecorrerDescripcionMIVA("", "", Codigo_a_Buscar)
        End If
        Dim j As Decimal = 0
        Dim ds_cantidad_filas As Decimal = 0
        Dim filas As DataRow


        ' The loop bound is read once. Because j is set to mIVA's row count before each add, the
        ' source and target indexes match as long as mIVA starts empty. For example, 3 source rows
        ' fill mIVA rows 0, 1 and 2 in order.
        For j = ds_cantidad_filas To ds.Tables("Table").Rows.Count - 1
            j = mIVA.Rows.Count
            filas = mIVA.NewRow
            mIVA.Rows.Add(filas)
            ' Source column codiva maps to Codigo and DesIVA maps to Descripcion; Importe,
            ' Impuesto and NumIVA keep their names.
            mIVA.Rows(j).Item("Importe") = ds.Tables("Table").Rows(j).Item("Importe")
            mIVA.Rows(j).Item("Impuesto") = ds.Tables("Table").Rows(j).Item("Impuesto")
            mIVA.Rows(j).Item("Codigo") = ds.Tables("Table").Rows(j).Item("codiva")
            mIVA.Rows(j).Item("NumIVA") = ds.Tables("Table").Rows(j).Item("NumIVA")
            mIVA.Rows(j).Item("Descripcion") = ds.Tables("Table").Rows(j).Item("DesIVA")
        Next
    End Sub
#End Region


#Region " Botonera_Estandar/Keypress "

    ''' <summary>
    ''' There is no Handles clause, so this runs only where it is attached as a handler. Enter moves
    ''' focus to TxtMoneda14.
    ''' </summary>
    Private Sub GroupBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda14.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Supplier box. Enter moves focus to the stamp number box (TextBox7). '*' opens the supplier
    ''' lookup, which lists "surname, name" with the RUC as an extra column.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'Enter
            TextBox7.Focus()
        End If
        If KeyAscii = 42 Then 'Para el asterisco
            Dim dt As New DataSet
            ' The arguments are the table, the display expression, the key column, the visible
            ' number column and the dialog title. The chosen key is left in
            ' MdBuscador.Campo_clave_tablas.
            MdBuscador.Buscar_Tabla("PROVEEDOR", _
                                    "RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", _
                                    "CODPROVEEDOR", _
                                    "NUMPROVEEDOR", _
                                    "Buscar Proveedor", _
                                    "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "", "", "")
            TextBox2.DataBindings.Clear()        'Codigo Proveedor
            dt.Dispose()
            dt.Clear()
            ' The chosen key is turned back into the supplier's visible number, which is bound
            ' into TextBox2 as NUMCODIGO. The binding stays until AsignarDataBindsBuscar clears
            ' it.
            dt = sentFuncion.DsRecorrerTabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            TextBox2.DataBindings.Add(New Binding("Text", dt, "Table.NUMCODIGO"))
            TextBox2.Text = TextBox2.Text.Trim
            ' Marking the key handled keeps the asterisk out of the box.
            e.Handled = True
        End If
        ' A zero code means the key was rejected, so it is swallowed.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Voucher type box. Enter moves focus to the document number box. '*' runs the same
    ''' lookup-then-bind steps against TIPOCOMPROBANTE.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'Enter
            TextBox6.Focus()
        End If

        If KeyAscii = 42 Then 'Para el asterisco
            Dim dt As New DataSet
            MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE", _
                                    "DESCOMPROBANTE", _
                                    "CODCOMPROBANTE", _
                                    "NUMTIPOCOMPRO", _
                                    "Buscar Comprobante", _
                                    "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox3.DataBindings.Clear()   'Codigo Comprobante
            dt.Dispose()
            dt.Clear()
            dt = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            TextBox3.DataBindings.Add(New Binding("Text", dt, "Table.NUMCODIGO"))
            TextBox3.Text = TextBox3.Text.Trim
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Currency box. '*' looks up MONEDA the same way, and Enter moves focus to the first exchange
    ''' rate box.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 42 Then 'Para el asterisco
            Dim dt As New DataSet
            MdBuscador.Buscar_Tabla("MONEDA", _
                                    "DESMONEDA", _
                                    "CODMONEDA", _
                                    "NUMMONEDA", _
                                    "Buscar Moneda", _
                                    "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox4.DataBindings.Clear()        'Codigo Moneda
            dt.Dispose()
            dt.Clear()
            dt = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(MdBuscador.Campo_clave_tablas), Principal.EmpCodigo)
            TextBox4.DataBindings.Add(New Binding("Text", dt, "Table.NUMCODIGO"))
            TextBox4.Text = TextBox4.Text.Trim
            e.Handled = True
        End If
        If KeyAscii = 13 Then
            TxtMoneda1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Responsible box. Enter moves focus to the expense type box. Here the lookup uses
    ''' NUMRESPONSABLE as both key and number, and Campo_clave_tablas is passed without Val.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox1.Focus()
        End If
        If KeyAscii = 42 Then
            Dim dt As New DataSet
            MdBuscador.Buscar_Tabla(" RESPONSABLE", _
                                    "DESRESPONSABLE", _
                                    "NUMRESPONSABLE", _
                                     "NUMRESPONSABLE", _
                                    "Buscar Responsable", _
                                    "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox5.DataBindings.Clear()        'Codigo Responsable
            dt.Dispose()
            dt.Clear()
            dt = sentFuncion.DsRecorrerTabla("NUMRESPONSABLE", "RESPONSABLE", "NUMRESPONSABLE", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            TextBox5.DataBindings.Add(New Binding("Text", dt, "Table.NUMCODIGO"))
            TextBox5.Text = TextBox5.Text.Trim
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Document number box, which only accepts the characters listed below, plus backspace, Enter
    ''' and space.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim Valido
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Valido = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " "

        ' A character not in Valido drops KeyAscii to 0 and is swallowed below. For example, '-'
        ' is rejected while '/' is typed, and Enter moves focus to the voucher date.
        If InStr(Valido, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Fecha1.Focus()

        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Voucher date. '*' writes today's short date and shows a popup through Mensaje; Enter moves
    ''' focus to the responsible box.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox5.Focus()
        End If

        If KeyAscii = 42 Then
            Fecha1.Text = Today.ToShortDateString
            Dim psMensaje = "Fecha de hoy como Fecha de Comprobante"
            Dim lobjPopupMessage As WinPopup.WinPopup = Nothing
            Call Mensaje(psMensaje, lobjPopupMessage)
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Process date. It works like the voucher date, with Enter moving focus back to Fecha1.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Fecha1.Focus()
        End If
        If KeyAscii = 42 Then
            Fecha2.Text = Today.ToShortDateString
            Dim psMensaje = "Fecha de hoy como Fecha de Proceso"
            Dim lobjPopupMessage As WinPopup.WinPopup = Nothing
            Call Mensaje(psMensaje, lobjPopupMessage)
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Discount box. Enter moves focus to the VAT amount box.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'Enter
            TxtMoneda8.Focus()
        End If
        ' totales is queued with BeginInvoke, so it runs after this key has reached the box and
        ' the recalculation sees the updated text. This happens on every key, Enter included.
        Me.BeginInvoke(New MethodInvoker(AddressOf totales))
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Exempt amount box. Enter moves focus to the taxed net box, and totales is queued the same
    ''' way.
    ''' </summary>
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'Enter
            TxtMoneda9.Focus()
        End If
        Me.BeginInvoke(New MethodInvoker(AddressOf totales))
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' On Enter, focus follows the payment mode set during the load: the save button with
    ''' RadioButton1, or the instalment count with RadioButton2.
    ''' </summary>
    Private Sub TxtMoneda7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then 'Enter
            If Me.RadioButton1.Checked = True Then
                Me.cmdGrabar.Focus()
            ElseIf Me.RadioButton2.Checked = True Then
                NumericUpDown1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
#End Region

End Class
