' Runs a Windows form that paints a diagonal gradient background, styles its controls, and keeps
' its window state and two gradient colours in ElriVo.xml next to the executable. Raltetix_Load
' sets the form up in a fixed order: it styles each panel's controls, clears the entry fields,
' sets captions, restores the saved settings through Configuraciones, puts the toolbar in browse
' mode, resolves the main currency, and then calls Nuevo. Raltetix_Closing writes the same three
' settings back to the file. HabilitarBotones and DeshabilitarBotones switch the toolbar between
' browse and edit states, and the toolbar click handlers pass straight through to record methods.
' The currency and exchange-rate lookups bind their results into TextBox6, Label12 and the four
' cot controls, and Mensaje reports missing data through a popup.
Imports System.IO
Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Partial Public Class Raltetix
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Both colour pickers share this handler, so a change to either one repaints the whole
    ''' gradient and stores both names again.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Update and repaint
        Me.Refresh()
        ' These names are what Raltetix_Closing writes back. Configuraciones restores them with
        ' LeerColor, which reads a known colour's name and a custom colour's hex ARGB value.
        ' Refresh repaints at once because OnPaintBackground reads the pickers directly.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Fills the whole client area with a gradient from TopLeftColor at the top-left corner to
    ''' BottomRightColor at the bottom-right. The base method is never called, so this replaces the
    ''' default background fill.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
    ByVal e As PaintEventArgs)

        Dim b As Brush = Nothing
        Try
            ' LinearGradientBrush throws when the rectangle has zero width or height, as when the
            ' form is minimized. The empty Catch then leaves the background unpainted for that
            ' pass instead of raising out of the paint handler.
            b = New System.Drawing.Drawing2D.LinearGradientBrush( _
               Me.ClientRectangle, TopLeftColor.Color, _
                  BottomRightColor.Color, _
               System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
            'Catch it!
        Catch
        Finally
            'Even if we have an exception we dispose the brush.
            If Not b Is Nothing Then b.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' By default a resize only invalidates newly exposed areas, so a full Refresh is needed to
    ''' redraw the gradient across the new client size.
    ''' </summary>
    Private Sub Raltetix_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly, not the current directory. A
    ''' missing file, or a missing configuration/Usuario element, throws out of here and stops the
    ''' rest of Raltetix_Load. Every add node must carry key and value attributes, otherwise
    ''' GetNamedItem returns Nothing and reading Value throws.
    ''' </summary>
    Sub Configuraciones()
        Dim pathAndFile As String
        Dim leeXML As XmlDocument

        'Guardo el path de la aplicación
        Dim assem As System.Reflection.Assembly = _
             System.Reflection.Assembly.GetExecutingAssembly()
        pathAndFile = assem.Location
        'Saco el pedazo de archivo y extensión del path
        'hasta tener sólo el path
        Dim file As String = pathAndFile
        file = Path.GetDirectoryName(pathAndFile)
        'Creo objeto FileInfo que apunta al directorio y
        'archivo al que le quiero leer datos
        Dim fp As FileInfo = New FileInfo(file & "\" & "ElriVo.xml")
        'Creo el documento XML
        leeXML = New XmlDocument
        ' With no resolver set, Load does not fetch any external DTD or entity that the file
        ' refers to.
        leeXML.XmlResolver = Nothing
        'Lo cargo con el archivo XML existente
        leeXML.Load(fp.FullName)
        'Obtengo el nodo que me interesa leer
        Dim cadenaNodos As XmlNode
        ' Children that are not add elements, such as XML comments, have other node names and are
        ' skipped by the check below.
        For Each cadenaNodos In leeXML("configuration")("Usuario")

            ' The three key checks are separate Ifs rather than ElseIf, so each add node is tested
            ' against every key; if a key appears twice, the last matching node wins.
            If cadenaNodos.Name = "add" Then
                ' and check whether the name attribute
                ' exists in this node
                If cadenaNodos.Attributes.GetNamedItem _
                   ("key").Value = "Raltetix" Then

                    ' Step to the value. 
                    ' We can wrap this whole line in a try block
                    ' if we're worried about error handling
                    If cadenaNodos.Attributes.GetNamedItem("value").Value = "1" Then
                        ' Only the exact text "1" maximizes the form; any other value, including
                        ' "0", opens it at normal size.
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If

                End If
                If cadenaNodos.Attributes.GetNamedItem _
                 ("key").Value = "RaltetixColor1" Then
                    ' LeerColor turns the stored text back into a colour for the picker. The
                    ' stored text is a known colour's name or a custom colour's hex value.
                    TopLeftColor.Color = LeerColor(cadenaNodos.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If cadenaNodos.Attributes.GetNamedItem _
               ("key").Value = "RaltetixColor2" Then
                    BottomRightColor.Color = LeerColor(cadenaNodos.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it loads the same file, overwrites the value attribute of the
    ''' existing add nodes for the three keys, and saves. A key with no node in the file is not
    ''' created, so that setting is simply not saved. Any exception from Load or Save, such as a
    ''' missing file or a read-only folder, leaves this handler unhandled.
    ''' </summary>
    Private Sub Raltetix_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim pathAndFile As String
        Dim leeXML As XmlDocument

        'Guardo el path de la aplicación
        Dim assem As System.Reflection.Assembly = _
             System.Reflection.Assembly.GetExecutingAssembly()
        pathAndFile = assem.Location
        'Saco el pedazo de archivo y extensión del path
        'hasta tener sólo el path
        Dim file As String = pathAndFile
        file = Path.GetDirectoryName(pathAndFile)
        'Creo objeto FileInfo que apunta al directorio y
        'archivo al que le quiero leer datos
        Dim fp As FileInfo = New FileInfo(file & "\" & "ElriVo.xml")
        'Creo el documento XML
        leeXML = New XmlDocument
        leeXML.XmlResolver = Nothing
        'Lo cargo con el archivo XML existente
        leeXML.Load(fp.FullName)
        'Obtengo el nodo que me interesa leer
        Dim cadenaNodos As XmlNode
        For Each cadenaNodos In leeXML("configuration")("Usuario")
            If cadenaNodos.Name = "add" Then
                ' and check whether the name attribute
                ' exists in this node
                If cadenaNodos.Attributes.GetNamedItem _
                   ("key").Value = "Raltetix" Then


                    ' A minimized form also stores "0", so the next start opens it at normal size.
                    If Me.WindowState = FormWindowState.Maximized Then
                        cadenaNodos.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        cadenaNodos.Attributes.GetNamedItem("value").Value = "0"
                    End If

                End If

                If cadenaNodos.Attributes.GetNamedItem _
               ("key").Value = "RaltetixColor1" Then
                    ' Color1 and Color2 hold the names last stored by ColorChanged, not a fresh
                    ' read of the pickers at closing time.
                    cadenaNodos.Attributes.GetNamedItem("value").Value = Color1
                End If

                If cadenaNodos.Attributes.GetNamedItem _
               ("key").Value = "RaltetixColor2" Then
                    cadenaNodos.Attributes.GetNamedItem("value").Value = Color2
                End If


            End If
        Next
        'Guardar el XML
        leeXML.Save(fp.FullName)
    End Sub
    ''' <summary>
    ''' Matches controls by the exact runtime type name, so a subclass with another name gets no
    ''' styling. Only direct children are visited, which is why Raltetix_Load passes each panel
    ''' separately. Every colour part goes through CByte, so a value outside 0 to 255 raises an
    ''' OverflowException.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim val As New Funcion.Funcion
        Dim entEdit1 As Single
        Dim entEdit2 As Single
        Dim entEdit3 As Single
        Dim entEdit4 As Single
        ' Each size is raised by a quarter point; for example, a TAMANO1 of 8 gives 8.25-point
        ' fonts for the input controls below.
        entEdit1 = TAMANO1 + 0.25 'Controles
        entEdit2 = TAMANO2 + 0.25 'Grupos
        entEdit3 = TAMANO3 + 0.25
        entEdit4 = TAMANO4 + 0.25
        'Recorro todos los controles
        For Each elemento As Control In elControl.Controls
            ' Input-style controls get the entEdit1 size and the colour derived from CONCOLOR1.
            ' Labels and group boxes use entEdit2 and CONCOLOR2, check boxes use entEdit1 with
            ' CONCOLOR4, and buttons use entEdit3 with CONCOLOR3.
            If elemento.GetType.Name = "TextBox" Or elemento.GetType.Name = _
            "RadioButton" Or elemento.GetType.Name = "TxtConta" Or _
            elemento.GetType.Name = "ComboBox" Or elemento.GetType.Name = _
            "TxtMoneda" Or elemento.GetType.Name = "CheckedListBox" Or _
            elemento.GetType.Name = "TxtDate" Or elemento.GetType.Name = "DataGrid" Then
                elemento.Font = New System.Drawing.Font("Microsoft Sans Serif", entEdit1, _
                  FontStyle.Regular, _
                GraphicsUnit.Point, CType(0, Byte))
                elemento.ForeColor = Color.FromArgb(CByte(val.ColorRed(CONCOLOR1)), _
                CByte(val.ColorGreen(CONCOLOR1)), _
                CByte(val.ColorBlue(CONCOLOR1)))
            End If
            If elemento.GetType.Name = "Label" Or elemento.GetType.Name = "GroupBox" Then
                elemento.Font = New System.Drawing.Font("Microsoft Sans Serif", entEdit2 _
                , FontStyle.Regular, _
                GraphicsUnit.Point, CType(0, Byte))
                elemento.ForeColor = Color.FromArgb(CByte(val.ColorRed(CONCOLOR2)), _
                    CByte(val.ColorGreen(CONCOLOR2)), _
                    CByte(val.ColorBlue(CONCOLOR2)))
            End If
            If elemento.GetType.Name = "CheckBox" Then
                elemento.Font = New System.Drawing.Font("Microsoft Sans Serif", entEdit1, _
                  FontStyle.Regular, _
                GraphicsUnit.Point, CType(0, Byte))
                elemento.ForeColor = Color.FromArgb(CByte(val.ColorRed(CONCOLOR4)), _
                CByte(val.ColorGreen(CONCOLOR4)), _
                CByte(val.ColorBlue(CONCOLOR4)))
            End If
            If elemento.GetType.Name = "Button" Then 'Barra Herramientas
                elemento.Font = New System.Drawing.Font("Microsoft Sans Serif", entEdit3, _
                FontStyle.Regular, _
           GraphicsUnit.Point, CType(0, Byte))
                elemento.ForeColor = Color.FromArgb(CByte(val.ColorRed(CONCOLOR3)), _
                    CByte(val.ColorGreen(CONCOLOR3)), _
                    CByte(val.ColorBlue(CONCOLOR3)))
            End If
            ' TxtMoneda also matches the first group. This block runs later, so a TxtMoneda ends
            ' up with the entEdit3 size and the CONCOLOR3 colour.
            If elemento.GetType.Name = "TxtMoneda" Then 'Barra Referencia
                elemento.Font = New System.Drawing.Font("Microsoft Sans Serif", entEdit3, _
                FontStyle.Regular, _
                GraphicsUnit.Point, CType(0, Byte))
                elemento.ForeColor = Color.FromArgb(CByte(val.ColorRed(CONCOLOR3)), _
                    CByte(val.ColorGreen(CONCOLOR3)), _
                    CByte(val.ColorBlue(CONCOLOR3)))
            End If
            ' Every direct child gets the Escape handler whatever its type, including the panels
            ' themselves when Raltetix_Load passes the form.
            AddHandler elemento.KeyPress, AddressOf Salir
        Next

    End Sub
    ''' <summary>
    ''' Closes the form when Escape is typed in any control wired by AsignarEventos. The Escape
    ''' character has code 27, the same value as Keys.Escape, so the typed character can be compared
    ''' directly with the key constant.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Sub Mensaje(ByVal mensaje_desplegar As String)
        ' The literal "0" means show nothing. Any other text, including an empty string, is put
        ' into WinPopup1, which is then brought to the front.
        If (mensaje_desplegar = "0") Then
        Else
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
            WinPopup1.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Browse state: new, delete, search and the four navigation buttons are enabled, save and
    ''' cancel are disabled, and the eight Cmd…1/Cmd…2 buttons are hidden.
    ''' </summary>
    Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
        CmdGrabar2.Visible = False
        CmdNuevo2.Visible = False
        CmdCargar1.Visible = False
        CmdBorrar2.Visible = False
        CmdGrabar1.Visible = False
        CmdNuevo1.Visible = False
        CmdCargar2.Visible = False
        CmdBorrar1.Visible = False
    End Sub
    ''' <summary>
    ''' Exact inverse of HabilitarBotones. A button added to one method should get the opposite
    ''' state in the other so the two modes stay mutually exclusive.
    ''' </summary>
    Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
        CmdGrabar2.Visible = True
        CmdNuevo2.Visible = True
        CmdCargar1.Visible = True
        CmdBorrar2.Visible = True
        CmdGrabar1.Visible = True
        CmdNuevo1.Visible = True
        CmdCargar2.Visible = True
        CmdBorrar1.Visible = True
    End Sub
    ''' <summary>
    ''' Returns the form to a blank entry state. It empties the header, banking, description and
    ''' accounting fields, hides the optional ones, shows only the payment-form panel, and rebuilds
    ''' the three grids. The branch defaults to SucCodigo and the date to today.
    ''' </summary>
    Sub Limpiar()
        TextBox1.Text = ""  'Codigo Proveedor
        TextBox2.Text = ""  'SUCURSAL
        ' The branch code must be in TextBox2.Tag before the lookup near the end of this method,
        ' which reads the Tag to fill TextBox2.Text.
        TextBox2.Tag = SucCodigo
        TextBox3.Text = ""  'COMPROBANTE
        TextBox3.Tag = 0
        TextBox4.Text = ""  'NUMERO
        TextBox5.Text = ""  'OBSERVACIÓN
        TextBox6.Text = ""  'MONEDA
        ' The date is written in the current culture's short format. MonedaCotizacionRecibo later
        ' sends this text as the date for the rate lookup.
        TextBox9.Text = Now.ToShortDateString  'Fecha
        TextBox12.Text = ""
        TxtMoneda1.Text = "" 'Total
        TxtMoneda1.Text = 0
        TxtMoneda2.Text = ""  'Vuelto
        TxtMoneda3.Text = 0
        TxtMoneda4.Text = ""  'Diferencia
        TxtMoneda5.Text = ""  'Total FP
        TxtMoneda6.Text = ""  'Pendiente
        TextBox3.Enabled = True
        TextBox6.Enabled = True
        TxtMoneda25.Enabled = True 'cotizacion
        TxtMoneda26.Enabled = True
        Label59.Text = "Cotización1"
        TxtMoneda7.Text = ""
        TextBox50.Text = ""
        TextBox51.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda8.Text = ""

        TxtMoneda25.Text = ""
        TxtMoneda26.Text = ""
        Label9.Text = Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", _
                                                                CType(SucCodigo, String), _
                                                                CType(EmpCodigo, String))
        Label10.Text = ""  'Cotización
        Label11.Text = ""  'Nombre Proveedor
        Label12.Text = ""
        TextBox25.Text = ""
        TextBox24.Text = ""
        TextBox1.Visible = False
        TextBox12.Visible = False
        TextBox3.Tag = ""
        TextBox4.Tag = ""
        TextBox5.Tag = ""
        TextBox6.Tag = ""
        TextBox9.Tag = ""
        TextBox50.Tag = ""
        TextBox51.Tag = ""

        'Nuevo
        Label22.Text = "Total "
        lblDiferencia.Text = "Vuelto "

        ' Clearing the bindings stops a data source from an earlier record from pushing its values
        ' back into the total boxes.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()

        'Datos bancarios
        TextBox7.Text = ""
        TextBox7.Tag = 0
        TextBox8.Text = ""
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox7.Visible = False
        TextBox8.Visible = False
        TextBox11.Visible = False
        TextBox13.Visible = False
        TextBox14.Visible = False
        Label60.Visible = False
        Label61.Visible = False
        Label63.Visible = False
        Label64.Visible = False

        Label13.Text = ""  'Descripción 
        TextBox10.Text = ""
        Label13.Visible = False
        TextBox10.Visible = False

        'Concepto contable
        TextBox17.Text = ""
        TextBox23.Text = ""
        TextBox18.Text = ""  'Debito
        TextBox19.Text = ""  'Credito
        TextBox20.Text = ""  'Monto
        TxtMoneda9.Text = "" 'Moneda
        TxtMoneda11.Text = "" 'Cotizacion
        TextBox21.Text = ""  'Descripcion Concepto Contable 
        TxtMoneda12.Text = ""  'Importe
        TxtMoneda13.Text = ""
        TextBox21.Visible = False
        TxtMoneda14.Text = ""  'Total
        TxtMoneda15.Text = ""  'Pendiente
        Panelcheque.Visible = False
        PanelDebitos.Visible = False
        PanelFP.Visible = True
        SimboloMonedaRecibo = ""


        ' CheckedListBox1 must hold at least two items, or SetItemChecked throws. Unchecking both
        ' and then checking item 0 leaves the first item as the only one checked.
        CheckedListBox1.SetItemChecked(0, False)
        CheckedListBox1.SetItemChecked(1, False)
        CheckedListBox1.SetItemChecked(0, True)
        TextBox12.Text = "1"
        ' Turns the code in TextBox2.Tag, which is SucCodigo at this point, into its NUMSUCURSAL
        ' through Descripcion_Tabla. Label9 got the branch description from the same code above.
        TextBox2.Text = Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", _
                                            CType(TextBox2.Tag, String), CType(EmpCodigo, String))

        ' Each grid's table and style builders run before that grid's DataSource is assigned.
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
        myDataSet = New DataSet("detCheque")
        DgCheque.DataSource = myDataSet.tables("detCheque")
        cmdNuevo.Focus()
    End Sub
    Sub Texto()
        'Etiquetas
        Label1.Text = "Sucursal"
        Label2.Text = "Proveedor"
        Label3.Text = "Comprobante"
        Label4.Text = "Número"
        Label59.Text = "Cotización1 "
        Label66.Text = "Cotización2"
        Label20.Text = "Moneda"
        Label6.Text = "Importe"
        Label8.Text = "Fecha Pago"
        Label15.Text = "Saldo"
        Label22.Text = "Total "
        Label50.Text = "Moneda"
        Label51.Text = "F.Pago"
        Label52.Text = "Importe"
        Label53.Text = "Cotización1"
        Label54.Text = "Cotización2"
        'Botones
        cmdNuevo.Text = "&Nuevo"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
        'Labels de la fp de Debitos
        Label19.Text = "Compte."
        Label21.Text = "Descripción"
        Label23.Text = "Número"
        Label24.Text = "Cuota"
        Label25.Text = "Importe "
        Label26.Text = "Moneda"
        Label27.Text = "Cotización "
        Label28.Text = "Imp."
        label30.Text = "Total "
        Label14.Text = "Diferencia "
        'Establezco los decimales de los importes
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda10.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda25.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda26.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda9.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda11.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda12.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda13.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda14.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda15.TxtMonedaDecimales = CANDECIMALESIMPORTE

        'Tooltips
        Tool.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(cmdBuscar, "Busca registros")
        ' With CheckOnClick, one click toggles an item's check instead of first only selecting it.
        CheckedListBox1.SelectionMode = SelectionMode.One
        CheckedListBox1.CheckOnClick = True
    End Sub
    ''' <summary>
    ''' Load order matters. Styling runs before the fields are filled, Limpiar sets TextBox2.Tag
    ''' before anything reads it, and Configuraciones may change the window state before
    ''' HabilitarBotones and Nuevo run.
    ''' </summary>
    Private Sub Raltetix_Load(ByVal sender As System.Object, ByVal e As _
                        System.EventArgs) Handles MyBase.Load
        'Le aplico el formato a la página.
        AsignarEventos(Panel1)
        AsignarEventos(Panel2)
        AsignarEventos(Panelcheque)
        AsignarEventos(PanelFP)
        AsignarEventos(PanelDebitos)
        AsignarEventos(Me)
        MoverLinea(Me, False)
        MoverLineaDeb(Me, False)

        'Inicializo con valores por defecto
        Limpiar()
        'Sentencia que asigna rótulos con idioma correcto
        Texto()
        'Permite Arreglar los colores de los Form
        Configuraciones()
        HabilitarBotones()
        ' Resolves the main currency's CODMONEDA from its number MONEDA1. CLng throws if the
        ' lookup returns non-numeric text, and DecimalMoneda has to come after because it reads
        ' this code.
        codMonedaPrincipal = CLng(Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo.ToString))
        candecimalMonedaPrincipal = DecimalMoneda(codMonedaPrincipal)
        Nuevo()
    End Sub
    ''' <summary>
    ''' Moves focus to the next sibling of the active control in its parent's Controls order,
    ''' skipping it if it is hidden, and then returns focus to the original control.
    ''' </summary>
    Private Sub TipoPago_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim prueba As System.Windows.Forms.Control
        Dim ControlActivo As System.Windows.Forms.Control
        Dim Cadena As String
        Dim indice As Integer
        ControlActivo = Me.ActiveControl
        Try
            ControlActivo.Focus()
            Dim nombre As String
            prueba = ControlActivo
            nombre = ControlActivo.Name
            ' An index past the end of the collection, or a null ActiveControl, throws; the empty
            ' Catch ignores it and focus stays where it was.
            indice = prueba.Parent.Controls.IndexOf(ControlActivo) + 1
            Cadena = prueba.Parent.Name
            prueba = prueba.Parent.Controls(indice)
            ' Only one hidden sibling is skipped; if the next one is hidden too, it still receives
            ' focus.
            If prueba.Visible = False Then
                indice = prueba.Parent.Controls.IndexOf(prueba) + 1
                prueba = prueba.Parent.Controls(indice)
            End If
            Cadena = prueba.Name
            prueba.Focus()
            ' Focus goes back to the original control, so the net effect is that the sibling
            ' briefly holds focus and raises its Enter and Leave events.
            ControlActivo.Focus()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' When the form validates while a button holds focus, focus moves to TextBox2. A null
    ''' ActiveControl throws here and is ignored.
    ''' </summary>
    Private Sub TipoPago_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Validated
        Try
            If Me.ActiveControl.GetType.Name = "Button" Then
                TextBox2.Select()
            End If
        Catch
        End Try


    End Sub
    ''' <summary>
    ''' Binds the default currency, chosen by the PRIORIDAD column, into TextBox6 and Label12, and
    ''' then loads its exchange rates.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim dataset2 As New DataSet
        Try
            dataset2 = Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dataset2, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dataset2, "Table.NUMMONEDA"))
            ' The Tag carries CODMONEDA, which MonedaCotizacionRecibo passes on as the currency
            ' code, so that call has to follow these bindings.
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dataset2, "Table.CODMONEDA"))
            MonedaCotizacionRecibo()
        Catch
        Finally
            ' Finally runs even after a failed lookup, so an empty TextBox6 always brings up the
            ' prompt.
            If TextBox6.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Loads the rates for the currency in TextBox6.Tag on the date in TextBox9 and binds them to
    ''' the Tags of the four cot controls. The sell rates then fill TxtMoneda25 and TxtMoneda26.
    ''' </summary>
    Private Sub MonedaCotizacionRecibo()
        Dim dataset1 As New DataSet
        Try
            dataset1 = Moneda_Cotizacion(EmpCodigo, TextBox6.Tag, TextBox9.Text)
            TxtMoneda25.DataBindings.Clear()
            TxtMoneda26.DataBindings.Clear()
            cot1compra.DataBindings.Clear()
            cot1venta.DataBindings.Clear()
            cot2compra.DataBindings.Clear()
            cot2venta.DataBindings.Clear()
            ' Each binding reads the current row, which is the first row, of the result's table
            ' named Table.
            cot1compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dataset1, "Table.Cotizacion1Compra"))
            cot1venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dataset1, "Table.Cotizacion1Venta"))
            cot2compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dataset1, "Table.Cotizacion2Compra"))
            cot2venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dataset1, "Table.Cotizacion2Venta"))

            cot1compra.Checked = True
            TxtMoneda25.Text = cot1venta.Tag
            TxtMoneda25.TextoSQL(TxtMoneda25.Text)
            cot2compra.Checked = True
            TxtMoneda26.Text = cot2venta.Tag
            TxtMoneda26.TextoSQL(TxtMoneda26.Text)


        Catch

        Finally
            ' This also runs after a failed lookup. A zero in any of the four Tags shows the
            ' missing-rate popup with the date text.
            If cot1compra.Tag = 0 Or cot2compra.Tag = 0 _
          Or cot1venta.Tag = 0 Or cot2venta.Tag = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " + TextBox9.Text + " , por favor ingrese una")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the currency's DECIMALES is 0 and CANDECIMALESIMPORTE otherwise. For example,
    ''' DECIMALES 3 with CANDECIMALESIMPORTE 2 returns 2. CInt throws if the lookup returns
    ''' non-numeric text.
    ''' </summary>
    Private Function DecimalMoneda(ByVal CODMONEDA As Long) As Long
        Dim candecimales As Integer
        Dim resultdecimales As Integer
        candecimales = CInt(Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", _
                                          CType(CODMONEDA, String), CType(EmpCodigo, String)))
        If candecimales = 0 Then
            resultdecimales = 0
        Else
            resultdecimales = CANDECIMALESIMPORTE
        End If


        Return resultdecimales
    End Function
    ''' <summary>
    ''' Each toolbar click handler only calls the method of the same name, so changes in behaviour
    ''' belong in those methods.
    ''' </summary>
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


End Class
