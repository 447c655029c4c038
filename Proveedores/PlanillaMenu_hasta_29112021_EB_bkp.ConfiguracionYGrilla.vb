' Manages the form's look, its saved window settings and an in-memory grid of detail lines. On
' load the form styles and wires its direct child controls, resets fields and buttons, then reads
' its maximised state and gradient colours from an XML settings file beside the executing
' assembly. On closing it writes those values back into the same nodes. The table detPlanilla
' holds the detail lines, and its Lin column is the one-based position that Linea indexes.
' CargarLinea sets EstadoDetalle to 2 so that MakeDataSet overwrites the line at Linea instead of
' appending, and the grid style from MakeDataStyle is rebuilt on every resize because one column
' width follows the form width.
Imports System.Xml

Partial Public Class PlanillaMenu_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

#Region "Eventos"

    ''' <summary>
    ''' Attached to the form and to each direct child, so whichever of them has focus receives the
    ''' key. Only character code 27 (Escape) closes the form, and closing in turn raises _Closing,
    ''' which saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Refreshes first so OnPaintBackground repaints with the new gradient ends, then keeps the
    ''' colour names in Color1 and Color2 for _Closing to write to the settings file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' Any error while building or filling the brush, such as a zero-sized client rectangle when
    ''' minimised, is ignored so painting never throws. The Finally block disposes the brush either
    ''' way.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim gradientBrush As Brush = Nothing
        Try
            gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(gradientBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not gradientBrush Is Nothing Then gradientBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Applies this form's saved settings from the configuration/Usuario section of the XML file in
    ''' the assembly's folder. Entries are add elements matched by key against the form's Name, and
    ''' a value of "1" maximises while any other value restores normal size. Only keys present in
    ''' the file are applied, so a missing entry leaves the designer values in place. A missing
    ''' file, section or key/value attribute raises an exception to the caller.
    ''' </summary>
    Private Sub Configuraciones()
        Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim LocAssembly As String = oAssembly.Location
        Dim Loc As String = LocAssembly
        Loc = System.IO.Path.GetDirectoryName(LocAssembly)
        Dim fInfo As New System.IO.FileInfo(Loc & "\ElriVo.xml")
        Dim unNodo As XmlNode
        ''''''''''creo el XmlDocument doc
        Dim doc As Xml.XmlDocument
        doc = New Xml.XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities that the file may
        ' reference.
        doc.XmlResolver = Nothing
        doc.Load(fInfo.FullName)
        ' Indexing by element name gives the first child with that name, and iterating it walks
        ' every child node, including comments and text, which is why only nodes named add are
        ' examined.
        For Each unNodo In doc("configuration")("Usuario")
            If unNodo.Name = "add" Then
                ' Each node is tested against all three keys independently, so the order of
                ' entries in the file does not matter.
                If unNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If unNodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' Keys Name & "Color1" and Name & "Color2" hold the gradient colour names, or the
                ' ARGB hex value for a colour without a name.
                If unNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = LeerColor(unNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If unNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = LeerColor(unNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Runs as the form closes and mirrors Configuraciones. It rewrites the value of the same three
    ''' add entries with the current maximised flag ("1" or "0") and with Color1 and Color2, then
    ''' saves the whole document over the file. Entries that are absent are not created, so only
    ''' keys already in the file are persisted. Color1 and Color2 are assigned in ColorChanged.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim LocAssembly As String = oAssembly.Location
        Dim Loc As String = LocAssembly
        Loc = System.IO.Path.GetDirectoryName(LocAssembly)
        Dim fInfo As New System.IO.FileInfo(Loc & "\ElriVo.xml")
        Dim unNodo As XmlNode
        ''''''''''creo el XmlDocument doc
        Dim doc As Xml.XmlDocument
        doc = New Xml.XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(fInfo.FullName)
        For Each unNodo In doc("configuration")("Usuario")
            If unNodo.Name = "add" Then
                If unNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        unNodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        unNodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If unNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    unNodo.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If unNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    unNodo.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If
        Next
        ' Overwrites the file in place; a failure here, for example a read-only file, propagates
        ' out of the Closing handler.
        doc.Save(fInfo.FullName)
    End Sub

    ''' <summary>
    ''' Styles the direct children of the given control and hooks Salir to each one's KeyPress. Type
    ''' names are compared as plain strings, so a control is styled only when its runtime class name
    ''' is exactly one of those listed. The loop does not recurse, so controls nested inside panels
    ''' or group boxes are not visited. Inputs and grids get Tamano with CONCOLOR1, labels and group
    ''' boxes get Tamano2 with CONCOLOR2, check boxes get Tamano with CONCOLOR4, and buttons get
    ''' Tamano3 with CONCOLOR3.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Funcion As New Funcion.Funcion
        Dim elControl2 As Control
        Dim Tamano, Tamano2, Tamano3, Tamano4 As Single
        ' Each configured size grows by a quarter point; for example, a TAMANO1 of 8 gives 8.25
        ' pt.
        Tamano = Principal.TAMANO1 + 0.25
        Tamano2 = Principal.TAMANO2 + 0.25
        Tamano3 = Principal.TAMANO3 + 0.25
        Tamano4 = Principal.TAMANO4 + 0.25
        For Each elControl2 In elControl.Controls
            AddHandler elControl2.KeyPress, AddressOf Salir
            If elControl2.GetType.Name = "TextBox" Or elControl2.GetType.Name = "RadioButton" Or elControl2.GetType.Name = "TxtConta" Or elControl2.GetType.Name = "ComboBox" Or elControl2.GetType.Name = "TxtMoneda" Or elControl2.GetType.Name = "DataGrid" Then
                elControl2.Font = New Font("Microsoft Sans Serif", Tamano, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The three-argument FromArgb gives an opaque colour and throws if any component
                ' falls outside 0 to 255.
                elControl2.ForeColor = System.Drawing.Color.FromArgb(CInt(Funcion.ColorRed(Principal.CONCOLOR1)), CInt(Funcion.ColorGreen(Principal.CONCOLOR1)), CInt(Funcion.ColorBlue(Principal.CONCOLOR1)))
            End If
            If elControl2.GetType.Name = "Label" Or elControl2.GetType.Name = "GroupBox" Then
                elControl2.Font = New Font("Microsoft Sans Serif", Tamano2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elControl2.ForeColor = System.Drawing.Color.FromArgb(CInt(Funcion.ColorRed(Principal.CONCOLOR2)), CInt(Funcion.ColorGreen(Principal.CONCOLOR2)), CInt(Funcion.ColorBlue(Principal.CONCOLOR2)))
            End If
            If elControl2.GetType.Name = "CheckBox" Then
                elControl2.Font = New Font("Microsoft Sans Serif", Tamano, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elControl2.ForeColor = System.Drawing.Color.FromArgb(CInt(Funcion.ColorRed(Principal.CONCOLOR4)), CInt(Funcion.ColorGreen(Principal.CONCOLOR4)), CInt(Funcion.ColorBlue(Principal.CONCOLOR4)))
            End If
            If elControl2.GetType.Name = "Button" Then
                elControl2.Font = New Font("Microsoft Sans Serif", Tamano3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elControl2.ForeColor = System.Drawing.Color.FromArgb(CInt(Funcion.ColorRed(Principal.CONCOLOR3)), CInt(Funcion.ColorGreen(Principal.CONCOLOR3)), CInt(Funcion.ColorBlue(Principal.CONCOLOR3)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The text "0" means nothing is shown; any other text configures the popup to appear by itself
    ''' and fade out automatically.
    ''' </summary>
    Private Sub Mensajes(ByVal Mensajes_desplegar As String)
        If Not Mensajes_desplegar = "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = Mensajes_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Re-lays out the form and rebuilds the grid style, because the invoice-number column width is
    ''' derived from Me.Width. Any error while rebuilding the style is ignored so that resizing
    ''' never fails.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        MoverLinea(Me, False)
        Try
            MakeDataStyle()
        Catch ex As Exception
        End Try
        Me.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Returns the header and detail to an empty state. It clears inputs and zeroes the Tag ids on
    ''' TextBox3 and on the form. It then drops the grid styles and data source and empties
    ''' detPlanilla's rows while keeping its columns. EstadoDetalle goes back to 0 so the next
    ''' MakeDataSet appends, and TextBox3 and TextBox17 become editable again. detPlanilla must
    ''' already exist when this runs, because its Rows are cleared.
    ''' </summary>
    Public Sub limpiar()
        ''''''''''Limpiamos los campos 
        actualizaDetalle = True
        TextBox3.Text = ""
        TextBox3.Tag = 0
        Textbox4.Text = ""
        Fecha2.ResetText()
        TextBox6.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TextBox17.Text = ""
        Me.Tag = 0

        ' The grid style removed here is added back by MakeDataStyle, which _Resize calls.
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        detPlanilla.Rows.Clear()
        EstadoDetalle = 0
        Label31.Text = ""
        Label20.Text = ""
        Label21.Text = ""
        ''''''limpiamos el detalle de planilla
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda12.Text = ""
        cmdGrabar.Text = ""
        TextBox17.ReadOnly = False
        TextBox3.ReadOnly = False

        limpiarDetalle()
    End Sub

    ''' <summary>
    ''' Detaches the header fields, labels and the form itself from their data sources, so they can
    ''' be rebound to another record or edited without writing back.
    ''' </summary>
    Public Sub LimpiarDatabinds()
        ''''''''''Desasignamos de databinding los campos
        TextBox3.DataBindings.Clear()
        Textbox4.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()

        Label31.DataBindings.Clear()
        Label20.DataBindings.Clear()
        Label21.DataBindings.Clear()

        Me.DataBindings.Clear()

        TextBox17.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Resets only the line being typed and leaves the header and the rows of detPlanilla
    ''' untouched, which is why agregarNuevoDetalle can reuse it between lines.
    ''' </summary>
    Private Sub limpiarDetalle()
        ''limpiamos la parte del detalle de planillas
        Volcar2.SendToBack()
        Borrar2.SendToBack()
        TextBox9.Text = ""
        TextBox9.Tag = 0
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda3.ReadOnly = False
        ' Set to -1 here, not to 0.
        CuotaMinimaSinPagar = -1
    End Sub

    ''' <summary>
    ''' Creates empty dtCodigo and dtDescripcion tables and sets captions and larger bold fonts.
    ''' PlanillaMenu_Load runs it after AsignarEventos, so these fonts and colours override the
    ''' generic styling on the same controls.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        ''Textos anexos
        Label32.Text = "Sucursal*"
        Label2.Text = "Tipo de Comprobante*"
        Label3.Text = "Numero"
        Label4.Text = "Fecha*"
        Label5.Text = "Moneda*"
        Label6.Text = "Cotizacion 1"
        Label7.Text = "Cotizacion 2"

        Label23.Text = "Desde Nro.*"
        Label16.Text = "Hasta Nro.*"

        Label3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Textbox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Textbox4.ForeColor = Color.IndianRed

        Label14.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label15.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label18.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)


        TxtMoneda8.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda8.ForeColor = Color.Blue
        TxtMoneda9.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda9.ForeColor = Color.Blue
        TxtMoneda12.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda12.ForeColor = Color.Blue

        AddHandler KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Browsing state: new, modify, save and cancel are off, while delete, search and the four
    ''' navigation buttons are on; Volcar2 is hidden and Borrar2 is shown.
    ''' </summary>
    Public Sub HabilitarBotones()

        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True

        Volcar2.Visible = False
        Borrar2.Visible = True

    End Sub

    ''' <summary>
    ''' Editing state, the reverse of HabilitarBotones for most commands: among them only save and
    ''' cancel are enabled, and both Volcar2 and Borrar2 are visible. cmdNuevo and cmdModificar are
    ''' disabled in both states.
    ''' </summary>
    Public Sub DeshabilitarBotones()

        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False

        Volcar2.Visible = True
        Borrar2.Visible = True

    End Sub

    ''' <summary>
    ''' The order of steps matters. Controls are styled before Texto applies its specific fonts, and
    ''' fields are cleared before Configuraciones applies the saved window state and colours.
    ''' CargarDatos is set to True just before VerificarDatos runs.
    ''' </summary>
    Private Sub PlanillaMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Panel1.Visible = False
        Panel3.Visible = False
        HabilitarBotones()
        Texto()
        limpiar()
        MoverLinea(Me, False)
        Configuraciones()
        CargarDatos = True
        VerificarDatos()
        Me.cmdNuevo.Focus()
        Dim cBDSystem As String, cs As String
    End Sub

#Region "Creacion del DataSet"

    ''' <summary>
    ''' Defines the detail table. Its name, Planilla, is what the MappingName in MakeDataStyle
    ''' targets, so renaming one requires renaming the other. Lin and CodCompra are Long, while the
    ''' amounts, instalment and percentage are strings copied as typed from the money fields.
    ''' </summary>
    Private Sub MakeTable()
        detPlanilla = New DataTable("Planilla")
        ' crear columnas
        Dim LinCol As DataColumn = New DataColumn("Lin", GetType(Long))
        Dim CodComCol As DataColumn = New DataColumn("CodCompra", GetType(Long))
        Dim NumComCol As DataColumn = New DataColumn("NumCompra", GetType(String))
        Dim ProvedorCol As DataColumn = New DataColumn("Proveedor", GetType(String))
        Dim CutoCol As DataColumn = New DataColumn("Cuota", GetType(String))
        Dim RetenCol As DataColumn = New DataColumn("Reten", GetType(String))
        Dim ImporteCol As DataColumn = New DataColumn("ImporteCuota", GetType(String))
        Dim ImporteRetCol As DataColumn = New DataColumn("ImporteRetencion", GetType(String))
        Dim TotalCol As DataColumn = New DataColumn("Saldo", GetType(String))
        Dim CodProveedor As DataColumn = New DataColumn("Codproveedor", GetType(String))
        ' agregar las columnas al data table
        detPlanilla.Columns.Add(LinCol)
        detPlanilla.Columns.Add(CodComCol)
        detPlanilla.Columns.Add(NumComCol)
        detPlanilla.Columns.Add(ProvedorCol)
        detPlanilla.Columns.Add(CutoCol)
        detPlanilla.Columns.Add(RetenCol)
        detPlanilla.Columns.Add(ImporteCol)
        detPlanilla.Columns.Add(ImporteRetCol)
        detPlanilla.Columns.Add(TotalCol)
        detPlanilla.Columns.Add(CodProveedor)
    End Sub

    ''' <summary>
    ''' Builds the Debitos schema: Lin and the three codes are Long, and the dates, bank, account,
    ''' cheque number, amount and supplier columns are strings.
    ''' </summary>
    Private Sub MakeTableDebitos()
        detDebitos = New DataTable("Debitos")
        ' crear columnas
        Dim LinCol As DataColumn = New DataColumn("Lin", GetType(Long))
        Dim CodigoBanco As DataColumn = New DataColumn("CodBanco", GetType(Long))
        Dim CodigoTipoCheque As DataColumn = New DataColumn("CodTipoCheque", GetType(Long))
        Dim CodigoTipoDebito As DataColumn = New DataColumn("CodTipoDebito", GetType(Long))
        Dim FechaCol As DataColumn = New DataColumn("Fecha", GetType(String))
        Dim FechaVencimiento As DataColumn = New DataColumn("FechaVencimiento", GetType(String))
        Dim BancoCol As DataColumn = New DataColumn("Banco", GetType(String))
        Dim CtaCol As DataColumn = New DataColumn("Cuenta", GetType(String))
        Dim NroCheque As DataColumn = New DataColumn("NroCheque", GetType(String))
        Dim ImportePlanilla As DataColumn = New DataColumn("ImporteCheque", GetType(String))
        Dim CodProveedor As DataColumn = New DataColumn("codproveedor", GetType(String))
        Dim NomProveedor As DataColumn = New DataColumn("PROVEEDOR", GetType(String))

        ' agregar las columnas al data table
        detDebitos.Columns.Add(LinCol)
        detDebitos.Columns.Add(CodigoBanco)
        detDebitos.Columns.Add(CodigoTipoCheque)
        detDebitos.Columns.Add(CodigoTipoDebito)
        detDebitos.Columns.Add(FechaCol)
        detDebitos.Columns.Add(FechaVencimiento)
        detDebitos.Columns.Add(BancoCol)
        detDebitos.Columns.Add(CtaCol)
        detDebitos.Columns.Add(NroCheque)
        detDebitos.Columns.Add(ImportePlanilla)
        detDebitos.Columns.Add(CodProveedor)
        detDebitos.Columns.Add(NomProveedor)

    End Sub

    ''' <summary>
    ''' With EstadoDetalle at 2 (set by CargarLinea), it overwrites row Linea - 1, because Lin is
    ''' one-based, then resets Linea and EstadoDetalle to 0 so the next call appends. Otherwise it
    ''' appends a row: with 3 rows, nroLinea is 4 and the new row at index 3 is filled. In both
    ''' cases MakeTotales runs afterwards.
    ''' </summary>
    Private Sub MakeDataSet() '' Muestra en el detalle de planillas la linea modificada o la nueva linea cargada
        If EstadoDetalle = 2 Then
            ' Linea must lie between 1 and the row count, or the Rows indexer throws.
            detPlanilla.Rows(Linea - 1)("CodCompra") = TextBox9.Tag
            ' DataRow lookup by column name is case-insensitive when there is no exact match, so
            ' Numcompra and proveedor reach NumCompra and Proveedor.
            detPlanilla.Rows(Linea - 1)("Numcompra") = TextBox9.Text
            detPlanilla.Rows(Linea - 1)("Codproveedor") = TextBox1.Tag
            detPlanilla.Rows(Linea - 1)("proveedor") = TextBox1.Text
            detPlanilla.Rows(Linea - 1)("Codproveedor") = TextBox1.Tag
            detPlanilla.Rows(Linea - 1)("Cuota") = TxtMoneda3.Text
            detPlanilla.Rows(Linea - 1)("Reten") = TxtMoneda7.Text
            detPlanilla.Rows(Linea - 1)("ImporteCuota") = TxtMoneda4.Text
            detPlanilla.Rows(Linea - 1)("ImporteRetencion") = TxtMoneda6.Text
            detPlanilla.Rows(Linea - 1)("Saldo") = TxtMoneda5.Text
            Linea = 0
            EstadoDetalle = 0
        Else
            Dim regNewDet As DataRow
            Dim nroLinea As Integer

            nroLinea = detPlanilla.Rows.Count + 1
            regNewDet = detPlanilla.NewRow()
            regNewDet("Lin") = nroLinea
            detPlanilla.Rows.Add(regNewDet)
            detPlanilla.Rows(nroLinea - 1)("CodCompra") = TextBox9.Tag
            detPlanilla.Rows(nroLinea - 1)("Numcompra") = TextBox9.Text
            detPlanilla.Rows(nroLinea - 1)("Codproveedor") = TextBox1.Tag
            detPlanilla.Rows(nroLinea - 1)("proveedor") = TextBox1.Text
            detPlanilla.Rows(nroLinea - 1)("Cuota") = TxtMoneda3.Text
            detPlanilla.Rows(nroLinea - 1)("Reten") = TxtMoneda7.Text
            detPlanilla.Rows(nroLinea - 1)("ImporteCuota") = TxtMoneda4.Text
            detPlanilla.Rows(nroLinea - 1)("ImporteRetencion") = TxtMoneda6.Text
            detPlanilla.Rows(nroLinea - 1)("Saldo") = TxtMoneda5.Text
        End If
        MakeTotales()
    End Sub

    ''' <summary>
    ''' Only Lin, NumCompra, Proveedor, Cuota, Reten, ImporteCuota and ImporteRetencion get column
    ''' styles, so the grid does not show Saldo, CodCompra or Codproveedor. The invoice column takes
    ''' the width left after a fixed 790; for a form 1200 wide it gets 410.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim tbStylePlanilla As DataGridTableStyle

        '''''''''creamos el table style
        tbStylePlanilla = New DataGridTableStyle
        tbStylePlanilla.MappingName = "Planilla"
        'then sets the alternating backcolor 
        tbStylePlanilla.AlternatingBackColor = Color.LightGray
        tbStylePlanilla.AllowSorting = False

        ' crea los ColumnStyle.
        Dim CSLin As DataGridTextBoxColumn
        CSLin = New DataGridTextBoxColumn
        CSLin.MappingName = "Lin"
        CSLin.HeaderText = "Nº"
        CSLin.Width = 40
        tbStylePlanilla.GridColumnStyles.Add(CSLin)

        ' crea los ColumnStyle.
        Dim CSNumFac As DataGridTextBoxColumn
        CSNumFac = New DataGridTextBoxColumn
        CSNumFac.MappingName = "NumCompra"
        CSNumFac.HeaderText = "Factura Nro."
        CSNumFac.Width = Me.Width - 790
        tbStylePlanilla.GridColumnStyles.Add(CSNumFac)

        ' crea los ColumnStyle.
        Dim CSProveedor As DataGridTextBoxColumn
        CSProveedor = New DataGridTextBoxColumn
        CSProveedor.MappingName = "Proveedor"
        CSProveedor.HeaderText = "Proveedor"
        CSProveedor.Width = 250
        tbStylePlanilla.GridColumnStyles.Add(CSProveedor)

        ' crea los ColumnStyle.
        Dim CSNroCuota As DataGridTextBoxColumn
        CSNroCuota = New DataGridTextBoxColumn
        CSNroCuota.MappingName = "Cuota"
        CSNroCuota.HeaderText = "Nro. Cuota"
        CSNroCuota.Width = 75
        tbStylePlanilla.GridColumnStyles.Add(CSNroCuota)

        ' crea los ColumnStyle.
        Dim CSReten As DataGridTextBoxColumn
        CSReten = New DataGridTextBoxColumn
        CSReten.MappingName = "Reten"
        CSReten.HeaderText = "% Reten."
        CSReten.Width = 75
        tbStylePlanilla.GridColumnStyles.Add(CSReten)

        ' crea los ColumnStyle.
        Dim CSImporteCuota As DataGridTextBoxColumn
        CSImporteCuota = New DataGridTextBoxColumn
        CSImporteCuota.MappingName = "ImporteCuota"
        CSImporteCuota.HeaderText = "Importe Cuota"
        CSImporteCuota.Width = 125
        tbStylePlanilla.GridColumnStyles.Add(CSImporteCuota)

        ' crea los ColumnStyle.
        Dim CSImporteRetencion As DataGridTextBoxColumn
        CSImporteRetencion = New DataGridTextBoxColumn
        CSImporteRetencion.MappingName = "ImporteRetencion"
        CSImporteRetencion.HeaderText = "Importe Retencion"
        CSImporteRetencion.Width = 125
        tbStylePlanilla.GridColumnStyles.Add(CSImporteRetencion)

        'agrego el DataGridTableStyle al DataGrid
        tbStylePlanilla.SelectionBackColor = Color.PaleGreen
        ' The grid cannot be edited directly; lines change only through the entry fields and
        ' MakeDataSet.
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(tbStylePlanilla)

    End Sub

    ''' <summary>
    ''' Prepares for typing another line: clears only the entry fields and puts the cursor in
    ''' TextBox9.
    ''' </summary>
    Public Sub agregarNuevoDetalle()
        limpiarDetalle()
        TextBox9.Focus()
    End Sub


    ''' <summary>
    ''' Copies row Linea - 1 back into the entry fields for editing and sets EstadoDetalle to 2, so
    ''' the next MakeDataSet replaces that row instead of appending a new one. Linea must already
    ''' point at an existing row.
    ''' </summary>
    Private Sub CargarLinea()
        TextBox9.Tag = detPlanilla.Rows(Linea - 1)("CodCompra")
        TextBox9.Text = detPlanilla.Rows(Linea - 1)("NumCompra")
        TxtMoneda3.Text = detPlanilla.Rows(Linea - 1)("Cuota")
        TxtMoneda4.Text = detPlanilla.Rows(Linea - 1)("ImporteCuota")
        TxtMoneda5.Text = detPlanilla.Rows(Linea - 1)("Saldo")
        TxtMoneda6.Text = detPlanilla.Rows(Linea - 1)("ImporteRetencion")
        TxtMoneda7.Text = detPlanilla.Rows(Linea - 1)("Reten")
        TextBox1.Tag = detPlanilla.Rows(Linea - 1)("codproveedor")
        TextBox1.Text = detPlanilla.Rows(Linea - 1)("PROVEEDOR")

        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)

        TextBox9.Focus()

        EstadoDetalle = 2 ''''''estado 2 indica que hay que modificar el detalle en la lista de lista planilla

    End Sub

#End Region

End Class
