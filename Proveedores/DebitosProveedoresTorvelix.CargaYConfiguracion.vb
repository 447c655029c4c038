' Handles a supplier-debits form's appearance, settings and field setup. On load it styles child
' controls, sets captions and decimal places, then either binds existing records or prepares an
' empty entry, depending on the form's Tag. Window state and two gradient colors are read from
' ElriVo.xml beside the executable when the form loads, and written back to the same keys when it
' closes. Color1 and Color2 carry the chosen colors from the color pickers to the closing save.
' Button enablement switches between a browse mode and an edit mode.
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Imports System.Reflection

Partial Public Class DebitosProveedoresTorvelix
    Inherits System.Windows.Forms.Form


#Region "Controles comunes"
    'MANEJO DE COLORES GENERAL
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints at once so the background gradient shows the newly picked color.
        Me.Refresh()
        ' Color names are stored as strings because Closing writes them into the settings file and
        ' Configuraciones reads them back with LeerColor, which also accepts hex ARGB names.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints a diagonal gradient from the top-left color to the bottom-right color over the whole
    ''' client area, instead of calling the base background paint.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim aBrush As System.Drawing.Brush
        ' A minimized form has a zero-size client rectangle, and LinearGradientBrush rejects an
        ' empty rectangle. The empty Catch lets that paint pass without drawing anything.
        Try
            aBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(aBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not aBrush Is Nothing Then aBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched to ClientRectangle, so a full Refresh is needed on resize. Without
    ''' it, only the newly exposed strips would repaint, with a gradient computed for the new size.
    ''' </summary>
    Private Sub DebitosProveedores_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Applies saved settings from the configuration/Usuario section: a "DebitosProveedores" value
    ''' of "1" maximizes the form, and any other value restores it. The two color keys go through
    ''' LeerColor. Keys that are absent leave the current state unchanged. A missing file or
    ''' malformed XML makes Load throw, and nothing here catches it. An add element without a key or
    ''' value attribute gives Nothing from GetNamedItem and fails on .Value.
    ''' </summary>
    Public Sub Configuraciones()
        ' The settings file is located next to the running assembly, not in the working directory.
        Dim strRutaEx As [String] = Assembly.GetExecutingAssembly().Location
        Dim strRutaDir As [String] = strRutaEx
        strRutaDir = Path.GetDirectoryName(strRutaEx)
        Dim fichero As New FileInfo(strRutaDir + "\ElriVo.xml")

        Dim objDoc As New XmlDocument()

        objDoc.Load(fichero.FullName)

        Dim objNode As XmlNode
        For Each objNode In objDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                If objNode.Attributes.GetNamedItem("key").Value = "DebitosProveedores" Then
                    If objNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If objNode.Attributes.GetNamedItem("key").Value = "DebitosProveedoresColor1" Then
                    Me.TopLeftColor.Color = LeerColor(objNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If objNode.Attributes.GetNamedItem("key").Value = "DebitosProveedoresColor2" Then
                    Me.BottomRightColor.Color = LeerColor(objNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Writes the current window state and Color1/Color2 back into ElriVo.xml before the form
    ''' closes. Only existing add elements with matching keys are updated, so a key missing from the
    ''' file is never created. The whole document is then saved over the same file.
    ''' </summary>
    Private Sub DebitosProveedores_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim strRutaEx As [String] = Assembly.GetExecutingAssembly().Location
        Dim strRutaDir As [String] = strRutaEx
        strRutaDir = Path.GetDirectoryName(strRutaEx)
        Dim fichero As New FileInfo(strRutaDir + "\ElriVo.xml")

        Dim objDoc As New XmlDocument()

        objDoc.Load(fichero.FullName)

        Dim objNode As XmlNode
        For Each objNode In objDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                If objNode.Attributes.GetNamedItem("key").Value = "DebitosProveedores" Then
                    ' Only Maximized stores "1". A minimized form is stored as "0" and reopens in
                    ' Normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        objNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        objNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If objNode.Attributes.GetNamedItem("key").Value = "DebitosProveedoresColor1" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If objNode.Attributes.GetNamedItem("key").Value = "DebitosProveedoresColor2" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        objDoc.Save(fichero.FullName)
    End Sub

    ''' <summary>
    ''' Styles each direct child of elControl and attaches Salir to its KeyPress. Children nested
    ''' inside groups or panels are not visited. Types are matched by exact runtime type name, so a
    ''' derived control with another name gets only the KeyPress handler. Calling this twice on the
    ''' same container attaches Salir twice.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sFun As New Funcion.Funcion
        ' Each size adds a quarter point to the configured base. For example, a TAMANO1 of 8 gives
        ' an 8.25-point font.
        Dim tam1 As Single = Principal.TAMANO1 + 0.25
        Dim tam2 As Single = Principal.TAMANO2 + 0.25
        Dim tam3 As Single = Principal.TAMANO3 + 0.25
        Dim tam4 As Single = Principal.TAMANO4 + 0.25
        Dim an As Control
        For Each an In elControl.Controls
            AddHandler an.KeyPress, AddressOf Salir
            ' Input controls (text, radio, combo and the two custom field types) take size tam1
            ' and color CONCOLOR1.
            If an.GetType.Name = "TextBox" Or an.GetType.Name = "RadioButton" Or an.GetType.Name = "TxtConta" Or an.GetType.Name = "ComboBox" Or an.GetType.Name = "TxtMoneda" Then
                an.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                an.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sFun.ColorRed(Principal.CONCOLOR1), Byte), Integer), CType(CType(sFun.ColorGreen(Principal.CONCOLOR1), Byte), Integer), CType(CType(sFun.ColorBlue(Principal.CONCOLOR1), Byte), Integer))
            End If
            ' Labels and containers use tam2/CONCOLOR2. Check boxes use tam1 with CONCOLOR4.
            ' Buttons use tam3/CONCOLOR3. tam4 is computed but no branch uses it.
            If an.GetType.Name = "Label" Or an.GetType.Name = "GroupBox" Or an.GetType.Name = "Panel" Then
                an.Font = New Font("Microsoft Sans Serif", tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                an.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sFun.ColorRed(Principal.CONCOLOR2), Byte), Integer), CType(CType(sFun.ColorGreen(Principal.CONCOLOR2), Byte), Integer), CType(CType(sFun.ColorBlue(Principal.CONCOLOR2), Byte), Integer))
            End If
            If an.GetType.Name = "CheckBox" Then
                an.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                an.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sFun.ColorRed(Principal.CONCOLOR4), Byte), Integer), CType(CType(sFun.ColorGreen(Principal.CONCOLOR4), Byte), Integer), CType(CType(sFun.ColorBlue(Principal.CONCOLOR4), Byte), Integer))
            End If
            If an.GetType.Name = "Button" Then
                an.Font = New Font("Microsoft Sans Serif", tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                an.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sFun.ColorRed(Principal.CONCOLOR3), Byte), Integer), CType(CType(sFun.ColorGreen(Principal.CONCOLOR3), Byte), Integer), CType(CType(sFun.ColorBlue(Principal.CONCOLOR3), Byte), Integer))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes the form when Escape is typed in any control that AsignarEventos reached. The Escape
    ''' character code 27 equals Keys.Escape, so comparing the Asc value with the enum works.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim key As Short = Asc(e.KeyChar)
        If key = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub
    'FIN CONTROLES COMUNES
#End Region

#Region "Funciones propias del formulario"

    ''' <summary>
    ''' Browse mode: navigation, search, new, modify and delete are enabled, and Grabar and Cancelar
    ''' are disabled. DeshabilitarBotones sets the same ten buttons to the opposite states.
    ''' </summary>
    Public Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub

    Public Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdModificar.Enabled = False
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs only while the CargarDatos flag is True. It reloads the company's records, binds them
    ''' to the grid and the detail fields, and then clears the flag, so repeated calls do nothing
    ''' until the flag is set again.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos = True Then
            dsRecorrer.Clear()
            dsRecorrer = sentDebitosProveedores.DsRecorrerCodigo(Principal.EmpCodigo)
            DgCuotas.DataSource = dsRecorrer
            AsignarDataBinds(dsRecorrer)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. Amount and text fields are emptied or set to their defaults
    ''' (TextBox9 to 5, several amounts to 0). Crédito is selected. Workflow flags return to their
    ''' starting values, and CargarFormaPago becomes 3.
    ''' </summary>
    Public Sub limpiar()
        mIVA = New DataTable
        mIVA.Rows.Clear()
        TextBox8.Text = 0
        TextBox9.Text = 5
        TextBox17.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        Fecha1.Text = ""
        Fecha2.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        TextBox25.Text = ""
        TextBox1.Text = ""
        TextBox12.Text = ""
        TextBox14.Text = ""
        TextBox7.Text = ""
        Label9.Text = ""
        Label10.Text = ""
        Label11.Text = ""
        Label16.Text = ""
        Label17.Text = ""
        Label29.Text = ""
        Label21.Text = ""
        Label62.Text = ""
        TxtMoneda4.Visible = False
        TxtMoneda5.Visible = False
        TextBox10.Visible = False
        TextBox5.ReadOnly = False

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda14.Text = ""
        TxtMoneda29.Text = 0
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda15.Text = ""
        TxtMoneda17.Text = ""
        TextBox8.Visible = True
        TextBox9.Visible = False
        TxtMoneda16.Text = ""
        TxtMoneda4.Text = 0
        TxtMoneda5.Text = 0
        TxtMoneda25.Text = 0
        NumericUpDown1.Value = 0

        TextBox22.Text = ""
        ' Removing the bindings detaches these fields from the dataset's current row. Without
        ' this, typing a new entry would overwrite the row that was last shown.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda13.DataBindings.Clear()
        TxtMoneda14.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox13.DataBindings.Clear()
        TxtMoneda16.DataBindings.Clear()

        RadioButton1.Checked = False
        RadioButton2.Checked = True
        TextBox8.Visible = False

        CargarFormaPago = 3
        modificaPagos = 0

        ' Focus goes to cmdNuevo, so the next Enter or Space starts a new record.
        cmdNuevo.Focus()
        TipoUsuario = 0
        TieneCheque = 0
        GeneradoEnCaja = 0
        TextBox13.ReadOnly = True
        GenerarRetencion = 0
    End Sub

    ''' <summary>
    ''' Sets captions, tooltips, decimal places and the bold highlight fonts. TxtMoneda25 takes
    ''' whatever candecimales holds at the time of the call. DecimalMoneda later recomputes that
    ''' value from the selected currency.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Sucursal"
        Label2.Text = "Proveedor"
        Label3.Text = "Tipo Comprobante"
        Label4.Text = "Moneda"
        Label5.Text = "Responsable"
        Label6.Text = "Número"
        Label7.Text = "Fecha"
        Label20.Text = "Responsable de Gasto"
        Label28.Text = "Centro de Costo"
        Label14.Text = "Cotización"
        Label19.Text = "Total Exenta"
        Label8.Text = "Total Gravada"
        Label13.Text = "Descuento"
        Label12.Text = "Iva"
        Label18.Text = "Total Factura"
        Label24.Text = "Cuota"
        Label25.Text = "Importe"
        Label26.Text = "Vencimiento"
        Label27.Text = "Total"
        RadioButton1.Text = "Contado"
        RadioButton2.Text = "Crédito"
        Label30.Text = "Nº Orden de Pago"
        Label35.Text = "Observación"
        Label15.Text = "Fecha de Pago"

        ' The saldo group caption includes the primary currency name, but the group itself is
        ' hidden at the end of this method.
        GroupBox8.Text = "Saldo (" & Principal.MONEDA1 & ")"
        TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda6.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda7.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda8.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda13.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda14.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda16.TxtMonedaDecimales = 0
        TxtMoneda25.TxtMonedaDecimales = candecimales
        TxtMoneda11.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda12.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda15.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda17.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE

        Tool.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(cmdModificar, "Modifica un registro")
        Tool.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(cmdBuscar, "Busca registros")
        Label6.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox6.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox6.ForeColor = Color.IndianRed

        Label30.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TextBox13.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TextBox13.ForeColor = Color.IndianRed

        Label62.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label62.ForeColor = Color.IndianRed
        GroupBox8.Visible = False
        TextBox11.Visible = False
        TextBox13.ReadOnly = True
    End Sub

    ''' <summary>
    ''' The order matters. AsignarEventos runs before Texto so that Texto's bold fonts on the number
    ''' and order fields replace the generic styling. Configuraciones runs late so the saved window
    ''' state is applied after the field setup.
    ''' </summary>
    Private Sub DebitosProveedores_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        ' A Tag of 1 opens the form directly in entry mode. It builds the working tables and
        ' defaults, and Cancelar is also disabled, so the only way out of entry is to save or
        ' close. Any other Tag loads and browses existing records.
        If Me.Tag <> 1 Then
            limpiar()
            VerificarDatos()
            HabilitarBotones()
        Else
            DeshabilitarBotones()
            cmdCancelar.Enabled = False
            MakeDataStyleCobranza()
            CentroCostoPredeterminada()
            TipoGastoPredeterminado()
            MakeTableFormaPago()
            MakeTableCheque()
            MakeTableTarjeta()
            MakeTableNotaCredito()
            MakeTableRetencion()
            MakeTableTipoGasto()
            cmdGrabar.Text = "&Grabar"
            TextBox9.Text = 5
        End If
        MoverLinea(Me, False)
        Configuraciones()
        Principal.CargarVentasConfig()
    End Sub


    ''' <summary>
    ''' Sets decimal places from two sources. TxtMoneda1 and TxtMoneda2 follow the company's
    ''' default-decimals setting. The other amount fields follow the DECIMALES column of the MONEDA
    ''' row whose NUMMONEDA matches TextBox4. All bindings are cleared here, so these fields stop
    ''' following the dataset until they are bound again.
    ''' </summary>
    Public Sub DecimalMoneda()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        If sentDebitosProveedores.DecimalPredeterminada(Principal.EmpCodigo) = True Then
            TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Else
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
        End If

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda13.DataBindings.Clear()
        TxtMoneda14.DataBindings.Clear()
        TxtMoneda16.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()

        decimales = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox4.Text.Trim, Principal.EmpCodigo)
        ' Any nonzero DECIMALES value selects the configured importe precision rather than its own
        ' count. For example, a currency row with 0 gives whole amounts, and one with 1 gives
        ' CANDECIMALESIMPORTE places.
        If decimales = 0 Then
            candecimales = 0
        Else
            candecimales = Principal.CANDECIMALESIMPORTE
        End If

        TxtMoneda6.TxtMonedaDecimales = candecimales
        TxtMoneda7.TxtMonedaDecimales = candecimales
        TxtMoneda3.TxtMonedaDecimales = candecimales
        TxtMoneda8.TxtMonedaDecimales = candecimales
        TxtMoneda9.TxtMonedaDecimales = candecimales
        TxtMoneda10.TxtMonedaDecimales = candecimales
        TxtMoneda13.TxtMonedaDecimales = candecimales
        TxtMoneda14.TxtMonedaDecimales = candecimales
        ' TxtMoneda16 always stays at zero decimals, whatever the currency.
        TxtMoneda16.TxtMonedaDecimales = 0
        TxtMoneda25.TxtMonedaDecimales = candecimales
        TxtMoneda15.TxtMonedaDecimales = candecimales
        TxtMoneda17.TxtMonedaDecimales = candecimales
    End Sub


#End Region

#Region "Funciones generales de botones"



    ''' <summary>
    ''' Builds today's date as day/month/four-digit year, with day and month zero-padded. The slash
    ''' is concatenated rather than put in the format string, so the separator is "/" under any
    ''' culture.
    ''' </summary>
    Private Function funFecha() As String
        Dim sfecha As String = ""

        sfecha = Format(Now, "dd")
        sfecha = sfecha & "/" & Format(Now, "MM")
        sfecha = sfecha & "/" & Format(Now, "yyyy")
        Return sfecha
    End Function


#End Region

End Class
