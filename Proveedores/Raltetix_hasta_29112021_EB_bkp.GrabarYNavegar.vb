' A Windows Forms screen that records, browses, edits and deletes supplier payment receipts
' (RALTETIX rows) together with their payment methods, cheques and the invoices they settle.
' Toolbar clicks call the routines for new, save, cancel, delete, search and
' first/previous/next/last. Navigation works on the dataset ds, which VerificarDatos reloads
' whenever the CargarDatos flag is set; AsignarDataBinds then fills the fields from a detail query
' for the selected code. The caption of cmdGrabar is the mode flag: "&Grabar" inserts a new
' receipt and "&Grabar Mod." changes only the number and date of an existing one.
Partial Public Class Raltetix_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

#Region " Codigo generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Gets the decimal count to use for a currency: it reads the DECIMALES column of MONEDA for
    ''' this company, and a stored 0 gives 0 while any other value gives CANDECIMALESIMPORTE. For
    ''' example, a currency stored with DECIMALES = 2 yields CANDECIMALESIMPORTE, not 2.
    ''' </summary>
    Private Function DecimalMoneda(ByVal CODMONEDA As Long) As Long
        Dim ValorDecimal As Integer
        Dim decimales As Integer
        ValorDecimal = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CODMONEDA, EmpCodigo)
        If ValorDecimal = 0 Then
            decimales = 0
        Else
            decimales = CANDECIMALESIMPORTE
        End If

        Return decimales


    End Function

#End Region

    'Controles 



    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub


#Region " Funciones y Procedimientos "

    ''' <summary>
    ''' Puts the form into entry mode for a new receipt: empty fields, fresh grids for payment
    ''' methods, invoices and cheques, and the navigation buttons turned off.
    ''' </summary>
    Public Sub Nuevo()
        Try
            ' muestra formulario vacio
            Limpiar()
            ' The current user is shown as the author, and the save-date label stays hidden until
            ' a stored receipt is loaded.
            Label29.Text = UsuDescripcion
            Label31.Visible = False

            crearTablaFormaPago()
            MakeStyleFormaPago()
            myDataSet = New DataSet("detFormaPago")
            dgformas.DataSource = myDataSet.tables("detFormaPago")

            MakeTableFacturas()
            MakeStyleFacturas()
            myDataSet2 = New DataSet("detFactura")
            dgFacturas.DataSource = myDataSet2.tables("detFactura")

            MakeTablaCheque()
            MakeStyleCheque()
            ' myDataSet is assigned again here, so after Nuevo it refers to the cheque dataset
            ' rather than the payment-method one.
            myDataSet = New DataSet("detCheque")
            DgCheque.DataSource = myDataSet.tables("detCheque")

            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar"

            ' A default currency is filled in only when none was entered. The validation handler
            ' is then run by hand so that the currency-dependent fields are set up as if the user
            ' had left the box.
            If TextBox6.Text.Length = 0 Then
                MonedaPredeterminada()
            End If
            TextBox6_Validated(Nothing, Nothing)

            TextBox2.Focus()
        Catch
            'error
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Switches the form to edit mode. The button caption set here is what Grabar later checks to
    ''' choose update over insert.
    ''' </summary>
    Sub Modificar()
        Try
            TextBox2.Focus()
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
        Catch
            'error
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Checks the entries in a fixed order and stops at the first failure, putting focus on the
    ''' field at fault. It then either inserts a new receipt or updates the number and date of the
    ''' loaded one, depending on the cmdGrabar caption.
    ''' </summary>
    Sub Grabar()
        ' TextBox12 holds the payment type sent to the database: "1" when the first item of
        ' CheckedListBox1 is selected (payment of invoices), "0" otherwise. Deletion treats "0" as
        ' an advance payment.
        If CheckedListBox1.SelectedIndex = 0 Then
            TextBox12.Text = "1"
        Else
            TextBox12.Text = "0"
        End If
        If TextBox2.Text.Length = 0 Then
            Mensaje("Ingrese código de Sucursal")
            TextBox2.Focus()
            Exit Sub
        End If
        If TextBox3.Text.Length = 0 Then
            Mensaje("Ingrese código de Proveedor")
            TextBox3.Focus()
            Exit Sub
        End If

        If TextBox4.Text.Length = 0 Then
            Mensaje("Ingrese Tipo de Comprobante")
            TextBox4.Focus()
            Exit Sub
        End If

        If TextBox5.Text = "" Then
            Mensaje("Ingrese Número de Comprobante")
            TextBox5.Focus()
            Exit Sub
        End If

        If TextBox6.Text.Length = 0 Then
            Mensaje("Ingrese Código de Moneda")
            TextBox6.Focus()
            Exit Sub
        End If

        If TxtMoneda1.Text.Length = 0 Then
            Mensaje("Ingrese Importe")
            TxtMoneda1.Focus()
            Exit Sub
        End If
        If TextBox9.Text.Length = 0 Then
            Mensaje("Ingrese Fecha de Pago")
            TextBox9.Focus()
            Exit Sub
        End If

        ' The payment date must pass the closing-date check. When it fails, the date is cleared so
        ' that it has to be entered again.
        If ControlFechaCierre(TextBox9.Text) = False Then
            Mensaje("Verifique la Fecha ingresada, debe ser mayor a la Fecha de Cierre actual")
            TextBox9.Text = ""
            TextBox9.Focus()
            Exit Sub
        End If
        ' TxtMoneda8 is the surplus of the payment methods over the receipt amount. An empty box
        ' is set to 0, and a negative value means the methods cover less than the receipt, so
        ' saving stops.
        If TxtMoneda8.Text.Length = 0 Then
            TxtMoneda8.Text = 0
        Else
            Dim valor As Decimal
            valor = TxtMoneda8.Text
            If valor < 0 Then
                Mensaje("Verifique Forma de Pago menor al del recibo")
                TxtMoneda1.Focus()
                Exit Sub
            End If

        End If
        ' At least one payment method row is needed in every mode. The payment-method panel is
        ' brought forward so the user can add one.
        If detFormaPago.Rows.Count = 0 Then
            Mensaje("Ingrese la Forma de Pago")
            PanelFP.Visible = True
            Panelcheque.Visible = False
            PanelDebitos.Visible = False
            TextBox17.Focus()
            Exit Sub
        End If
        If cmdGrabar.Text = "&Grabar" Then
            ' For an invoice payment on insert, invoices must be listed and their total
            ' (TxtMoneda12) must equal the receipt amount exactly. For example, a receipt of 1000
            ' against invoices totalling 999.99 is refused.
            If TextBox12.Text = "1" Then

                'factura a Pagar
                If detFactura.Rows.Count = 0 Then
                    Mensaje("Ingrese las Facturas a Pagar")
                    PanelFP.Visible = False
                    Panelcheque.Visible = False
                    PanelDebitos.Visible = True
                    TextBox17.Focus()
                    Exit Sub
                End If

                Dim IMPORTETOTALRECIBO As Decimal = TxtMoneda1.Text
                Dim IMPORTETOTALFACTURAS As Decimal = TxtMoneda12.Text

                If Not (IMPORTETOTALRECIBO = IMPORTETOTALFACTURAS) Then
                    Mensaje("Total de Comprobantes a pagar es distinto al importe Total del recibo")
                    PanelFP.Visible = False
                    Panelcheque.Visible = False
                    PanelDebitos.Visible = True
                    TextBox17.Focus()
                    Exit Sub
                End If
            End If


            ' A receipt with no planilla number is sent with planilla code 0.
            If TextBox15.Text = "" Then
                TextBox15.Tag = 0
            End If

            ' On insert, a code already in TextBox1 that exists in RALTETIX for this company means
            ' the receipt was stored before, so a duplicate is refused.
            If TextBox1.Text.Length <> 0 Then
                If sentFuncion.Validar_Tabla("CODRALTETIX", "RALTETIX", "CODRALTETIX", TextBox1.Text, EmpCodigo) = TextBox1.Text Then
                    Mensaje("Comprobante ya Existe")
                    Exit Sub
                End If
            End If
        End If


        ' When the payment methods exceed the receipt, the user must confirm. Saving goes on only
        ' if the dialog leaves "SI" in TextBox19; any other answer cancels.
        If Val(TxtMoneda8.Text) > 0 Then
            mensajeSiNo.Label1.Text = "LA SUMATORIA DE LAS FORMAS DE PAGO SUPERAN EL IMPORTE DEL RECIBO. ¿ DESEA CONTINUAR ?"
            mensajeSiNo.ShowDialog()
            If mensajeSiNo.TextBox19.Text = "NO" Or Not mensajeSiNo.TextBox19.Text = "SI" Then
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If
        End If



        If cmdGrabar.Text = "&Grabar" Then
            ' The insert call receives the header values plus the three detail tables and returns
            ' the new receipt code, which is written into TextBox1.
            TextBox1.Text = SentRaltetix.Insertar_Recibo(UsuCodigo, TextBox2.Tag, EmpCodigo, TextBox4.Tag, TextBox5.Text, TextBox12.Text, TextBox9.Text, TxtMoneda2.TxtMonedaBase, TextBox6.Tag, TxtMoneda25.TxtMonedaBase, TxtMoneda26.TxtMonedaBase, TextBox3.Tag, detFormaPago, detFactura, detCheque, cantdecimalRecibo, TxtMoneda8.TxtMonedaBase, TxtMoneda1.TxtMonedaBase, TextBox15.Tag)


            ' A returned code above zero means success. The form is then reset for another entry;
            ' otherwise it is only cleared.
            If CDbl(TextBox1.Text) > 0 Then
                Mensaje("Registro guardado correctamente")
                Nuevo()

            Else
                Mensaje("El registro no se ha guardado")
                Limpiar()

            End If

        ElseIf cmdGrabar.Text = "&Grabar Mod." Then

            ' In edit mode, the stored number is compared with the typed one. Only when the number
            ' changes is it checked for uniqueness among all RALTETIX rows of the company.
            If Not sentFuncion.Validar_Tabla("NUMCOMPROBANTE", "RALTETIX", "CODRALTETIX", TextBox1.Text, EmpCodigo) = TextBox5.Text.Trim Then
                'estoy cambiando el numcomprobante
                If sentFuncion.Validar_NumCodigo("CODRALTETIX", "RALTETIX", "NUMCOMPROBANTE = '" & TextBox5.Text.Trim.Replace("'", "''") & "'", EmpCodigo) = True Then
                    Mensaje("Comprobante ya Existe")
                    Exit Sub
                End If
            End If

            ' Only the number, date and related header keys are rewritten; amounts and details are
            ' left as stored. The call returns the receipt code, and a value of zero or less
            ' counts as failure.
            TextBox1.Text = SentRaltetix.ModificarSoloNumeroyFecha(TextBox1.Text, UsuCodigo, TextBox2.Tag, EmpCodigo, TextBox5.Text.Trim, TextBox9.Text, TextBox4.Tag)

            If CDbl(TextBox1.Text) > 0 Then
                Mensaje("Registro modificado correctamente")
                Nuevo()
            Else
                Mensaje("El registro no se ha modificado")
                Limpiar()
            End If
        End If
        ' Marks ds as stale so that the next navigation reloads it and includes the saved or
        ' changed receipt.
        CargarDatos = True

    End Sub

    ''' <summary>
    ''' Leaves either mode without saving. The edit caption is reset, the form is cleared,
    ''' navigation is turned back on, and ds is reloaded at once through VerificarDatos.
    ''' </summary>
    Sub Cancelar()
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If
        TextBox2.ReadOnly = False
        Limpiar()
        cmdNuevo.Focus()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
    End Sub


    ''' <summary>
    ''' Deletes the loaded receipt only after five checks pass in order: payment date not before the
    ''' closing date, no accounting-entry proposal, no applied invoices on an advance payment, no
    ''' credit notes, and no exchange-difference purchase. The user must then confirm.
    ''' </summary>
    Sub Eliminar()
        'codigo para eliminar

        Dim MiFechaCierre = sentFuncion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10),FECHAPAGO,103),'')", "RALTETIX", "CODRALTETIX", Val(TextBox1.Text), EmpCodigo)

        If ControlFechaCierre(MiFechaCierre) = False Then
            Mensaje("No es posible eliminar, La fecha del Movimiento es menor a la Fecha de Cierre actual")
            Exit Sub

        End If

        ' Maximo returning a value above zero means at least one row in MOVIASIENTOMOVI refers to
        ' this receipt.
        If sentFuncion.Maximo("CODRALTETIX", "MOVIASIENTOMOVI WHERE CODRALTETIX = " & Val(TextBox1.Text) & " ") > 0 Then

            Mensaje("Este comprobante no se puede eliminar porque ya fue generado como Propuesta de Asiento")
            Exit Sub

        End If

        ' An advance payment (type "0") that already has invoices applied to it cannot be deleted.
        If TextBox12.Text = "0" Then
            If detFactura.Rows.Count > 0 Then
                Mensaje("Comprobante no se puede Eliminar-Pago en Avance Aplicado")
                Exit Sub
            End If
        End If
        'consulto si posee recibo 13115 agregado 

        If sentFuncion.Maximo("CODRALTETIX", "PAGONOTACREDITO WHERE CODRALTETIX = " & Val(TextBox1.Text) & " ") > 0 Then

            Mensaje("Este Pago no se puede Eliminar, posee Nota de Credito")
            Exit Sub

        End If
        'fin 13115 agregado

        'controla comprobante generado por diferencia de cambio

        If sentFuncion.Maximo("CODPAGODIF", "COMPRAS WHERE CODPAGODIF = " & Val(TextBox1.Text) & " ") > 0 Then
            Mensaje("Este Pago no se puede Eliminar porque posee comprobante por Diferencia de Cambio")
            Exit Sub

        End If


        Dim frmMen As New frmMensaje
        frmMen.lblMensaje.Text = "Esta seguro de eliminar?"

        frmMen.ShowDialog()

        ' The delete call receives the invoice table and header values along with the code. Only a
        ' True result clears the form and marks ds for reload.
        If frmMen.DialogResult = Windows.Forms.DialogResult.Yes Then
            If SentRaltetix.Eliminar(TextBox1.Text, detFactura, TextBox2.Tag, EmpCodigo, TextBox3.Tag, TextBox4.Tag, TextBox5.Text, TextBox6.Tag, TxtMoneda25.TxtMonedaBase, TxtMoneda26.TxtMonedaBase, UsuCodigo, TextBox9.Text, TxtMoneda1.TxtMonedaBase) = True Then
                Mensaje("Registro Eliminado")
                Limpiar()
                CargarDatos = True
            Else
                Mensaje("Registro No fue Eliminado")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each navigation routine first reloads ds if it is marked stale, then moves the binding
    ''' position. Finally it rebinds the fields, because AsignarDataBinds fills them from a separate
    ''' detail query rather than live bindings.
    ''' </summary>
    Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub

    Sub Anterior()
        VerificarDatos()
        ' The binding manager keeps Position between 0 and Count - 1, so stepping back from the
        ' first record stays on it.
        Me.BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub

    Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub

    Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub


    ''' <summary>
    ''' Opens the search dialog over receipts joined with voucher type and supplier for this
    ''' company. Each entry shows the date, voucher description and supplier name.
    ''' </summary>
    Sub Buscar()
        Limpiar()
        TextBox2.Focus()
        MdBuscador.Buscar_Tabla(" TIPOCOMPROBANTE TC, RALTETIX P , PROVEEDOR PR ", "CONVERT(VARCHAR(10),MAX(FECHAPAGO),103) +' / ' + RTRIM(MAX(TC.DESCOMPROBANTE))  +' / '+ RTRIM(MAX(PR.APELLIDO)) + ', ' + RTRIM(MAX(PR.NOMBRE))", "P.CODRALTETIX", "MAX(P.NUMCOMPROBANTE)", "Buscar Raltetix", " PR.CODPROVEEDOR = P.CODPROVEEDOR  AND TC.CODCOMPROBANTE = P.CODCOMPROBANTE /* AND tippago = 1 */ and P.CODEMPRESA = ", "P.CODRALTETIX", "", "RTRIM(MAX(PR.APELLIDO)) + ', ' + RTRIM(MAX(PR.NOMBRE))", "Proveedor", "", "", "", "", "", "", "", False)


        ' A key of 0 means the search was closed without a choice, and the form stays empty.
        If Not MdBuscador.Campo_clave_tablas = 0 Then
            TextBox1.Text = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the receipt list only when CargarDatos is set, then binds the first record and
    ''' clears the flag. Save, cancel and delete set the flag so that changes show up.
    ''' </summary>
    Sub VerificarDatos()
        'funcion para control
        If CargarDatos = True Then
            ds.Clear()
            ds = SentRaltetix.DsRecorrerCodigo(EmpCodigo, 0, 1)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Binds TextBox1 to the code at the current position of ds, then loads that receipt's detail
    ''' row into myDataSet and binds the rest of the header to it. Finally it fills the grids and
    ''' totals.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        TextBox6.DataBindings.Clear()

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()

        TextBox9.DataBindings.Clear()
        TextBox12.DataBindings.Clear()

        Label9.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label12.DataBindings.Clear()

        TxtMoneda25.DataBindings.Clear()
        TxtMoneda26.DataBindings.Clear()

        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODRALTETIX"))

        ' An empty code means there is no current record. The routine stops here, and every other
        ' field keeps no binding.
        If TextBox1.Text.Length = 0 Then
            Exit Sub
        End If
        myDataSet.Dispose()
        myDataSet.Clear()
        myDataSet = SentRaltetix.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMSUCURSAL"))
        TextBox2.DataBindings.Add(New Binding("tag", myDataSet, "Table.CODSUCURSAL"))
        Label9.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESSUCURSAL"))

        TextBox3.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMPROVEEDOR"))
        TextBox3.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODPROVEEDOR"))
        Label10.DataBindings.Add(New Binding("Text", myDataSet, "Table.NOMBREPROVEEDOR"))


        TextBox4.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMTIPOCOMPRO"))
        TextBox4.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODCOMPROBANTE"))
        Label11.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESCOMPROBANTE"))


        TextBox5.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMCOMPROBANTE"))
        TextBox6.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMMONEDARECIBO"))
        TextBox6.DataBindings.Add(New Binding("Tag", myDataSet, "Table.MONEDARECIBO"))


        TxtMoneda25.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION1MR"))
        TxtMoneda26.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION2MR"))
        Label12.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESMONEDARECIBO"))

        TxtMoneda1.DataBindings.Add(New Binding("Text", myDataSet, "Table.IMPORTERECIBONETO"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", myDataSet, "Table.TOTALDESCUENTO"))

        TextBox9.DataBindings.Add(New Binding("Text", myDataSet, "Table.FECHAPAGO"))

        TextBox12.DataBindings.Add(New Binding("Text", myDataSet, "Table.TIPPAGO"))

        TxtMoneda3.DataBindings.Add(New Binding("Text", myDataSet, "Table.SALDOMONEDARECIBO"))

        TextBox15.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMPLANILLA"))
        TextBox15.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODPLANILLA"))


        Label31.Visible = True
        Label29.DataBindings.Add(New Binding("Text", myDataSet, "Table.USUARIO"))
        Label31.DataBindings.Add(New Binding("Text", myDataSet, "Table.FECHAGRABACION"))

        'limpio binSec 
        TxtMoneda1.DataBindings.Clear()
        ' The amount boxes and audit labels are unbound right after they receive their values, so
        ' they keep a plain copy. TextoSQL is then given that text to set up each currency box's
        ' stored value.
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()

        TxtMoneda25.DataBindings.Clear()
        TxtMoneda26.DataBindings.Clear()

        Label29.DataBindings.Clear()
        Label31.DataBindings.Clear()

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)

        TxtMoneda25.TextoSQL(TxtMoneda25.Text)
        TxtMoneda26.TextoSQL(TxtMoneda26.Text)

        ' The decimal count of the receipt currency is stored before the details load. Grabar
        ' later passes it to the insert call.
        cantdecimalRecibo = DecimalMoneda(TextBox6.Tag)

        ' The payment methods and applied invoices of this receipt are loaded next. Their totals
        ' are then recomputed, which also updates the surplus that Grabar checks.
        CargarFormadePago()
        CargarFacturaAfectada()
        TotalFP()
        TotalFacturas()

    End Sub

#End Region

End Class
