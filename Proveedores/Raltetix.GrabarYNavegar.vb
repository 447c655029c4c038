' Handles the life of a supplier payment receipt on this form: preparing an empty entry with its
' payment-method, invoice and cheque grids, validating and inserting through SentRaltetix,
' deleting after several blocking checks, and moving through or searching stored receipts. The
' code of the current receipt sits in TextBox1, and loading any receipt goes from that code to
' DsRecorrerDescripcion, then to the header boxes, then to the payment-method and invoice loaders
' and totals. The CargarDatos flag is shared state: saving, deleting and cancelling set it, and
' VerificarDatos reloads the list in ds before the next move. The myDataSet field is reused, first
' for the receipt header and then for the payment-method grid.
Imports System.Data.SqlClient
Imports Funcion.Funcion
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Resets the form for a new receipt by clearing it, rebuilding the detail grids and putting
    ''' the form in insert mode; any exception in these steps is discarded without a message.
    ''' </summary>
    Public Sub Nuevo()

        Try


            Limpiar()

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
            ' myDataSet is reassigned here, so after Nuevo the field refers to the cheque DataSet
            ' and no longer to the one created for payment methods.
            myDataSet = New DataSet("detCheque")
            DgCheque.DataSource = myDataSet.tables("detCheque")


            DeshabilitarBotones()
            ' Grabar inserts only when the caption is exactly "&Grabar", so this caption works as
            ' the insert-mode flag; Modificar changes it and Cancelar restores it.
            cmdGrabar.Text = "&Grabar"

            ' The default currency is filled in only when the currency box is empty, so a currency
            ' code already in the box is kept.
            If TextBox6.Text.Length = 0 Then
                Call MonedaPredeterminada()
            End If

            TextBox2.Focus()
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Only the caption changes here; Grabar's single call to Insertar_Recibo sits under the
    ''' "&amp;Grabar" check, so in this mode Grabar runs its checks and then clears the form without
    ''' inserting.
    ''' </summary>
    Public Sub Modificar()

        Try
            TextBox2.Focus()
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally


        End Try
    End Sub

    Public Sub Grabar()

        ' TextBox12 holds the payment type written as TIPPAGO: "1" when the first list entry is
        ' selected, and "0" otherwise, including when nothing is selected (SelectedIndex -1).
        If CheckedListBox1.SelectedIndex = 0 Then
            TextBox12.Text = "1"
        Else
            TextBox12.Text = "0"
        End If

        ' The checks run in order; the first missing field shows its message, moves focus there
        ' and ends the save with nothing written.
        If TextBox2.Text.Length = 0 Then
            Call Mensaje("Ingrese código de Sucursal")
            TextBox2.Focus()
        ElseIf TextBox3.Text.Length = 0 Then
            Call Mensaje("Ingrese código de Proveedor")
            TextBox3.Focus()
        ElseIf TextBox4.Text.Length = 0 Then
            Call Mensaje("Ingrese Tipo de Comprobante")
            TextBox4.Focus()
        ElseIf TextBox5.Text = "" Then
            Call Mensaje("Ingrese Número de Comprobante")
            TextBox5.Focus()
        ElseIf TextBox6.Text.Length = 0 Then
            Call Mensaje("Ingrese Código de Moneda")
            TextBox6.Focus()
        ElseIf TxtMoneda1.Text.Length = 0 Then
            Call Mensaje("Ingrese Importe")
            TxtMoneda1.Focus()
        ElseIf TextBox9.Text.Length = 0 Then
            Call Mensaje("Ingrese Fecha de Pago")
            TextBox9.Focus()
        ElseIf Not Principal.ControlFechaCierre(TextBox9.Text) Then
            Call Mensaje("Verifique la Fecha ingresada, debe ser mayor a la Fecha de Cierre actual")
            TextBox9.Text = ""
            TextBox9.Focus()
        Else
            ' An empty TxtMoneda8 becomes "0"; a negative value blocks the save. Text that is not
            ' a number makes CDec throw out of Grabar.
            If TxtMoneda8.Text.Length = 0 Then
                TxtMoneda8.Text = 0
            Else
                Dim dblZo8 As Decimal = CDec(TxtMoneda8.Text)
                If dblZo8 < 0 Then
                    Call Mensaje("Verifique Forma de Pago menor al del recibo")
                    TxtMoneda1.Focus()
                    Exit Sub
                End If
            End If
            ' At least one payment-method row is required; if there is none, the payment-method
            ' panel is shown and the other panels are hidden.
            If detFormaPago.Rows.Count = 0 Then
                Call Mensaje("Ingrese la Forma de Pago")
                PanelFP.Visible = True
                Panelcheque.Visible = False
                PanelDebitos.Visible = False
                TextBox17.Focus()
            Else
                ' For payment type "1", invoice rows are required and their total in TxtMoneda12
                ' must exactly equal the receipt amount in TxtMoneda1. For example, 1500.00
                ' against 1499.99 is rejected and the invoice panel is shown.
                If TextBox12.Text = "1" Then

                    If detFactura.Rows.Count = 0 Then
                        Call Mensaje("Ingrese las Facturas a Pagar")

                        PanelFP.Visible = False
                        Panelcheque.Visible = False
                        PanelDebitos.Visible = True
                        TextBox17.Focus()
                        Exit Sub
                    Else
                        Dim dblzo As Decimal = CDec(TxtMoneda1.Text)
                        Dim dblZo1 As Decimal = CDec(TxtMoneda12.Text)

                        If dblzo <> dblZo1 Then
                            Call Mensaje("Total de Comprobantes a pagar es distinto al importe Total del recibo")
                            PanelFP.Visible = False
                            Panelcheque.Visible = False
                            PanelDebitos.Visible = True
                            TextBox17.Focus()
                            Exit Sub
                        End If

                    End If
                End If

                ' The duplicate check runs only when a code is already present. It stops the save
                ' when the lookup returns that same code.
                If TextBox1.Text.Length <> 0 Then

                    If sentFuncion.Validar_Tabla("CODRALTETIX", "RALTETIX", "CODRALTETIX", TextBox1.Text, EmpCodigo) = TextBox1.Text Then

                        Call Mensaje("Comprobante ya Existe")
                        Exit Sub
                    End If
                End If

                If cmdGrabar.Text = "&Grabar" Then

                    ' Branch, voucher type, supplier and currency are sent as their Tags, which
                    ' hold the internal codes, not the numbers the user sees. Amounts go in
                    ' through txtMonedaBase, together with the three detail tables. The value
                    ' returned is written back as the receipt code.
                    TextBox1.Text = SentRaltetix.Insertar_Recibo(UsuCodigo, TextBox2.Tag, EmpCodigo, TextBox4.Tag, TextBox5.Text, TextBox12.Text, TextBox9.Text, TxtMoneda2.txtMonedaBase, CLng(TextBox6.Tag), TxtMoneda25.txtMonedaBase, TxtMoneda26.txtMonedaBase, TextBox3.Tag, detFormaPago, detFactura, detCheque, cantdecimalRecibo, TxtMoneda8.txtMonedaBase, TxtMoneda1.txtMonedaBase, CodPlanilla)
                    ' A positive returned code counts as a successful insert; any other value is
                    ' reported as not saved.
                    If TextBox1.Text > 0 Then
                        Call Mensaje("Registro guardado correctamente")
                    Else
                        Call Mensaje("El registro no se ha guardado")
                        Limpiar()

                    End If
                End If
                ' Whatever the outcome, the form is cleared and CargarDatos is set, so the next
                ' navigation reloads ds and includes the new receipt.
                Limpiar()
                HabilitarBotones()


                CargarDatos = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode by restoring the insert caption, unlocking the branch box and clearing the
    ''' form. It also flags ds for reload before the next move.
    ''' </summary>
    Public Sub Cancelar()

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If

        TextBox2.ReadOnly = False
        Limpiar()
        cmdNuevo.Focus()
        HabilitarBotones()

        CargarDatos = True


    End Sub

    ''' <summary>
    ''' Deletion passes four guards in turn, and any one of them can stop it: closing date,
    ''' accounting proposal, applied advance payment and credit note. Only then is the user asked to
    ''' confirm.
    ''' </summary>
    Public Sub Eliminar()

        ' Reads the stored payment date as dd/mm/yyyy (SQL Server style 103), or an empty string
        ' when it is null. Val turns a non-numeric code into 0.
        Dim fecha As Object = sentFuncion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10),FECHAPAGO,103),'')", "RALTETIX", "CODRALTETIX", CStr(Val(TextBox1.Text)), CStr(EmpCodigo))

        If Not Principal.ControlFechaCierre(fecha) Then
            Call Mensaje("No es posible eliminar, La fecha del Movimiento es menor a la Fecha de Cierre actual")
            Exit Sub
        End If
        ' The filter is built by concatenation. With code "12", Maximo receives "MOVIASIENTOMOVI
        ' WHERE CODRALTETIX = 12 ", and a result above zero means a row there already references
        ' this receipt.
        If sentFuncion.Maximo("CODRALTETIX", "MOVIASIENTOMOVI WHERE CODRALTETIX = " + CStr(Val(TextBox1.Text)) + " ") > 0 Then
            Call Mensaje("Este comprobante no se puede eliminar porque ya fue generado como Propuesta de Asiento")
            Exit Sub
        End If

        ' A type "0" receipt that has invoice rows loaded is treated as an applied advance payment
        ' and cannot be deleted.
        If TextBox12.Text = "0" Then
            If detFactura.Rows.Count > 0 Then
                Call Mensaje("Comprobante no se puede Eliminar-Pago en Avance Aplicado")
                Exit Sub
            End If
        End If

        If SentFuncion.Maximo("CODRALTETIX", "PAGONOTACREDITO WHERE CODRALTETIX = " + CStr(Val(TextBox1.Text)) + " ") > 0 Then
            Call Mensaje("Este Pago no se puede Eliminar, posee Nota de Credito")

        Else
            ' Only a Yes answer in the confirmation dialog goes on to the delete.
            Dim _frmMensaje As New frmMensaje
            _frmMensaje.lblMensaje.Text = "Esta seguro de eliminar?"
            _frmMensaje.ShowDialog()
            If _frmMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then

                ' On success the form is cleared and the list is flagged for reload. On failure
                ' the receipt stays on screen unchanged.
                If SentRaltetix.Eliminar(TextBox1.Text, detFactura, TextBox2.Tag, EmpCodigo, TextBox3.Tag, TextBox4.Tag, TextBox5.Text, CLng(TextBox6.Tag), TxtMoneda25.txtMonedaBase, TxtMoneda26.txtMonedaBase, UsuCodigo, TextBox9.Text, TxtMoneda1.txtMonedaBase) Then
                    Call Mensaje("Registro Eliminado")
                    Limpiar()
                    CargarDatos = True
                Else
                    Call Mensaje("Registro No fue Eliminado")
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Each navigation method first lets VerificarDatos refresh ds if it is flagged. It then moves
    ''' the "Table" position and reloads the receipt at that row.
    ''' </summary>
    Public Sub Primero()

        Call VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        Call AsignarDataBinds(ds)
    End Sub

    Public Sub Anterior()

        Call VerificarDatos()
        ' The CurrencyManager clamps the position to the list bounds, so moving back from the
        ' first row stays on it.
        Me.BindingContext(ds, "Table").Position -= 1
        Call AsignarDataBinds(ds)
    End Sub

    Public Sub Siguiente()

        Call VerificarDatos()
        ' Moving past the last row likewise stays on the last row.
        Me.BindingContext(ds, "Table").Position += 1
        Call AsignarDataBinds(ds)

    End Sub

    Public Sub Ultimo()

        Call VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        Call AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' Opens the search over receipts joined to their supplier and voucher type. Each result shows
    ''' the date and voucher description, the receipt number and the supplier name, and
    ''' P.CODRALTETIX is the key.
    ''' </summary>
    Public Sub Buscar()

        Limpiar()
        Me.TextBox2.Focus()
        Call VerificarDatos()

        MdBuscador.Buscar_Tabla(" TIPOCOMPROBANTE TC, RALTETIX P , PROVEEDOR PR ", "CONVERT(VARCHAR(10),MAX(FECHAPAGO),103) +' / '+RTRIM(MAX(TC.DESCOMPROBANTE))", "P.CODRALTETIX", "MAX(P.NUMCOMPROBANTE)", "Buscar Raltetix", " PR.CODPROVEEDOR = P.CODPROVEEDOR  AND TC.CODCOMPROBANTE = P.CODCOMPROBANTE AND P.CODEMPRESA = ", "P.CODRALTETIX", "", "RTRIM(MAX(PR.APELLIDO)) + ', ' + RTRIM(MAX(PR.NOMBRE))", "Proveedor", "", "", "", "", "", "", "", False)
        ' A nonzero key means a receipt was chosen. It is loaded by code, so the navigation
        ' position in ds does not change.
        If MdBuscador.Campo_clave_tablas <> 0 Then
            TextBox1.Text = MdBuscador.Campo_clave_tablas
            Call AsignarDataBindsBuscar(CLng(MdBuscador.Campo_clave_tablas))
        End If

    End Sub

    ''' <summary>
    ''' Reloads the receipt list only when CargarDatos is set. It then rebinds to the first loaded
    ''' row and clears the flag, so later moves reuse the same list.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()
            ds = SentRaltetix.DsRecorrerCodigo(EmpCodigo, 0, 1)
            Call AsignarDataBinds(ds)
            CargarDatos = False
        End If

    End Sub

    ''' <summary>
    ''' Shows the receipt at the current position of ds. Only TextBox1 stays bound to ds; the other
    ''' boxes are filled from a separate per-receipt DataSet.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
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


        ' With no rows, the code stays empty and every other box is left unbound and unchanged.
        If TextBox1.Text.Length = 0 Then
            Exit Sub

        End If
        ' The previous receipt DataSet is released before the field is pointed at the one loaded
        ' for the new code.
        myDataSet.Dispose()
        myDataSet.Clear()


        myDataSet = SentRaltetix.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)

        ' Each coded box gets the visible number in Text and the internal code in Tag; Grabar and
        ' Eliminar send the Tags.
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

        ' The boxes were bound only so the current row's values land in Text and Tag. The
        ' bindings stop here (Mono keeps cleared bindings writing back when a box is left, and a
        ' new receipt's "" in a Tag or "50.000" could not be written), so keep Add before this.
        Me.BindingContext(myDataSet, "Table").SuspendBinding()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda25.DataBindings.Clear()
        TxtMoneda26.DataBindings.Clear()

        ' Each money box reformats its own loaded text through TextoSQL. Because the bindings are
        ' already suspended and cleared, the change is not pushed back into myDataSet.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda25.TextoSQL(TxtMoneda25.Text)
        TxtMoneda26.TextoSQL(TxtMoneda26.Text)

        ' The receipt currency's decimal count is set before the detail loaders and totals run. An
        ' empty or non-numeric currency Tag makes CLng throw.
        cantdecimalRecibo = DecimalMoneda(CLng(TextBox6.Tag))
        Call CargarFormadePago()
        Call CargarFacturaAfectada()
        TotalFP()
        TotalFacturas()

    End Sub

    ''' <summary>
    ''' Works like AsignarDataBinds, but takes the code chosen in the search. TextBox1 is not
    ''' rebound, so it keeps the value Buscar wrote there.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal CodRaltetix As Long)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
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

        If TextBox1.Text.Length = 0 Then
            Exit Sub

        End If

        myDataSet.Dispose()
        myDataSet.Clear()


        myDataSet = SentRaltetix.DsRecorrerDescripcion(CodRaltetix, EmpCodigo)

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

        Me.BindingContext(myDataSet, "Table").SuspendBinding()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda25.DataBindings.Clear()
        TxtMoneda26.DataBindings.Clear()

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda25.TextoSQL(TxtMoneda25.Text)
        TxtMoneda26.TextoSQL(TxtMoneda26.Text)

        cantdecimalRecibo = DecimalMoneda(CLng(TextBox6.Tag))
        Call CargarFormadePago()
        Call CargarFacturaAfectada()
        TotalFP()
        TotalFacturas()

        ' Sets the payment-type list from the loaded TIPPAGO, the reverse of the mapping at the
        ' start of Grabar.
        If TextBox12.Text = "1" Then
            CheckedListBox1.SelectedIndex = 0
        Else
            CheckedListBox1.SelectedIndex = 1
        End If

    End Sub

    ''' <summary>
    ''' Refills the payment-method grid from the stored rows of the receipt whose code is in
    ''' TextBox1. The field myDataSet is replaced by a new DataSet, so it no longer refers to the
    ''' header DataSet.
    ''' </summary>
    Private Sub CargarFormadePago()
        myDataSet = New DataSet
        Dim dreFormaPago As SqlDataReader
        dreFormaPago = SentRaltetix.Raltetix_FormaPago(TextBox1.Text, EmpCodigo)
        crearTablaFormaPago()
        Call limpiarFP()
        Try
            ' For each row, the entry boxes are filled and the amounts formatted, and the row is
            ' handed to MakeDatasetFormaPago. The boxes are then cleared for the next row.
            While dreFormaPago.Read()
                TextBox51.Text = dreFormaPago("NUMTIPOPAGO")
                TextBox51.Tag = dreFormaPago("CODTIPOPAGO")
                TextBox24.Text = dreFormaPago("DESTIPOPAGO")
                TextBox50.Text = dreFormaPago("NUMMONEDA")
                TextBox50.Tag = dreFormaPago("CODMONEDA")
                TextBox25.Text = dreFormaPago("DESMONEDA")
                TxtMoneda5.Text = dreFormaPago("COTIZACION1")
                TxtMoneda6.Text = dreFormaPago("COTIZACION2")
                TxtMoneda4.Text = dreFormaPago("IMPORTE")

                TxtMoneda5.TextoText((TxtMoneda5.Text))
                TxtMoneda6.TextoText((TxtMoneda6.Text))
                TxtMoneda4.TextoText((TxtMoneda4.Text))
                MakeDatasetFormaPago()

                Call limpiarFP()
            End While
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            dreFormaPago.Close()
            MakeStyleFormaPago()
            dgformas.DataSource = myDataSet.tables("detFormaPago")
        End Try
    End Sub
End Class
