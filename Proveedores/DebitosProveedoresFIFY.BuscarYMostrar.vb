' Searches supplier debit documents and loads the chosen one into the form as plain values that
' stay in the controls once every binding is removed. BuscarXNumero opens a lookup over purchases
' in state 5 and, on a pick, puts the key in TextBox8 and loads that record through
' AsignarDataBindsBuscar, instalments and totals. AsignarDataBinds takes the key from the current
' row of the dataset it is given and reloads the full record into the shared dsMoverVentas. It
' binds the controls to copy the values in, then clears the bindings so the form holds a detached
' snapshot. TextBox8 must hold the key before the loaders that read it run: DsRecorrerDescripcion,
' CrearTablaMIVA and CargarTipoGasto.
Imports System.Data.SqlClient
Imports Reportes
Imports Funcion.MiBD
Imports Funcion.ICAO



Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Lets the user pick a debit and, only when one is picked, fills the header, recalculates
    ''' collection totals, loads the instalments and refreshes the totals.
    ''' </summary>
    Public Sub BuscarXNumero()
        ' The lookup joins purchases to document type, supplier and branch, keeps only rows with
        ' ESTADO 5, and shows each row as its number, two spaces and the type description; dates
        ' use SQL Server style 103, day/month/year.
        MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE TC, COMPRAS C, PROVEEDOR PR, SUCURSAL S", _
                    "RTRIM(C.NUMCOMPRA)+'  '+RTRIM(TC.DESCOMPROBANTE)", "C.CODCOMPRA", "C.CODCOMPRA", _
                    "Buscar Débitos", _
                    "PR.CODPROVEEDOR = C.CODPROVEEDOR AND " & _
                    "S.CODSUCURSAL = C.CODSUCURSAL AND " & _
                    "TC.CODCOMPROBANTE = C.CODCOMPROBANTE AND  " & _
                    "C.ESTADO = 5 AND " & _
                    " C.CODEMPRESA =  ", "", "", _
                    "RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)", "Proveedor", _
                    "S.DESSUCURSAL", "Sucursal", _
                    "CONVERT(VARCHAR(10),C.FECHAPROCESO,103)", "Fecha de Proceso", _
                    "CONVERT(VARCHAR(10),C.FECHACOMPRA,103)", "Fecha", _
                    "cast(C.CODCOMPRA AS VARCHAR(18))", "CODIGO IP.", "")

        ' A key of zero means nothing was chosen, and the form is left as it was.
        If MdBuscador.Campo_clave_tablas <> 0 Then

            Me.TextBox8.Text = MdBuscador.Campo_clave_tablas

            Call AsignarDataBindsBuscar(CStr(MdBuscador.Campo_clave_tablas))

            CargarDatos = True
            ' Runs here before the instalments are loaded, and runs again below only when the
            ' document has instalments.
            Call MakeTotalesCobranza()

            Call MonedaCotizacion()

            ' cuentacuota is reset to zero so the test below sees only the count that
            ' CargaFacturaCobrar leaves for this document.
            Me.DgCuotas.DataBindings.Clear()
            cuentacuota = 0
            Call CargaFacturaCobrar()
            ' With no instalments, NumericUpDown1 and TextBox22 keep the reset values that
            ' AsignarDataBindsBuscar gave them.
            If cuentacuota > 0 Then

                Call MakeTotalesCobranza()

                ' Both branches leave NumericUpDown1 equal to cuentacuota, so a document with 3
                ' instalments shows 3, and both show the date in fechaPV.
                If cuentacuota = 1 Then
                    NumericUpDown1.Value = 1
                    TextBox22.Text = fechaPV

                Else
                    NumericUpDown1.Value = cuentacuota
                    TextBox22.Text = fechaPV
                End If
            End If
            ' DecimalMoneda and totales run last, after the header and the instalment grid have
            ' been loaded.
            Call DecimalMoneda()
            Call totales()
        End If
    End Sub

    ''' <summary>
    ''' Fills the form from the record whose CODCOMPRA is in the current row of dslocal. Each
    ''' control is bound, so it receives its column's value, and then unbound, so the value stays as
    ''' ordinary text.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal dslocal As DataSet)

        ' Old bindings are cleared first because WinForms throws when a second binding is added
        ' for a property that is already bound.
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox17.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.Fecha1.DataBindings.Clear()
        Me.Fecha2.DataBindings.Clear()
        Me.TextBox8.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox22.DataBindings.Clear()
        Me.TextBox11.DataBindings.Clear()
        Me.TextBox12.DataBindings.Clear()

        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda6.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda8.DataBindings.Clear()
        Me.TxtMoneda9.DataBindings.Clear()
        Me.TextBox13.DataBindings.Clear()
        Me.TxtMoneda29.DataBindings.Clear()
        Me.TextBox14.DataBindings.Clear()
        Me.Label36.DataBindings.Clear()
        Me.TextBox7.DataBindings.Clear()

        Me.TxtMoneda17.DataBindings.Clear()

        Me.Label19.DataBindings.Clear()
        Me.Label9.DataBindings.Clear()
        Me.Label10.DataBindings.Clear()
        Me.Label11.DataBindings.Clear()
        Me.Label16.DataBindings.Clear()
        Me.Label17.DataBindings.Clear()
        Me.Label21.DataBindings.Clear()
        Me.Label29.DataBindings.Clear()
        Me.Label32.DataBindings.Clear()
        Me.Label34.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TxtConta2.DataBindings.Clear()
        Me.CheckBox1.DataBindings.Clear()
        Me.TextBox16.DataBindings.Clear()
        Me.Label41.DataBindings.Clear()
        Me.TextBox15.DataBindings.Clear()

        Me.TxtConta1.Reset = True
        Me.TxtConta1.Mask = Me.TxtConta1.Mask


        ' This binding must come before the load below, because the load reads the key back from
        ' TextBox8; Val turns an empty text into 0.
        Me.TextBox8.DataBindings.Add(New Binding("Text", dslocal, "Table.CODCOMPRA"))

        '' Seleccionamos los campos de ventas
        dsMoverVentas.Dispose()
        dsMoverVentas.Clear()
        ' Loads the whole record for this purchase code and the current company into
        ' dsMoverVentas, which every binding below uses as its source.
        dsMoverVentas = sentDebitosProveedores.DsRecorrerDescripcion(Val(Me.TextBox8.Text.Trim), Principal.EmpCodigo)

        ' The usual pattern in this form: Text shows the user-facing number, and Tag keeps the
        ' internal code of the same row.
        Me.TextBox2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMPROVEEDOR"))
        Me.TextBox2.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODPROVEEDOR"))
        Me.Label10.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NOMBREPROVEEDOR"))

        Me.TextBox3.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMTIPOCOMPRO"))
        Me.TextBox3.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODCOMPROBANTE"))

        Me.Label11.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESCOMPROBANTE"))

        Me.TextBox4.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMMONEDA"))
        Me.TextBox4.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODMONEDA"))
        Me.Label16.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESMONEDA"))

        ' Runs once TextBox4 and Label16 already hold this record's currency, and before any
        ' amount field is bound.
        Call DecimalMoneda()

        Me.TextBox6.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMCOMPRA"))
        Me.Fecha1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.FECHACOMPRA"))
        Me.Fecha2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.FECHAPROCESO"))

        Me.TextBox5.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMRESPONSABLE"))

        Me.Label17.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESRESPONSABLE"))

        Me.TextBox9.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.ESTADO"))

        Me.TextBox12.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODCENTRO"))
        Me.TextBox12.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMCENTRO"))

        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.COTIZACION1"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.COTIZACION2"))
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALDESCUENTO"))
        Me.TxtMoneda6.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALEXENTA"))
        Me.TxtMoneda8.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALIVA"))
        Me.TxtMoneda9.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALGRAVADA"))
        Me.TextBox17.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMSUCURSAL"))
        Me.TextBox17.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODSUCURSAL"))
        Me.Label9.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESSUCURSAL"))

        Me.Label29.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESCENTRO"))

        Me.TextBox1.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODTIPOGASTODET"))
        Me.TextBox1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMTIPOGASTODET"))
        Me.Label21.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESTIPOGASTODET"))

        Me.TextBox11.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.MODALIDADPAGO"))

        Me.TextBox13.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMORDENPAGO"))
        Me.TxtMoneda29.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.IMPORTEORDENPAGO"))

        Me.TxtConta1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMDEBE"))
        Me.TxtConta1.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODDEBE"))
        Me.Label32.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESDEBE"))

        Me.TxtConta2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMHABER"))
        Me.TxtConta2.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODHABER"))
        Me.Label34.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESHABER"))

        Me.TextBox16.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODHABERPROVEEDOR"))
        Me.TextBox16.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMHABERPROVEEDOR"))
        Me.Label41.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESHABERPROVEEDOR"))

        ' HECHAUKA is bound to Checked, not Text, so the column's value sets the box directly.
        Me.CheckBox1.DataBindings.Add(New Binding("Checked", dsMoverVentas, "Table.HECHAUKA"))

        Me.TxtMoneda17.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.IMPORTERETENCION"))
        Me.TextBox7.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TIMBRADO"))

        Me.TextBox14.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMGASTO"))
        Me.TextBox14.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODGASTO"))
        Me.Label36.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESGASTO"))

        Me.TextBox15.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.ACCION"))

        ' Label42 repeats the purchase code in large bold red text, centred.
        Label42.Text = Me.TextBox8.Text
        Label42.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label42.ForeColor = Color.Tomato
        Label42.TextAlign = ContentAlignment.MiddleCenter


        ' Datos de la tabla 
        Me.TxtMoneda1.DataBindings.Clear()
        ' With the bindings gone, each amount box gets back through TextoSQL the text its binding
        ' had just put in. TxtMoneda17 is still bound at this point and is unbound further down.
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda6.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda7.DataBindings.Clear()
        Me.TxtMoneda8.DataBindings.Clear()
        Me.TxtMoneda9.DataBindings.Clear()

        Me.TxtMoneda29.DataBindings.Clear()
        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda8.TextoSQL(Me.TxtMoneda8.Text)
        Me.TxtMoneda9.TextoSQL(Me.TxtMoneda9.Text)
        Me.TxtMoneda29.TextoSQL(Me.TxtMoneda29.Text)
        Me.TxtMoneda17.TextoSQL(Me.TxtMoneda17.Text)

        Me.TxtConta1.DataBindings.Clear()
        Me.TxtConta2.DataBindings.Clear()

        '' Calculamos los totales
        Call totales()

        ' Same instalment handling as in BuscarXNumero, but here the no-instalment case is reset
        ' explicitly.
        Me.DgCuotas.DataBindings.Clear()
        cuentacuota = 0
        Call CargaFacturaCobrar()
        If cuentacuota > 0 Then

            Call MakeTotalesCobranza()

            If cuentacuota = 1 Then
                NumericUpDown1.Value = 1
                TextBox22.Text = fechaPV

            Else
                NumericUpDown1.Value = cuentacuota
                TextBox22.Text = fechaPV
            End If
        Else
            ' Without instalments the counter falls to its minimum and the first-due-date box is
            ' emptied, so values from the last record do not stay.
            NumericUpDown1.Value = NumericUpDown1.Minimum
            TextBox22.Text = ""
        End If

        ' An empty payment mode changes neither radio button. A value above zero, for example 30,
        ' selects RadioButton2 and disables LinkLabel2; 0 selects RadioButton1 and enables it.
        ' CDbl throws on text that is not numeric.
        If Me.TextBox11.TextLength > 0 Then
            If CDbl(Me.TextBox11.Text) > 0 Then
                Me.RadioButton1.Checked = False
                Me.RadioButton2.Checked = True
                Me.LinkLabel2.Enabled = False
            Else
                Me.RadioButton1.Checked = True
                Me.RadioButton2.Checked = False
                Me.LinkLabel2.Enabled = True

            End If
        End If

        ' The rest of the bindings are dropped here. The controls keep the values already copied
        ' into them, and later edits no longer reach dsMoverVentas.
        Me.TextBox17.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.Fecha1.DataBindings.Clear()
        Me.Fecha2.DataBindings.Clear()
        Me.TextBox8.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox22.DataBindings.Clear()
        Me.TextBox12.DataBindings.Clear()
        Me.TextBox11.DataBindings.Clear()

        ' Datos de la tabla
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda6.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda8.DataBindings.Clear()
        Me.TxtMoneda9.DataBindings.Clear()
        Me.TextBox7.DataBindings.Clear()

        Me.Label19.DataBindings.Clear()
        Me.Label9.DataBindings.Clear()
        Me.Label10.DataBindings.Clear()
        Me.Label11.DataBindings.Clear()
        Me.Label16.DataBindings.Clear()
        Me.Label17.DataBindings.Clear()
        Me.Label29.DataBindings.Clear()
        Me.TextBox16.DataBindings.Clear()
        Me.Label41.DataBindings.Clear()

        Me.CheckBox1.DataBindings.Clear()

        ' PONER_CHECK reads TextBox15, the ACCION column, so it runs while that box still holds
        ' the loaded value; the next line unbinds it.
        Call PONER_CHECK()
        Me.TextBox15.DataBindings.Clear()
        Me.TXTGENERAR.DataBindings.Clear()
        Me.TextBox14.DataBindings.Clear()
        Me.Label36.DataBindings.Clear()
        Me.TxtMoneda17.DataBindings.Clear()

        ' The guard is needed because CLng throws on an empty string.
        If Me.TextBox8.TextLength <> 0 Then
            CrearTablaMIVA(CLng(Me.TextBox8.Text), False, False, True)
        End If

        ' The account code is read and written back through SetText, so TxtConta1 keeps it by its
        ' own means and not through the binding. TxtConta2 gets the same treatment below.
        Dim Cod_Contable As String
        Cod_Contable = Me.TxtConta1.Text

        Me.TxtConta1.SetText(Cod_Contable)

        Me.TxtConta1.DataBindings.Clear()

        Cod_Contable = Me.TxtConta2.Text

        Me.TxtConta2.SetText(Cod_Contable)

        Me.TxtConta2.DataBindings.Clear()

        'Datos de Tipo gasto
        Call CargarTipoGasto()
        ' Datos de Forma de pago
        Call CargarFormaDePago()

        ' Under Mono a binding cleared from a control still takes the control's text into its row when
        ' the control is left, and keeps the focus there when the text does not fit the column (an
        ' amount shown as 1.100.000): with no rows left it takes nothing.
        dsMoverVentas.Clear()

        ' Focus moves to cmdNuevo so that no bound field is left holding the focus.
        cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Maps the ACCION value in TextBox15 onto two boxes: 0 clears both, 1 checks only CheckBox3, 2
    ''' checks only CheckBox2. Any other number leaves both as they were. Val reads empty or
    ''' non-numeric text as 0, so both are cleared.
    ''' </summary>
    Private Sub PONER_CHECK()
        Select Case Val(Me.TextBox15.Text)
            Case 0
                Me.CheckBox2.Checked = False
                Me.CheckBox3.Checked = False
            Case 1
                Me.CheckBox2.Checked = False
                Me.CheckBox3.Checked = True

            Case 2
                Me.CheckBox2.Checked = True
                Me.CheckBox3.Checked = False
        End Select
    End Sub

    ''' <summary>
    ''' Builds a new empty dtTipoGasto and then assigns it the detail rows that
    ''' DsRecorrerDetalleTipoGasto returns for the purchase code in TextBox8.
    ''' </summary>
    Private Sub CargarTipoGasto()
        Call MakeTableTipoGasto()
        dtTipoGasto = sentDebitosProveedores.DsRecorrerDetalleTipoGasto(Val(Me.TextBox8.Text))
    End Sub

    ''' <summary>
    ''' Replaces dtTipoGasto with a new table named "dtDetalle" that has twelve columns: line,
    ''' purchase, ledger account, amounts, movement and expense type.
    ''' </summary>
    Private Sub MakeTableTipoGasto()

        dtTipoGasto = New System.Data.DataTable("dtDetalle")
        dtTipoGasto.Clear()

        Dim columnaLIN As New DataColumn("LIN", GetType(System.Int64))
        Dim columnaCODCOMPRA As New DataColumn("CODCOMPRA", GetType(System.Int64))
        Dim columnaCODPLANCUENTA As New DataColumn("CODPLANCUENTA", GetType(System.Int64))
        Dim columnaNUMPLANCUENTA As New DataColumn("NUMPLANCUENTA", GetType(System.String))
        Dim columnaDESPLANCUENTA As New DataColumn("DESPLANCUENTA", GetType(System.String))
        ' The exempt and taxed amounts are kept as strings, not numbers, so any sum taken over
        ' them needs a conversion first.
        Dim columnaIMPORTEEXENTA As New DataColumn("IMPORTEEXENTA", GetType(System.String))
        Dim columnaIMPORTEGRAVADA As New DataColumn("IMPORTEGRAVADA", GetType(System.String))
        ' MOVIMIENTO is a Byte, so it only accepts values from 0 to 255.
        Dim columnaMOVIMIENTO As New DataColumn("MOVIMIENTO", GetType(System.Byte))
        Dim columnaDESMOVIMIENTO As New DataColumn("DESMOVIMIENTO", GetType(System.String))
        Dim ColumnaCODTIPOGASTO As New DataColumn("CODTIPOGASTO", GetType(System.Int64))
        Dim ColumnaNUMTIPOGASTO As New DataColumn("NUMTIPOGASTO", GetType(System.String))
        Dim ColumnaDESTIPOGASTO As New DataColumn("DESTIPOGASTO", GetType(System.String))

        dtTipoGasto.Columns.Add(columnaLIN)
        dtTipoGasto.Columns.Add(columnaCODCOMPRA)
        dtTipoGasto.Columns.Add(columnaCODPLANCUENTA)
        dtTipoGasto.Columns.Add(columnaNUMPLANCUENTA)
        dtTipoGasto.Columns.Add(columnaDESPLANCUENTA)
        dtTipoGasto.Columns.Add(columnaIMPORTEEXENTA)
        dtTipoGasto.Columns.Add(columnaIMPORTEGRAVADA)
        dtTipoGasto.Columns.Add(columnaMOVIMIENTO)
        dtTipoGasto.Columns.Add(columnaDESMOVIMIENTO)
        dtTipoGasto.Columns.Add(ColumnaCODTIPOGASTO)
        dtTipoGasto.Columns.Add(ColumnaNUMTIPOGASTO)
        dtTipoGasto.Columns.Add(ColumnaDESTIPOGASTO)

    End Sub

#End Region

End Class
