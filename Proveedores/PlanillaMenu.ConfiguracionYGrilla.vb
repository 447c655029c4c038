' Builds the supplier payment sheet form: its per-user window settings, painted gradient
' background, control styling, detail grid and detail editing helpers. Window state and the two
' gradient colours are read from ElriVo.xml, next to the executing assembly, when the form loads,
' and written back when it closes. Detail lines live in the in-memory detPlanilla table.
' CargarLinea copies a row into the detail controls and sets EstadoDetalle to 2, and MakeDataSet
' then writes that row back or appends a new one. After every add or edit MakeDataSet calls
' MakeTotales, and MakeDataStyle decides which columns dgDetalle shows.
Imports System.configuration
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports Funcion.Funcion
Imports System.Drawing.printing

Partial Public Class PlanillaMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handler that Texto attaches to the form and AsignarEventos attaches to each direct child
    ''' control, so Escape pressed while any of them has focus closes the window.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As _
             System.Windows.Forms.KeyPressEventArgs)

        Dim intKey As Short

        intKey = Asc(e.KeyChar) 'Cargamos la variable "intKey" con el valor 
        'de la tecla presionada

        If intKey = 27 Then 'Si la tecla fué ESC 
            Me.Close() 'Cerramos la ventana
        End If
    End Sub

    ''' <summary>
    ''' Handles both colour pickers. Refresh repaints the gradient through OnPaintBackground, and
    ''' the colour names are kept in Color1 and Color2 so _Closing can save them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' Color.Name gives a known colour's name, such as "Red", and a hex ARGB string for custom
        ' colours.
        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area as a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of the default background fill.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        'Se llama al pintar el Formulario
        Dim myBrush As Brush
        ' When the client area has zero size, for example while minimized, the LinearGradientBrush
        ' constructor throws, and the empty Catch then skips painting.
        Try
            'Se crea el objeto que contiene 
            'la propiedades del Gradiente
            myBrush = New System.Drawing.Drawing2D. _
            LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, _
             System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)

            'Se rellena todo el Formulario con el gradiente

        Catch

        Finally
            ' The brush is Nothing if the constructor threw, so it is disposed only when it was
            ' created.
            If Not myBrush Is Nothing Then
                myBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Applies the saved settings for this form: each "add" entry under configuration/Usuario is
    ''' matched on its key against the form's Name. A missing file, a missing Usuario node or an
    ''' entry without key or value attributes raises an exception from here.
    ''' </summary>
    Private Sub Configuraciones()
        Dim oAssembly As System.Reflection.Assembly
        Dim StrObtenerUbicacionDelEnsamblado As String = ""
        Dim Direccion As String = ""

        oAssembly = System.Reflection.Assembly.GetExecutingAssembly
        StrObtenerUbicacionDelEnsamblado = oAssembly.Location
        Direccion = StrObtenerUbicacionDelEnsamblado
        ' The file is looked up in the folder of the running assembly, not the current working
        ' directory.
        Direccion = Path.GetDirectoryName(StrObtenerUbicacionDelEnsamblado)
        Dim filename As New FileInfo(Direccion + "\ElriVo.xml")

        Dim oXmlDoc As New XmlDocument
        oXmlDoc.Load(filename.FullName)
        Dim Tags As System.Collections.IEnumerator
        Dim objNode As XmlNode

        Tags = oXmlDoc.Item("configuration").Item("Usuario").GetEnumerator
        While Tags.MoveNext
            objNode = Tags.Current
            If objNode.Name = "add" Then
                ' Value "1" maximizes the window; any other value restores it to Normal.
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If objNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' Keys built as the form name plus "Color1" or "Color2" hold the gradient colours,
                ' which LeerColor turns back into Color values.
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = LeerColor(objNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = LeerColor(objNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: on close, the same entries are rewritten with the current state
    ''' and colours, and the file is saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim oAssembly As System.Reflection.Assembly
        Dim StrObtenerUbicacionDelEnsamblado As String = ""
        Dim Direccion As String = ""

        oAssembly = System.Reflection.Assembly.GetExecutingAssembly
        StrObtenerUbicacionDelEnsamblado = oAssembly.Location
        Direccion = StrObtenerUbicacionDelEnsamblado
        Direccion = Path.GetDirectoryName(StrObtenerUbicacionDelEnsamblado)
        Dim filename As New FileInfo(Direccion + "\ElriVo.xml")

        Dim oXmlDoc As New XmlDocument
        oXmlDoc.Load(filename.FullName)
        Dim Tags As System.Collections.IEnumerator
        Dim objNode As XmlNode

        ' Only entries that already exist are updated. If a key for this form is absent, nothing
        ' new is added and that setting is not saved.
        Tags = oXmlDoc.Item("configuration").Item("Usuario").GetEnumerator
        While Tags.MoveNext
            objNode = Tags.Current
            If objNode.Name = "add" Then
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        objNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        objNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        End While
        ' Saving happens even if no entry matched, so the file is rewritten on every close.
        oXmlDoc.Save(filename.FullName)
    End Sub

    ''' <summary>
    ''' Styles the direct children of elControl only; controls nested inside panels or group boxes
    ''' are not visited because the loop does not recurse.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)

        Dim hh As New Funcion.Funcion

        Dim TamanoLetra1 As Single
        Dim TamanoLetra2 As Single
        Dim TamanoLetra3 As Single
        Dim TamanoLetra4 As Single
        Dim miControl As Control

        ' Each configured size gets 0.25 points added; for example, a TAMANO1 of 8 gives an
        ' 8.25-point font.
        TamanoLetra1 = CType(TAMANO1, Double) + 0.25
        TamanoLetra2 = CType(TAMANO2, Double) + 0.25
        TamanoLetra3 = CType(TAMANO3, Double) + 0.25
        TamanoLetra4 = CType(TAMANO4, Double) + 0.25

        For Each miControl In elControl.Controls
            ' Each call adds another handler, so calling this more than once for the same control
            ' would run Salir several times per key press.
            AddHandler miControl.KeyPress, AddressOf Me.Salir

            ' Matching is by the short runtime type name, so a subclass with a different name gets
            ' none of these styles. Input-type controls, including the custom TxtConta and
            ' TxtMoneda, share size 1 and colour CONCOLOR1.
            If miControl.GetType.Name = "TextBox" Or miControl.GetType.Name = "RadioButton" Or _
                miControl.GetType.Name = "TxtConta" Or miControl.GetType.Name = "ComboBox" Or _
                miControl.GetType.Name = "TxtMoneda" Or miControl.GetType.Name = "DataGrid" Then


                miControl.Font = New Font("Microsoft Sans Serif", TamanoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                miControl.ForeColor = Color.FromArgb(hh.ColorRed(CONCOLOR1), hh.ColorGreen(CONCOLOR1), hh.ColorBlue(CONCOLOR1))
            End If

            ' Labels and group boxes use size 2 and CONCOLOR2.
            If miControl.GetType.Name = "Label" Or miControl.GetType.Name = "GroupBox" Then
                miControl.Font = New Font("Microsoft Sans Serif", TamanoLetra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                miControl.ForeColor = Color.FromArgb(hh.ColorRed(CONCOLOR2), hh.ColorGreen(CONCOLOR2), hh.ColorBlue(CONCOLOR2))
            End If

            ' Check boxes use the input font size but their own colour, CONCOLOR4.
            If miControl.GetType.Name = "CheckBox" Then
                miControl.Font = New Font("Microsoft Sans Serif", TamanoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                miControl.ForeColor = Color.FromArgb(hh.ColorRed(CONCOLOR4), hh.ColorGreen(CONCOLOR4), hh.ColorBlue(CONCOLOR4))
            End If
            ' Buttons use size 3 and CONCOLOR3.
            If miControl.GetType.Name = "Button" Then
                miControl.Font = New Font("Microsoft Sans Serif", TamanoLetra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                miControl.ForeColor = Color.FromArgb(hh.ColorRed(CONCOLOR3), hh.ColorGreen(CONCOLOR3), hh.ColorBlue(CONCOLOR3))
            End If
        Next miControl
    End Sub

    ''' <summary>
    ''' Shows Mensajes_desplegar in the WinPopup1 popup, configured to show itself and then fade and
    ''' hide.
    ''' </summary>
    Private Sub Mensajes(ByVal Mensajes_desplegar As String)
        ' The string "0" means there is nothing to show, so the popup is left untouched.
        If Not Mensajes_desplegar = "0" Then
            WinPopup1.WinPopupTitulo = "OndaNet"
            WinPopup1.WinPopupMensaje = Mensajes_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Column style widths depend on the form width, so the grid style is rebuilt on every resize.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        MoverLinea(Me, False)
        Try
            ' Errors while rebuilding the style are discarded so a resize never fails.
            MakeDataStyle()
        Catch ex As Exception

        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Resets the header fields, the detail table and the detail entry area. detPlanilla must
    ''' already exist, which Texto ensures through MakeTable.
    ''' </summary>
    Sub limpiar()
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

        ' Removing the style and the data source before clearing rows leaves the grid unbound
        ' until it is set up again.
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing

        ' Rows.Clear keeps the column layout built by MakeTable. EstadoDetalle 0 makes the next
        ' MakeDataSet append rather than overwrite.
        detPlanilla.Rows.Clear()
        EstadoDetalle = 0

        Label31.Text = ""
        Label20.Text = ""
        Label21.Text = ""

        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda12.Text = ""

        cmdGrabar.Text = ""

        TextBox17.ReadOnly = False
        TextBox3.ReadOnly = False

        limpiarDetalle()
    End Sub

    ''' <summary>
    ''' Clears data bindings so these controls can be bound to a new source; Windows Forms throws if
    ''' the same property is bound twice.
    ''' </summary>
    Sub LimpiarDatabinds()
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
    ''' Empties the detail entry controls and makes the cuota field editable again.
    ''' CuotaMinimaSinPagar goes back to -1.
    ''' </summary>
    Private Sub limpiarDetalle()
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

        CuotaMinimaSinPagar = -1
    End Sub

    ''' <summary>
    ''' One-time setup: creates the empty CODIGO and DESCRIPCION tables, sets captions and emphasis
    ''' fonts, builds detPlanilla and hooks Escape on the form itself.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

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

        ' Must run before limpiar, which clears detPlanilla's rows.
        MakeTable()
        AddHandler Me.KeyPress, AddressOf Me.Salir
    End Sub

    ''' <summary>
    ''' Browsing state: new, modify, navigation, search and delete are enabled; save and cancel
    ''' are disabled.
    ''' </summary>
    Sub HabilitarBotones()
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
        Volcar2.Visible = False
        Borrar2.Visible = True
    End Sub

    ''' <summary>
    ''' Editing state, the reverse of HabilitarBotones: only save and cancel are enabled, navigation
    ''' is locked and both detail buttons are visible.
    ''' </summary>
    Sub DeshabilitarBotones()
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
    ''' The order matters: styling runs first, Texto creates the tables that limpiar clears, and the
    ''' saved window state and colours are applied before data is checked.
    ''' </summary>
    Private Sub PlanillaMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)
        Panel1.Visible = False
        Panel3.Visible = False
        HabilitarBotones()
        Texto()
        limpiar()
        MoverLinea(Me, False)
        Configuraciones()

        CargarDatos = True
        VerificarDatos()
        cmdNuevo.Focus()

        Dim ss, ff As String
    End Sub

    ''' <summary>
    ''' Builds the in-memory detail table. Only Lin and CodCompra are numeric; amounts are kept as
    ''' the text shown in the currency boxes.
    ''' </summary>
    Private Sub MakeTable()
        detPlanilla = New DataTable("Planilla")
        ' Lookups such as "Numcompra" or "PROVEEDOR" elsewhere still find these columns, because
        ' DataTable column names are case-insensitive when unambiguous.
        Dim dtcLinea As New DataColumn("Lin", GetType(Long))
        Dim dtcCompra As New DataColumn("CodCompra", GetType(Long))
        Dim dtcNumcompra As New DataColumn("NumCompra", GetType(String))
        Dim dtcproveedor As New DataColumn("Proveedor", GetType(String))
        Dim dtccuota As New DataColumn("Cuota", GetType(String))
        Dim dtcreten As New DataColumn("Reten", GetType(String))
        Dim dtcimportecouta As New DataColumn("ImporteCuota", GetType(String))
        Dim dtcImporteRetencion As New DataColumn("ImporteRetencion", GetType(String))
        Dim dtcsaldo As New DataColumn("Saldo", GetType(String))
        Dim dtcCodProveedor As New DataColumn("Codproveedor", GetType(String))

        detPlanilla.Columns.Add(dtcLinea)
        detPlanilla.Columns.Add(dtcCompra)
        detPlanilla.Columns.Add(dtcNumcompra)
        detPlanilla.Columns.Add(dtcproveedor)
        detPlanilla.Columns.Add(dtccuota)
        detPlanilla.Columns.Add(dtcreten)
        detPlanilla.Columns.Add(dtcimportecouta)
        detPlanilla.Columns.Add(dtcImporteRetencion)
        detPlanilla.Columns.Add(dtcsaldo)
        detPlanilla.Columns.Add(dtcCodProveedor)
    End Sub

    ''' <summary>
    ''' Builds a separate "Debitos" table layout with bank, cheque and debit type codes, dates,
    ''' cheque number, amount and supplier for each line.
    ''' </summary>
    Private Sub MakeTableDebitos()
        detDebitos = New DataTable("Debitos")
        Dim dtcLinea As New DataColumn("Lin", GetType(Long))
        Dim dtcCodBanco As New DataColumn("CodBanco", GetType(Long))
        Dim dtcCodCheque As New DataColumn("CodTipoCheque", GetType(Long))
        Dim dtcCodTipoDebito As New DataColumn("CodTipoDebito", GetType(Long))
        Dim dtcFecha As New DataColumn("Fecha", GetType(String))
        Dim dtcFechaVencimiento As New DataColumn("FechaVencimiento", GetType(String))
        Dim dtcBanco As New DataColumn("Banco", GetType(String))
        Dim dtcCuenta As New DataColumn("Cuenta", GetType(String))
        Dim dtcNrocheque As New DataColumn("NroCheque", GetType(String))
        Dim dtcImportecheque As New DataColumn("ImporteCheque", GetType(String))
        Dim dtccodproveedor As New DataColumn("codproveedor", GetType(String))
        Dim dtcproveedor As New DataColumn("PROVEEDOR", GetType(String))

        detDebitos.Columns.Add(dtcLinea)
        detDebitos.Columns.Add(dtcCodBanco)
        detDebitos.Columns.Add(dtcCodCheque)
        detDebitos.Columns.Add(dtcCodTipoDebito)
        detDebitos.Columns.Add(dtcFecha)
        detDebitos.Columns.Add(dtcFechaVencimiento)
        detDebitos.Columns.Add(dtcBanco)
        detDebitos.Columns.Add(dtcCuenta)
        detDebitos.Columns.Add(dtcNrocheque)
        detDebitos.Columns.Add(dtcImportecheque)
        detDebitos.Columns.Add(dtccodproveedor)
        detDebitos.Columns.Add(dtcproveedor)
    End Sub

    ''' <summary>
    ''' Saves the detail entry controls into detPlanilla, overwriting a loaded line or appending a
    ''' new one, then refreshes the totals.
    ''' </summary>
    Private Sub MakeDataSet()
        Dim Obs As DataRow
        Dim Indice As Integer

        ' State 2 comes from CargarLinea, and Linea is the 1-based row number loaded there, so it
        ' must be in range 1 to Rows.Count.
        If EstadoDetalle = 2 Then
            detPlanilla.Rows(Linea - 1)("CodCompra") = TextBox9.Tag
            detPlanilla.Rows(Linea - 1)("Numcompra") = TextBox9.Text
            detPlanilla.Rows(Linea - 1)("Codproveedor") = TextBox1.Tag
            detPlanilla.Rows(Linea - 1)("proveedor") = TextBox1.Text
            detPlanilla.Rows(Linea - 1)("Codproveedor") = TextBox1.Tag
            detPlanilla.Rows(Linea - 1)("Cuota") = TxtMoneda3.Text
            detPlanilla.Rows(Linea - 1)("Reten") = TxtMoneda7.Text
            detPlanilla.Rows(Linea - 1)("ImporteCuota") = TxtMoneda4.Text
            detPlanilla.Rows(Linea - 1)("ImporteRetencion") = TxtMoneda6.Text
            detPlanilla.Rows(Linea - 1)("Saldo") = TxtMoneda5.Text

            ' Resetting both values makes the next save append unless another line is loaded
            ' first.
            Linea = 0
            EstadoDetalle = 0
        Else
            ' The new line number is count plus one; with 3 rows, Lin is 4 and the row sits at
            ' index 3. Linea is not used in this branch.
            Indice = detPlanilla.Rows.Count + 1
            Obs = detPlanilla.NewRow
            Obs("Lin") = Indice

            detPlanilla.Rows.Add(Obs)
            detPlanilla.Rows(Indice - 1)("CodCompra") = TextBox9.Tag
            detPlanilla.Rows(Indice - 1)("Numcompra") = TextBox9.Text
            detPlanilla.Rows(Indice - 1)("Codproveedor") = TextBox1.Tag
            detPlanilla.Rows(Indice - 1)("proveedor") = TextBox1.Text
            detPlanilla.Rows(Indice - 1)("Cuota") = TxtMoneda3.Text
            detPlanilla.Rows(Indice - 1)("Reten") = TxtMoneda7.Text
            detPlanilla.Rows(Indice - 1)("ImporteCuota") = TxtMoneda4.Text
            detPlanilla.Rows(Indice - 1)("ImporteRetencion") = TxtMoneda6.Text
            detPlanilla.Rows(Indice - 1)("Saldo") = TxtMoneda5.Text
        End If

        ' Runs after both branches, so totals always reflect the table just changed.
        MakeTotales()
    End Sub

    ''' <summary>
    ''' Defines which detPlanilla columns dgDetalle shows and how wide they are. CodCompra, Saldo
    ''' and Codproveedor have no column style and stay hidden.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim dtGridTableStyle As New DataGridTableStyle
        ' Must equal detPlanilla's TableName, or the grid ignores this style.
        dtGridTableStyle.MappingName = "Planilla"
        dtGridTableStyle.AlternatingBackColor = Color.LightGray
        dtGridTableStyle.AllowSorting = False

        Dim dtGridCellStyle As New DataGridTextBoxColumn

        dtGridCellStyle.MappingName = "Lin"
        dtGridCellStyle.HeaderText = "Nº"
        dtGridCellStyle.Width = 40
        dtGridTableStyle.GridColumnStyles.Add(dtGridCellStyle)

        dtGridCellStyle = New DataGridTextBoxColumn
        dtGridCellStyle.MappingName = "NumCompra"
        dtGridCellStyle.HeaderText = "Factura Nro."
        ' Invoice column takes the leftover width: a 1000-pixel form gives 210 pixels. Other
        ' widths are fixed.
        dtGridCellStyle.Width = Me.Width - 790
        dtGridTableStyle.GridColumnStyles.Add(dtGridCellStyle)

        dtGridCellStyle = New DataGridTextBoxColumn
        dtGridCellStyle.MappingName = "Proveedor"
        dtGridCellStyle.HeaderText = "Proveedor"
        dtGridCellStyle.Width = 250
        dtGridTableStyle.GridColumnStyles.Add(dtGridCellStyle)

        dtGridCellStyle = New DataGridTextBoxColumn
        dtGridCellStyle.MappingName = "Cuota"
        dtGridCellStyle.HeaderText = "Nro. Cuota"
        dtGridCellStyle.Width = 75
        dtGridTableStyle.GridColumnStyles.Add(dtGridCellStyle)

        dtGridCellStyle = New DataGridTextBoxColumn
        dtGridCellStyle.MappingName = "Reten"
        dtGridCellStyle.HeaderText = "% Reten."
        dtGridCellStyle.Width = 75
        dtGridTableStyle.GridColumnStyles.Add(dtGridCellStyle)

        dtGridCellStyle = New DataGridTextBoxColumn
        dtGridCellStyle.MappingName = "ImporteCuota"
        dtGridCellStyle.HeaderText = "Importe Cuota"
        dtGridCellStyle.Width = 125
        dtGridTableStyle.GridColumnStyles.Add(dtGridCellStyle)

        dtGridCellStyle = New DataGridTextBoxColumn
        dtGridCellStyle.MappingName = "ImporteRetencion"
        dtGridCellStyle.HeaderText = "Importe Retencion"
        dtGridCellStyle.Width = 125
        dtGridTableStyle.GridColumnStyles.Add(dtGridCellStyle)

        dtGridTableStyle.SelectionBackColor = Color.PaleGreen
        dgDetalle.ReadOnly = True

        ' Clearing first avoids adding a second style with the same MappingName, which the grid
        ' rejects.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(dtGridTableStyle)
    End Sub


    ''' <summary>
    ''' Prepares an empty detail entry and places the cursor on the invoice field.
    ''' </summary>
    Sub agregarNuevoDetalle()
        limpiarDetalle()
        TextBox9.Focus()
    End Sub

    ''' <summary>
    ''' Copies row Linea into the detail controls for editing. Linea must be 1-based and within the
    ''' table.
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

        ' Each currency box gets its loaded text passed back through TextoSQL.
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)

        TextBox9.Focus()

        ' Marks edit mode so the next MakeDataSet overwrites this row instead of appending.
        EstadoDetalle = 2
    End Sub

End Class
