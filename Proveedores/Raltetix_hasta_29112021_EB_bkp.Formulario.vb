' Drives a supplier payment form. It paints the background as a diagonal gradient from two colour
' pickers, and keeps the window state and both colours in ElriVo.xml next to the running assembly:
' Configuraciones reads them and Raltetix_Closing writes them back through the shared Color1 and
' Color2 fields. On load, Raltetix_Load runs a fixed sequence: it styles controls and attaches the
' Escape handler, clears the entry fields, sets captions, applies the saved settings, puts the
' buttons in browse mode, resolves the main currency and calls Nuevo. HabilitarBotones and
' DeshabilitarBotones switch between browse mode and edit mode. MonedaPredeterminada fills the
' currency fields and then calls MonedaCotizacionRecibo for that currency's exchange rates.
Imports System.Reflection
Imports System.IO
Imports System.Xml
Partial Public Class Raltetix_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

#Region "| PINTAR FONDO DEL FORMULARIO |"
    ''' <summary>
    ''' The colour names are kept in Color1 and Color2 so Raltetix_Closing can write them back to
    ''' the settings file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Refresh forces OnPaintBackground to run again, so the new picker colours show at once.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a gradient from TopLeftColor to BottomRightColor and does
    ''' not call the base painter. Any exception from building the brush is swallowed, for example
    ''' when the client rectangle has zero width or height, so the background is then left
    ''' unpainted.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim oBrush As System.Drawing.Brush
        Try
            oBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(oBrush, Me.ClientRectangle)
        Catch err As Exception
        Finally
            ' oBrush stays Nothing when the brush constructor throws, so this check keeps Finally
            ' from raising a second exception.
            If Not oBrush Is Nothing Then oBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is computed from ClientRectangle, so a resize must repaint the whole form or
    ''' the newly exposed area would keep a stale gradient.
    ''' </summary>
    Private Sub Raltetix_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Refresh()
    End Sub
#End Region

