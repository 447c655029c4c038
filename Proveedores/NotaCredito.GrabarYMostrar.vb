' Saves, cancels, deletes, searches and browses supplier credit notes on this form. Grabar checks
' the required fields in a fixed order and calls sentNotaCredito.insertar with the form's texts,
' Tags, amounts and detail tables, then reloads the affected invoice and balance. Primero,
' Anterior, Siguiente and Ultimo move the current row of dsRecorrer. Each then calls
' AsignarDataBinds, which loads that note into dsMoverNotasCredito, binds it to the controls, and
' clears every binding again so the controls keep a detached copy. Eliminar and Grabar both read
' those control values and Tags, so the controls must hold the right note when either runs.
Imports Funcion.Funcion
Imports SentNotaCredito.SentNotaCredito
Imports System.Data.SqlClient
Imports BD.Cn

Partial Public Class NotaCredito
    Inherits System.Windows.Forms.Form

    Private sentFuncion As Funcion.Funcion
    Private sentNotaCredito As SentNotaCredito.SentNotaCredito
    ''' <summary>
    ''' Passed by reference to both insertar and eliminar; Cancelar clears detcobranza and detSaldo
    ''' but leaves detFactura as it is.
    ''' </summary>
    Private detcobranza As DataTable
    Private detFactura As DataTable
    Private detSaldo As DataTable
    ''' <summary>
    ''' Decimal count of the loaded note's currency, taken from DecimalMoneda with the currency code
    ''' in TextBox4.Tag.
    ''' </summary>
    Private cantdecimalRecibo As Integer
    ''' <summary>
    ''' Every navigation method and Cancelar reset both detail states to 0 before showing another
    ''' record.
    ''' </summary>
    Private EstadoDetalle As Integer
    Private EstadoDetalle2 As Integer
    ''' <summary>
    ''' Set to True after a save attempt, a cancel and a successful delete.
    ''' </summary>
    Private CargarDatos As Boolean

    ''' <summary>
    ''' Source of the record position used by the navigation methods through
    ''' BindingContext(dsRecorrer, "Table").
    ''' </summary>
    Private dsRecorrer As DataSet
    ''' <summary>
    ''' Holds the single note shown on screen and is replaced every time AsignarDataBinds runs.
    ''' </summary>
    Private dsMoverNotasCredito As DataSet
    ''' <summary>
    ''' VAT detail handed to insertar; AsignarDataBinds calls CrearTablaMIVA with the loaded note's
    ''' code.
    ''' </summary>
    Public mIVA As DataTable

    ''' <summary>
    ''' Both flags are passed to insertar.
    ''' </summary>
    Private condicion_saldo As Boolean
    Private condicion_grabar As Boolean

    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Validates and inserts a new credit note. The first empty or invalid field gets a message and
    ''' the focus, and nothing is saved.
    ''' </summary>
    Private Sub Grabar()


        If TextBox2.Text.Trim = "" Then
            Mensaje("No ha seleccionado un Proveedor")
            TextBox2.Focus()
        ElseIf TextBox3.Text.Trim = "" Then
            Mensaje("No ha seleccionado un tipo de comprobante")
            TextBox3.Focus()
        ElseIf TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese Numero de comprobante")
            TextBox6.Focus()
        ElseIf TextBox7.Text.Trim = "" Then
            Mensaje("Ingrese una fecha")
            TextBox7.Focus()
        ElseIf TextBox5.Text.Trim = "" Then
            Mensaje("Ingrese Tipo de Comprobante de Referencia")
            TextBox5.Focus()
        ElseIf TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Numero de Comprobante de Referencia ")
            TextBox1.Focus()
        ElseIf TextBox4.Text.Trim = "" Then
            Mensaje("No ha seleccionado una moneda para este Comprobante")
            TextBox4.Focus()
        ElseIf TxtMoneda1.Text = "" Or TxtMoneda1.Text = "0" Then
            Mensaje("No ha cargado una Cotización1")
            TxtMoneda1.Focus()
        ElseIf TxtMoneda2.Text = "" Or TxtMoneda2.Text = "0" Then
            Mensaje("No ha cargado una Cotización2")
            TxtMoneda2.Focus()
        ElseIf TxtMoneda7.TxtMonedaBase = 0 Then
            Mensaje("La factura debe tener un Importe")
            TxtMoneda6.Focus()
        ElseIf TextBox13.Text.Trim = "" Then
            Mensaje("Ingrese un Concepto ")
            TextBox13.Focus()
        Else


            ' Runs TextoText on every amount control before any TxtMonedaBase value is read, so
            ' insertar gets the values as they stand after that call.
            TxtMoneda1.TextoText(TxtMoneda1.Text)
            TxtMoneda2.TextoText(TxtMoneda2.Text)
            TxtMoneda3.TextoText(TxtMoneda3.Text)
            TxtMoneda4.TextoText(TxtMoneda4.Text)
            TxtMoneda5.TextoText(TxtMoneda5.Text)
            TxtMoneda6.TextoText(TxtMoneda6.Text)
            TxtMoneda7.TextoText(TxtMoneda7.Text)
            TxtMoneda8.TextoText(TxtMoneda8.Text)
            TxtMoneda9.TextoText(TxtMoneda9.Text)


            ' Inserts only while the button reads "&Grabar". With "&Grabar Mod." this block is
            ' skipped, but CargarDatos, HabilitarBotones and the focus change below still run.
            If cmdGrabar.Text = "&Grabar" Then
                ' insertar's return value becomes the note code in TextBox8. The Tags supply
                ' internal codes and the Text values supply the entered numbers, date and
                ' observation.
                TextBox8.Text = sentNotaCredito.insertar(Me.TextBox17.Tag, Me.TextBox2.Tag, Me.TextBox3.Tag, UsuCodigo, EmpCodigo, Me.TextBox4.Tag, Me.TextBox6.Text, Me.TextBox9.Text, Me.TextBox13.Tag, Me.TxtMoneda6.TxtMonedaBase, Me.TxtMoneda9.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, Me.TxtMoneda8.TxtMonedaBase, Me.TxtMoneda7.TxtMonedaBase, Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Val(Me.TextBox10.Text), "NULL", Me.TextBox14.Text, mIVA, detFactura, "NC", condicion_saldo, condicion_grabar, Me.TextBox7.Text, detcobranza, detSaldo, Me.TextBox16.Text, CStr(0))

                ' A nonzero code means the insert succeeded. A 0 result leaves TextBox8 at 0, so
                ' Eliminar would then refuse to act.
                If Me.TextBox8.Text <> 0 Then
                    Mensaje("El registro se ha guardado correctamente")
                    Advertencia.SetError(TextBox1, "")
                    ' CODRALTETIX of the new note is stored in TextBox22, and Eliminar passes that
                    ' value on to eliminar.
                    Me.TextBox22.Text = sentFuncion.Validar_Tabla("CODRALTETIX", "PAGONOTACREDITO", "CODNCREDITO", Val(TextBox8.Text), EmpCodigo)
                    ' Reloads the referenced invoice and recomputes the balance so the screen
                    ' reflects the note just saved.
                    CargarFacturaAfectada()
                    TotalSaldo()
                Else
                    Mensaje("Registro no se ha guardado, vuelva a intentarlo")
                    Advertencia.SetError(TextBox1, "")
                End If
            End If
            ' Runs whether the insert succeeded, failed or was skipped.
            CargarDatos = True
            HabilitarBotones()
            cmdNuevo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Discards the current entry and restores the default layout. In modify mode it only switches
    ''' the button back to "&amp;Grabar"; otherwise it also reloads data, recomputes totals and
    ''' resets the detail states.
    ''' </summary>
    Private Sub Cancelar()
        Advertencia.SetError(TextBox1, "")

        ' Only detcobranza and detSaldo are emptied here; detFactura keeps its rows.
        Me.detcobranza.Clear()
        Me.detSaldo.Clear()
        limpiar()

        HabilitarBotones()
        CargarDatos = True

        ' Shows the three entry groups again and hides the debit panel.
        Me.GroupBox1.Visible = True
        Me.GroupBox2.Visible = True
        Me.GroupBox3.Visible = True
        Me.PanelDebitos.Visible = False
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            VerificarDatos()
            CargarDatos = True
            totales()
            EstadoDetalle = 0
            EstadoDetalle2 = 0
            Me.cmdNuevo.Focus()
        End If


    End Sub

    ''' <summary>
    ''' Deletes the note whose code is in TextBox8 after a Yes/No confirmation.
    ''' </summary>
    Private Sub Eliminar()
        ' Val returns 0 for an empty text, so a blank TextBox8 is rejected as well as a 0 code.
        If (Val(TextBox8.Text.Trim) = 0) Then
            Mensaje("No se ha seleccionado un comprobante")
            Exit Sub
        End If

        ' Modal confirmation dialog. It is disposed at the end whatever the answer was.
        Dim dMensaje As New frmMensaje
        dMensaje.lblMensaje.Text = "Desea eliminar el Comprobante"
        dMensaje.ShowDialog()
        If dMensaje.DialogResult = DialogResult.Yes Then
            ' The deletion gets the current totals, rates, detail tables and the CODRALTETIX code
            ' from TextBox22, so these fields must still hold the loaded note when Yes is chosen.
            If sentNotaCredito.eliminar(Val(TextBox8.Text), Val(TextBox22.Text), Me.detFactura, Val(TextBox10.Text), Val(Me.TextBox2.Tag), TxtMoneda7.TxtMonedaBase, Val(Me.TextBox3.Tag), TextBox6.Text, Val(Me.TextBox4.Tag), TextBox7.Text, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Me.TextBox16.Text, Me.detcobranza, UsuCodigo, Val(Me.TextBox17.Tag), EmpCodigo) Then
                Mensaje("Registro eliminado correctamente")
                ' After a successful delete the form is cleared and VerificarDatos is called
                ' again.
                Me.CargarDatos = True
                limpiar()
                Me.cmdNuevo.Select()
                CargarDatos = True
                VerificarDatos()
            Else
                Mensaje("Registro no se ha eliminado, vuelva a intentarlo")
            End If
        End If
        dMensaje.Dispose()
    End Sub

    ''' <summary>
    ''' Moves to the first note. Like the other three navigation methods, it resets the detail
    ''' states and calls VerificarDatos before moving, then redraws the form through
    ''' AsignarDataBinds.
    ''' </summary>
    Public Sub Primero()
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        VerificarDatos()
        Me.BindingContext(dsRecorrer, "Table").Position = 0
        AsignarDataBinds(dsRecorrer)
    End Sub

    Public Sub Anterior()
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        VerificarDatos()

        ' The currency manager keeps Position between 0 and Count - 1, so on the first row this
        ' stays at 0 and the same note is loaded again.
        Me.BindingContext(dsRecorrer, "Table").Position -= 1
        AsignarDataBinds(dsRecorrer)
    End Sub

    Public Sub Siguiente()
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        VerificarDatos()
        ' On the last row the position stays at Count - 1 for the same reason.
        Me.BindingContext(dsRecorrer, "Table").Position += 1
        AsignarDataBinds(dsRecorrer)
    End Sub

    Public Sub Ultimo()
        EstadoDetalle = 0
        EstadoDetalle2 = 0
        VerificarDatos()
        ' Count - 1 is the last row; with 5 notes this sets Position to 4.
        Me.BindingContext(dsRecorrer, "Table").Position = Me.BindingContext(dsRecorrer, "Table").Count - 1
        AsignarDataBinds(dsRecorrer)
    End Sub

    ''' <summary>
    ''' Opens the search dialog over credit notes joined with purchases and document types; the
    ''' selected CODNCREDITO comes back in Campo_clave_tablas.
    ''' </summary>
    Public Sub BuscarXNumero()
        Buscar_Tabla("PAGONOTACREDITO NC, COMPRAS C, TIPOCOMPROBANTE T", "CONVERT(VARCHAR(10),NC.FECHACOMPROBANTE,103)", "CODNCREDITO", "RTRIM(NC.NUMCOMPROBANTE)", "Buscar Nota de Crédito", "C.CODCOMPRA = NC.CODCOMPRA AND NC.CODCOMPROBANTE = T.CODCOMPROBANTE AND NC.CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
        Dim varNum As String = TextBox8.Text
        ' The binding is removed first so that writing the search result into TextBox8 does not
        ' push it into a bound dataset.
        TextBox8.DataBindings.Clear()
        TextBox8.Text = Campo_clave_tablas
        ' A 0 result means no note was chosen. In that case the previous number is put back; for
        ' example, with note 15 shown and the search returning 0, TextBox8 shows "15" again.
        If TextBox8.Text <> 0 Then
            AsignarDataBindsBuscar_tabla(Val(TextBox8.Text))
        Else
            TextBox2.Focus()
            TextBox8.Text = varNum
        End If
    End Sub

    ''' <summary>
    ''' Fills the shared search variables and opens BuscarCodigo; the chosen code is left in
    ''' Campo_clave_tablas.
    ''' </summary>
    Public Sub Buscar_Producto(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0, Optional ByVal condicion As Integer = 0)
        Dim dBuscarCodigo As New BuscarCodigo
        Dim dsentFuncion As New Funcion.Funcion
        Dim resultado As Parametros
        ' Reset to 0 first, so a closed or cancelled dialog leaves 0, which callers take as
        ' "nothing chosen".
        Campo_clave_tablas = 0
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        dBuscarCodigo.Text = nombre_tabla

        ' Each where clause ends in "CODEMPRESA =", so the dialog must append the company code.
        ' For any condicion other than 10, 20 or 30, sentencia_where is not set here.
        If condicion = 10 Then
            dBuscarCodigo.sentencia_where = "CODPROVEEDOR =" & TextBox2.Tag & " AND CODCOMPROBANTE =" & TextBox5.Tag & " AND CODEMPRESA ="
        ElseIf condicion = 20 Then
            dBuscarCodigo.sentencia_where = " C.CODPROVEEDOR =" & TextBox2.Tag & " AND C.CODCOMPROBANTE =" & TextBox28.Tag & " AND C.CODCOMPRA IN(SELECT FP.CODCOMPRA FROM FACTURAPAGAR FP WHERE FP.SALDOCUOTA>0) AND C.CODEMPRESA ="
        ElseIf condicion = 30 Then
            dBuscarCodigo.sentencia_where = " C.CODPROVEEDOR =" & TextBox2.Tag & " AND C.CODCOMPROBANTE =" & TextBox28.Tag & " AND C.CODCOMPRA=FP.CODCOMPRA AND FP.SALDOCUOTA>0 AND C.CODEMPRESA ="
        End If

        dBuscarCodigo.ShowDialog()

        If dBuscarCodigo.DialogResult = DialogResult.OK Then
            resultado = dBuscarCodigo.ResultadoBusqueda
            Campo_clave_tablas = resultado.CodBuscar
        End If

        dBuscarCodigo.Dispose()

    End Sub

    ''' <summary>
    ''' Shows the note at dslocal's current position. It reads the key through a temporary binding,
    ''' fetches that note's full data, copies every field into the controls through bindings, and
    ''' then removes all bindings.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal dslocal As DataSet)

        ' Existing bindings are removed first; adding a second binding to the same control
        ' property raises an ArgumentException.
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox17.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TextBox7.DataBindings.Clear()
        Me.TextBox8.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox13.DataBindings.Clear()
        Me.TextBox14.DataBindings.Clear()
        Me.TextBox10.DataBindings.Clear()
        Me.TextBox12.DataBindings.Clear()
        Me.TextBox22.DataBindings.Clear()

        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda6.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda8.DataBindings.Clear()
        Me.TxtMoneda9.DataBindings.Clear()
        Me.TxtMoneda7.DataBindings.Clear()


        Me.Label19.DataBindings.Clear()
        Me.Label9.DataBindings.Clear()
        Me.Label10.DataBindings.Clear()
        Me.Label11.DataBindings.Clear()
        Me.Label16.DataBindings.Clear()
        Me.Label17.DataBindings.Clear()
        Me.Label21.DataBindings.Clear()

        ' Binding TextBox8 to dslocal's current row is what puts that row's CODNCREDITO in the
        ' text that is used as the key just below.
        Me.TextBox8.DataBindings.Add(New Binding("Text", dslocal, "Table.CODNCREDITO"))
        ' The previous note's dataset is disposed and cleared before being replaced by the newly
        ' fetched one.
        Me.dsMoverNotasCredito.Dispose()
        Me.dsMoverNotasCredito.Clear()
        Dim varNum As Object = Me.TextBox8.Text
        Me.dsMoverNotasCredito = Me.sentNotaCredito.DsRecorrerDescripcion(Val(Me.TextBox8.Text.Trim), EmpCodigo)

        Me.TextBox2.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.NUMPROVEEDOR"))
        ' Tags are set to 0 and then bound to the internal codes, while Text shows the user-facing
        ' numbers. Grabar and Eliminar send the Tags as the codes.
        Me.TextBox2.Tag = 0
        Me.TextBox2.DataBindings.Add(New Binding("Tag", Me.dsMoverNotasCredito, "Table.CODPROVEEDOR"))
        Me.Label10.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.PROVEEDOR"))

        Me.TextBox3.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.NUMTIPOCOMPRO"))
        Me.TextBox3.Tag = 0
        Me.TextBox3.DataBindings.Add(New Binding("Tag", Me.dsMoverNotasCredito, "Table.CODCOMPROBANTE"))
        Me.Label11.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.DESCOMPROBANTE"))

        Me.TextBox4.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.NUMMONEDA"))
        Me.TextBox4.Tag = 0
        Me.TextBox4.DataBindings.Add(New Binding("Tag", Me.dsMoverNotasCredito, "Table.CODMONEDA"))
        Me.Label16.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.DESMONEDA"))
        ' Sets the decimal count from the currency code just bound into TextBox4.Tag.
        Me.cantdecimalRecibo = DecimalMoneda(TextBox4.Tag)

        Me.TextBox6.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.NUMCOMPROBANTE"))

        Me.TextBox5.Tag = 0
        Me.TextBox5.DataBindings.Add(New Binding("Tag", Me.dsMoverNotasCredito, "Table.CODCOMPROBANTEREFERENCIA"))
        ' The reference document type is bound only as a code. Its number is looked up from the
        ' code and its description from that number, and a "0" result from the lookup is shown as
        ' blank.
        Me.TextBox5.Text = sentFuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Me.TextBox5.Tag, EmpCodigo)
        If Me.TextBox5.Text = "0" Then Me.TextBox5.Text = ""
        Me.Label17.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox5.Text, EmpCodigo)
        If Me.Label17.Text = "0" Then Me.Label17.Text = ""

        Me.TextBox7.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.FECHACOMPROBANTE"))
        Me.TextBox9.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.ESTADO"))

        Me.TextBox13.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.NUMCONCEPTO"))
        Me.TextBox13.Tag = 0
        Me.TextBox13.DataBindings.Add(New Binding("Tag", Me.dsMoverNotasCredito, "Table.CODCONCEPTO"))
        Me.Label21.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.DESCONCEPTO"))

        Me.TextBox10.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.CODCOMPRA"))
        Me.TextBox14.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.OBSERVACION"))
        Me.TextBox12.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.FECHACOMPRA"))

        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.COTIZACION1"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.COTIZACION2"))
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.TOTALDESCUENTO"))
        Me.TxtMoneda6.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.TOTALEXENTA"))
        Me.TxtMoneda8.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.TOTALIVA"))
        Me.TxtMoneda9.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.TOTALGRAVADA"))


        Me.TextBox17.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.NUMSUCURSAL"))
        Me.TextBox17.Tag = 0
        Me.TextBox17.DataBindings.Add(New Binding("Tag", Me.dsMoverNotasCredito, "Table.CODSUCURSAL"))
        Me.Label9.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.DESSUCURSAL"))

        Me.TextBox1.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.NUMCOMPRA"))
        Me.TextBox22.DataBindings.Add(New Binding("Text", Me.dsMoverNotasCredito, "Table.CODRALTETIX"))

        ' The amount bindings are dropped right after filling. TextoSQL then processes the bound
        ' raw text of each control, and totales works from the result.
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda6.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda7.DataBindings.Clear()
        Me.TxtMoneda8.DataBindings.Clear()
        Me.TxtMoneda9.DataBindings.Clear()

        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda8.TextoSQL(Me.TxtMoneda8.Text)
        Me.TxtMoneda9.TextoSQL(Me.TxtMoneda9.Text)

        ' Totals are recomputed from the amounts just loaded.
        totales()

        ' All bindings are removed, so the controls keep a copy of the note. Later edits do not
        ' write back into dsMoverNotasCredito, and the next call to this method can add bindings
        ' again.
        TextBox17.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox22.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox10.DataBindings.Clear()

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()

        Label19.DataBindings.Clear()
        Label9.DataBindings.Clear()
        Label10.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label17.DataBindings.Clear()
        Label21.DataBindings.Clear()

        ' TextBox8 still holds the loaded note's code after its binding is removed, so the VAT
        ' table and the affected invoice are loaded for that note.
        CrearTablaMIVA(Val(TextBox8.Text))

        CargarFacturaAfectada()

    End Sub

End Class