#Region "| GUARDAR Y CARGAR CONFIGURACIONES |"
    ''' <summary>
    ''' Reads the settings file in the executing assembly's folder. The file must have a
    ''' configuration root with a Usuario child, and every add element under it needs key and value
    ''' attributes. A key that is absent leaves the current window state or colour untouched. Errors
    ''' from a missing or malformed file are not caught here.
    ''' </summary>
    Public Sub Configuraciones()
        Dim MyAssembly As Assembly
        MyAssembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim AssemblyPath As String = MyAssembly.Location
        Dim Path As String = AssemblyPath
        Path = System.IO.Path.GetDirectoryName(AssemblyPath)

        Dim file As New System.IO.FileInfo(Path & "\ElriVo.xml")
        Dim doc As New XmlDocument
        Dim XmlUsuario As XmlNode

        ' With no resolver, Load does not try to fetch external DTDs or entities that the file
        ' references.
        doc.XmlResolver = Nothing
        doc.Load(file.FullName)

        For Each XmlUsuario In doc.Item("configuration").Item("Usuario")
            ' Child nodes other than add elements, such as XML comments, fail this name test and
            ' are ignored.
            If XmlUsuario.Name = "add" Then
                If XmlUsuario.Attributes.GetNamedItem("key").Value = "Raltetix" Then
                    ' Only the exact string "1" maximizes the window; any other value, including
                    ' an empty one, gives a normal window.
                    If XmlUsuario.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If XmlUsuario.Attributes.GetNamedItem("key").Value = "RaltetixColor1" Then
                    ' LeerColor maps back named colours and a custom colour's ARGB hex.
                    TopLeftColor.Color = LeerColor(XmlUsuario.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If XmlUsuario.Attributes.GetNamedItem("key").Value = "RaltetixColor2" Then
                    BottomRightColor.Color = LeerColor(XmlUsuario.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones over the same file and the same keys. It only overwrites add entries
    ''' that already exist; a key missing from the file is never created. The document is saved over
    ''' the original file on every close.
    ''' </summary>
    Private Sub Raltetix_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim MyAssembly As Assembly
        MyAssembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim AssemblyPath As String = MyAssembly.Location
        Dim Path As String = AssemblyPath
        Path = System.IO.Path.GetDirectoryName(AssemblyPath)

        Dim file As New System.IO.FileInfo(Path & "\ElriVo.xml")
        Dim doc As New XmlDocument
        Dim XmlUsuario As XmlNode

        doc.XmlResolver = Nothing
        doc.Load(file.FullName)

        For Each XmlUsuario In doc.Item("configuration").Item("Usuario")
            If XmlUsuario.Name = "add" Then
                If XmlUsuario.Attributes.GetNamedItem("key").Value = "Raltetix" Then
                    ' A minimized window is stored as "0", so it reopens in the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        XmlUsuario.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        XmlUsuario.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If XmlUsuario.Attributes.GetNamedItem("key").Value = "RaltetixColor1" Then
                    XmlUsuario.Attributes.GetNamedItem("value").Value = Color1
                End If

                If XmlUsuario.Attributes.GetNamedItem("key").Value = "RaltetixColor2" Then
                    XmlUsuario.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        doc.Save(file.FullName)
    End Sub
#End Region

    ''' <summary>
    ''' Styles only the direct children of elControl, not deeper descendants, which is why
    ''' Raltetix_Load calls it once for each panel and once for the form. Types are matched by their
    ''' exact runtime name, so a derived control with a different class name gets no styling. Each
    ''' font size is the configured size plus 0.25 points. For example, TAMANO1 = 8 gives 8.25 pt.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim func As New Funcion.Funcion
        Dim tam1 As Single, tam2 As Single, tam3 As Single, tam4 As Single
        tam1 = TAMANO1 + 0.25
        tam2 = TAMANO2 + 0.25
        tam3 = TAMANO3 + 0.25
        tam4 = TAMANO4 + 0.25

        For Each campos As Control In elControl.Controls
            If campos.GetType.Name = "TextBox" Or campos.GetType.Name = "RadioButton" Or campos.GetType.Name = "TxtConta" Or campos.GetType.Name = "ComboBox" Or campos.GetType.Name = "TxtMoneda" Or campos.GetType.Name = "CheckedListBox" Or campos.GetType.Name = "TxtDate" Or campos.GetType.Name = "DataGrid" Then
                campos.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' Each colour component is converted to Byte, so func.ColorRed, func.ColorGreen
                ' and func.ColorBlue must return values from 0 to 255, or the conversion throws.
                campos.ForeColor = Color.FromArgb(CType(func.ColorRed(CONCOLOR1), Byte), CType(func.ColorGreen(CONCOLOR1), Byte), CType(func.ColorBlue(CONCOLOR1), Byte))
            End If

            If campos.GetType.Name = "Label" Or campos.GetType.Name = "GroupBox" Then
                campos.Font = New Font("Microsoft Sans Serif", tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                campos.ForeColor = Color.FromArgb(CType(func.ColorRed(CONCOLOR2), Byte), CType(func.ColorGreen(CONCOLOR2), Byte), CType(func.ColorBlue(CONCOLOR2), Byte))
            End If

            If campos.GetType.Name = "CheckBox" Then
                campos.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                campos.ForeColor = Color.FromArgb(CType(func.ColorRed(CONCOLOR4), Byte), CType(func.ColorGreen(CONCOLOR4), Byte), CType(func.ColorBlue(CONCOLOR4), Byte))
            End If

            If campos.GetType.Name = "Button" Then
                campos.Font = New Font("Microsoft Sans Serif", tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                campos.ForeColor = Color.FromArgb(CType(func.ColorRed(CONCOLOR3), Byte), CType(func.ColorGreen(CONCOLOR3), Byte), CType(func.ColorBlue(CONCOLOR3), Byte))
            End If
            ' TxtMoneda already matched the first block; this later block overwrites it with the
            ' button size and CONCOLOR3, so the later assignment wins.
            If campos.GetType.Name = "TxtMoneda" Then
                campos.Font = New Font("Microsoft Sans Serif", tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                campos.ForeColor = Color.FromArgb(CType(func.ColorRed(CONCOLOR3), Byte), CType(func.ColorGreen(CONCOLOR3), Byte), CType(func.ColorBlue(CONCOLOR3), Byte))
            End If
            ' Every direct child gets the handler whatever its type, including the panels
            ' themselves when this runs on Me. Calling the method twice on the same container
            ' attaches the handler twice.
            AddHandler campos.KeyPress, AddressOf Salir
        Next
    End Sub

    ''' <summary>
    ''' KeyPress delivers the Escape key as character 27, which has the same value as Keys.Escape,
    ''' so this comparison catches Escape typed in any control that was wired by AsignarEventos.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim nTecla As Short = Asc(e.KeyChar)
        If nTecla = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The string "0" means that there is nothing to show, so no popup is configured. With no popup
    ''' argument, the shared WinPopup1 on MDI is used; otherwise the caller's popup gets the same
    ''' title, auto-hide, fade speed 25 and auto-show settings.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, Optional ByRef win As WinPopup.WinPopup = Nothing)
        If mensaje_desplegar <> "0" Then
            If win Is Nothing Then
                MDI.WinPopup1.WinPopupTitulo = "ElriVo"
                MDI.WinPopup1.WinPopupMensaje = mensaje_desplegar
                MDI.WinPopup1.WinPopupAutoHide = True
                MDI.WinPopup1.WinPopupGosthSpeed = 25
                MDI.WinPopup1.WinPopupAutoShow = True
                MDI.WinPopup1.WinPopupGosth = True
            Else
                win.WinPopupTitulo = "ElriVo"
                win.WinPopupMensaje = mensaje_desplegar
                win.WinPopupAutoHide = True
                win.WinPopupGosthSpeed = 25
                win.WinPopupAutoShow = True
                win.WinPopupGosth = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Browse mode: New, Delete, Search, Modify and the record navigation buttons are enabled, Save
    ''' and Cancel are disabled, and the eight auxiliary grid buttons are hidden.
    ''' DeshabilitarBotones sets every one of these properties to the opposite value.
    ''' </summary>
    Public Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
        Me.cmdGrabar2.Visible = False
        Me.CmdNuevo2.Visible = False
        Me.CmdCargar1.Visible = False
        Me.CmdBorrar2.Visible = False
        Me.CmdGrabar1.Visible = False
        Me.CmdNuevo1.Visible = False
        Me.CmdCargar2.Visible = False
        Me.CmdBorrar1.Visible = False
        cmdModificar.Enabled = True
    End Sub
    Public Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
        Me.cmdGrabar2.Visible = True
        Me.CmdNuevo2.Visible = True
        Me.CmdCargar1.Visible = True
        Me.CmdBorrar2.Visible = True
        Me.CmdGrabar1.Visible = True
        Me.CmdNuevo1.Visible = True
        Me.CmdCargar2.Visible = True
        Me.CmdBorrar1.Visible = True
        cmdModificar.Enabled = False
    End Sub
    ''' <summary>
    ''' Resets the form for a new receipt. The branch code goes into TextBox2.Tag first because the
    ''' lookup near the end reads that Tag to show the branch number. Several fields are assigned
    ''' twice, and the later value wins. TxtMoneda1 ends as 0, TextBox3.Tag ends as an empty string
    ''' rather than 0, and TextBox12 ends as "1".
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox2.Tag = SucCodigo
        TextBox3.Text = ""
        TextBox3.Tag = 0
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox15.Text = ""
        TextBox15.Tag = 0
        TextBox6.Text = ""
        TextBox9.Text = Now.ToShortDateString
        TextBox12.Text = ""
        TxtMoneda1.Text = ""
        ' The "" assignment just above is immediately replaced, so the field starts at 0.
        TxtMoneda1.Text = 0
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = 0
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TextBox15.Text = ""
        TextBox3.Enabled = True
        TextBox6.Enabled = True
        TxtMoneda25.Enabled = True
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
        Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label10.Text = ""
        Label11.Text = ""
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
        Label22.Text = "Total "
        lblDiferencia.Text = "Vuelto "
        Label29.Text = ""
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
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
        Label13.Text = ""
        TextBox10.Text = ""
        Label13.Visible = False
        TextBox10.Visible = False
        TextBox17.Text = ""
        TextBox23.Text = ""
        TextBox18.Text = ""
        TextBox19.Text = ""
        TextBox20.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda11.Text = ""
        TextBox21.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda13.Text = ""
        TextBox21.Visible = False
        TxtMoneda14.Text = ""
        TxtMoneda15.Text = ""
        Panelcheque.Visible = False
        PanelDebitos.Visible = False
        PanelFP.Visible = True
        SimboloMonedaRecibo = ""
        ' Both items are unchecked before item 0 is checked, so exactly the first option is left
        ' selected. CheckedListBox1 must hold at least two items.
        CheckedListBox1.SetItemChecked(0, False)
        CheckedListBox1.SetItemChecked(1, False)
        CheckedListBox1.SetItemChecked(0, True)
        TextBox16.Text = ""
        TextBox22.Text = ""
        Label17.Visible = False
        Label18.Visible = False
        TextBox16.Visible = False
        TextBox22.Visible = False
        TextBox12.Text = "1"
        TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox2.Tag, EmpCodigo)
        ' Each grid is rebuilt by a table call and a style call, in that order. myDataSet is
        ' replaced twice, so after Limpiar it refers to the "detCheque" DataSet.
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
        Me.cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Sets the fixed Spanish captions and tooltips, and sets the number of decimals on the amount
    ''' boxes from CANDECIMALESIMPORTE. It runs after AsignarEventos, so the bold IndianRed style on
    ''' Label29 and Label31 overrides the generic label style.
    ''' </summary>
    Public Sub Texto()
        Label1.Text = "Sucursal"
        Label2.Text = "Proveedor"
        Label3.Text = "Comprobante"
        Label4.Text = "Número"
        Label59.Text = "Cotización1 "
        Label66.Text = "Cotización2"
        Label20.Text = "Moneda"
        Label16.Text = "Nº Planilla"
        Label6.Text = "Importe"
        Label8.Text = "Fecha Pago"
        Label15.Text = "Saldo"
        Label22.Text = "Total "
        Label50.Text = "Moneda"
        Label51.Text = "F.Pago"
        Label52.Text = "Importe"
        Label53.Text = "Cotización1"
        Label54.Text = "Cotización2"
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"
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
        Label29.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Label29.ForeColor = Color.IndianRed
        Label31.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Label31.ForeColor = Color.IndianRed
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
        Tool.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(cmdBuscar, "Busca registros")
        ' With single selection and CheckOnClick, one click both selects an item and toggles its
        ' check mark.
        CheckedListBox1.SelectionMode = SelectionMode.One
        CheckedListBox1.CheckOnClick = True
    End Sub

#Region "LOAD FORMULARIO"

    ''' <summary>
    ''' AsignarEventos must come before Texto, so the custom label fonts are not overwritten.
    ''' Configuraciones comes after Limpiar and Texto, so the saved window state and colours are the
    ''' last ones applied. The main currency code is looked up from the MONEDA1 number, and its
    ''' decimal count is taken from that code before Nuevo runs.
    ''' </summary>
    Private Sub Raltetix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AsignarEventos(Panel1)
        AsignarEventos(Panel2)
        AsignarEventos(Panelcheque)
        AsignarEventos(PanelFP)
        AsignarEventos(PanelDebitos)
        AsignarEventos(Me)
        MoverLinea(Me, False)
        MoverLineaDeb(Me, False)
        Limpiar()
        Texto()
        Configuraciones()
        HabilitarBotones()
        codMonedaPrincipal = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo)
        candecimalMonedaPrincipal = DecimalMoneda(codMonedaPrincipal)
        Nuevo()
    End Sub
    ''' <summary>
    ''' Briefly moves focus to the active control's next sibling in its parent's Controls order and
    ''' then gives focus back. If the next sibling is hidden, exactly one more is skipped. For
    ''' example, index 3 tries index 4, and if that is hidden it uses index 5. A missing active
    ''' control or an index past the end throws, and the empty Catch swallows it.
    ''' </summary>
    Private Sub TipoPago_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim C2 As Control
        C2 = Me.ActiveControl
        Try
            C2.Focus()
            Dim C1, H As Control
            Dim cad As String
            cad = C2.Name

            Dim CONT As Integer
            H = C2.Parent
            cad = H.Name
            CONT = H.Controls.IndexOf(C2) + 1
            C1 = H.Controls.Item(CONT)
            If C1.Visible = False Then
                CONT = H.Controls.IndexOf(C1) + 1
                C1 = H.Controls.Item(CONT)
            End If
            cad = C1.Name
            C1.Focus()
            C2.Focus()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' If validation leaves focus on a Button, focus is sent to TextBox2 instead. An exception, for
    ''' example when no control is active, is ignored.
    ''' </summary>
    Private Sub TipoPago_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.ActiveControl.GetType.Name = "Button" Then
                TextBox2.Select()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Binds the description, number and code of the default currency from the first row of the
    ''' returned DataSet. TextBox6.Tag carries the code that MonedaCotizacionRecibo passes to the
    ''' exchange-rate lookup.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dsMonedPre As New DataSet
            dsMonedPre = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMonedPre, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMonedPre, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMonedPre, "Table.CODMONEDA"))
            MonedaCotizacionRecibo()
        Catch
        Finally
            ' This check is in Finally, so it also runs when the lookup or the binding threw. An
            ' empty TextBox6 always produces the warning.
            If TextBox6.Text = "" Then
                Dim textoMensaje As String = "No existe una moneda predeterminada, por favor ingrese una"
                Mensaje(textoMensaje)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the exchange rates for the currency in TextBox6.Tag on the date in TextBox9 and
    ''' binds the four buy and sell values to the Tags of the rate selectors. The buy options are
    ''' checked, and the two rate boxes are filled with the sell values.
    ''' </summary>
    Private Sub MonedaCotizacionRecibo()
        Try
            Dim dsCotizacRecibo As New DataSet
            dsCotizacRecibo = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox6.Tag, TextBox9.Text)
            TxtMoneda25.DataBindings.Clear()
            TxtMoneda26.DataBindings.Clear()
            cot1compra.DataBindings.Clear()
            cot1venta.DataBindings.Clear()
            cot2compra.DataBindings.Clear()
            cot2venta.DataBindings.Clear()
            cot1compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsCotizacRecibo, "Table.Cotizacion1Compra"))
            cot1venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsCotizacRecibo, "Table.Cotizacion1Venta"))
            cot2compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsCotizacRecibo, "Table.Cotizacion2Compra"))
            cot2venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsCotizacRecibo, "Table.Cotizacion2Venta"))
            cot1compra.Checked = True
            TxtMoneda25.Text = cot1venta.Tag
            TxtMoneda25.TextoSQL(TxtMoneda25.Text)
            cot2compra.Checked = True
            TxtMoneda26.Text = cot2venta.Tag
            TxtMoneda26.TextoSQL(TxtMoneda26.Text)
        Catch
        Finally
            ' Or evaluates all four comparisons, so a zero in any buy or sell rate for the date
            ' triggers the warning. Because it sits in Finally, it is also checked after a failed
            ' lookup.
            If cot1compra.Tag = 0 Or cot2compra.Tag = 0 Or cot1venta.Tag = 0 Or cot2venta.Tag = 0 Then
                Dim textoMensaje As String = "No existe una cotización cargada para la fecha " & TextBox9.Text & " , por favor ingrese una"
                Mensaje(textoMensaje)
            End If

        End Try
    End Sub
#End Region

End Class
