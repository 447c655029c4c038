' Sets up this supplier debits form's look, its saved preferences and its reset state. On load it
' styles child controls, clears the fields, fills captions and tooltips, and then applies the
' window state and two gradient colours read from ElriVo.xml. Closing writes those same three keys
' back, so the preferences round-trip through that file. The two colour pickers drive the vertical
' gradient in OnPaintBackground, and ColorChanged keeps Color1 and Color2 in step for saving.
' HabilitarBotones and DeshabilitarBotones switch between browse mode and edit mode, where only
' save and cancel stay enabled.
Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refresh forces OnPaintBackground to redraw the gradient with the new colour. Color1 and
    ''' Color2 are the only values the Closing handler writes for the colour keys.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' For a custom colour, Color.Name is its hex ARGB text, which LeerColor reads back.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub


    ''' <summary>
    ''' Fills the whole client area with a vertical gradient, TopLeftColor at the top and
    ''' BottomRightColor at the bottom. Drawing errors are swallowed so a paint never raises. The
    ''' brush is disposed in Finally because GDI+ brushes hold unmanaged handles.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush
        Try
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch ex As Exception

        Finally
            If Not b Is Nothing Then b.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' The gradient brush is sized to the client rectangle, so a resize needs a full repaint.
    ''' Without it, areas painted at the old size would keep the old gradient.
    ''' </summary>
    Private Sub DebitosProveedores_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Requires ElriVo.xml next to the executing assembly, with a configuration/Usuario element.
    ''' Every "add" child must carry both key and value attributes. Keys that are absent leave the
    ''' window state and colours unchanged.
    ''' </summary>
    Public Sub Configuraciones()

        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim RutaConfig As String = Ensamblado.Location
        Dim DirApp As String

        DirApp = RutaConfig
        ' GetDirectoryName drops the file name from the assembly location. The config file is
        ' therefore looked up beside the executable, not in the current working directory.
        DirApp = System.IO.Path.GetDirectoryName(RutaConfig)
        Dim fAppInfo As New System.IO.FileInfo(DirApp & "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        ' With no resolver, the load does not fetch external DTDs or entities.
        doc.XmlResolver = Nothing
        doc.Load(fAppInfo.FullName)
        Dim xn As System.Xml.XmlNode
        For Each xn In doc("configuration")("Usuario")
            ' The Usuario element's children can include comments and text nodes as well as
            ' elements, so only nodes named add are read.
            If xn.Name = "add" Then
                ' Each node is tested against all three keys separately. Nodes are applied in
                ' document order, so a later duplicate key overrides an earlier one.
                If xn.Attributes.GetNamedItem("key").Value = "DebitosProveedores" Then
                    ' Only the exact text "1" maximizes the window; any other value, including an
                    ' empty one, gives Normal.
                    If xn.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If xn.Attributes.GetNamedItem("key").Value = "DebitosProveedoresColor1" Then
                    TopLeftColor.Color = LeerColor(xn.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If xn.Attributes.GetNamedItem("key").Value = "DebitosProveedoresColor2" Then
                    BottomRightColor.Color = LeerColor(xn.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' Reloads the file rather than reusing the copy read at startup, then updates the same three
    ''' keys in place. Keys missing from the file are not added, so a preference persists only if
    ''' its add element already exists. A minimized window is saved as "0", the same as Normal.
    ''' </summary>
    Private Sub DebitosProveedores_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim RutaConfig As String = Ensamblado.Location
        Dim DirApp As String
        DirApp = RutaConfig
        DirApp = System.IO.Path.GetDirectoryName(RutaConfig)
        Dim fAppInfo As New System.IO.FileInfo(DirApp & "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        doc.XmlResolver = Nothing
        doc.Load(fAppInfo.FullName)
        Dim xn As System.Xml.XmlNode
        For Each xn In doc("configuration")("Usuario")
            If xn.Name = "add" Then
                If xn.Attributes.GetNamedItem("key").Value = "DebitosProveedores" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        xn.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xn.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If xn.Attributes.GetNamedItem("key").Value = "DebitosProveedoresColor1" Then
                    ' Color1 holds whatever ColorChanged last stored; nothing else in this file
                    ' assigns it.
                    xn.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xn.Attributes.GetNamedItem("key").Value = "DebitosProveedoresColor2" Then
                    xn.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save overwrites the file at the same path. Any write failure surfaces as an exception
        ' from the Closing handler.
        doc.Save(fAppInfo.FullName)
    End Sub

    ''' <summary>
    ''' Visits only the direct children of elControl, which is why Load calls it again for each
    ''' group box and the panel. Every direct child gets the Escape handler. Font and colour are
    ''' chosen by exact runtime type name, so a type not listed keeps its designer settings. Each
    ''' call adds another handler, so calling it twice on the same container would attach Salir
    ''' twice.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)
        Dim Ctrl As Windows.Forms.Control
        Dim oFunciones As New Funcion.Funcion
        ' Each size is the Principal base size plus a quarter point; for example, 8 becomes 8.25.
        Dim tamano1 As Single = Principal.TAMANO1 + 0.25
        Dim tamano2 As Single = Principal.TAMANO2 + 0.25
        Dim tamano3 As Single = Principal.TAMANO3 + 0.25
        Dim tamano4 As Single = Principal.TAMANO4 + 0.25
        For Each Ctrl In elControl.Controls
            AddHandler Ctrl.KeyPress, AddressOf Salir
            ' Matching uses GetType.Name rather than TypeOf. A derived control is styled only if
            ' its own class name appears in the list.
            If Ctrl.GetType.Name = "TextBox" Or _
               Ctrl.GetType.Name = "RadioButton" Or _
               Ctrl.GetType.Name = "TxtConta" Or _
               Ctrl.GetType.Name = "ComboBox" Or _
               Ctrl.GetType.Name = "TxtMoneda" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamano1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Red, green and blue are taken from a single Principal value by the Funcion
                ' helpers. FromArgb with three arguments always gives full opacity.
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(oFunciones.ColorRed(Principal.CONCOLOR1), _
                                                               oFunciones.ColorGreen(Principal.CONCOLOR1), _
                                                               oFunciones.ColorBlue(Principal.CONCOLOR1))
            End If
            ' Labels, group boxes and panels share tamano2 and CONCOLOR2. Check boxes use tamano1
            ' like the text fields but take CONCOLOR4. Buttons use tamano3 and CONCOLOR3.
            If Ctrl.GetType.Name = "Label" Or _
              Ctrl.GetType.Name = "GroupBox" Or Ctrl.GetType.Name = "Panel" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamano2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(oFunciones.ColorRed(Principal.CONCOLOR2), _
                                                               oFunciones.ColorGreen(Principal.CONCOLOR2), _
                                                               oFunciones.ColorBlue(Principal.CONCOLOR2))
            End If
            If Ctrl.GetType.Name = "CheckBox" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamano1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(oFunciones.ColorRed(Principal.CONCOLOR4), _
                                                               oFunciones.ColorGreen(Principal.CONCOLOR4), _
                                                               oFunciones.ColorBlue(Principal.CONCOLOR4))
            End If
            If Ctrl.GetType.Name = "Button" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamano3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(oFunciones.ColorRed(Principal.CONCOLOR3), _
                                                               oFunciones.ColorGreen(Principal.CONCOLOR3), _
                                                               oFunciones.ColorBlue(Principal.CONCOLOR3))
            End If
        Next

    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)

        ' Character code 27 is Escape. Closing the form here also runs the Closing handler, so
        ' preferences are saved.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If


    End Sub
    ''' <summary>
    ''' Browse mode: every navigation and action button is enabled except save and cancel. Any new
    ''' button must be set here and in DeshabilitarBotones, which is the exact inverse.
    ''' </summary>
    Public Sub HabilitarBotones()

        Me.cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub
    Public Sub DeshabilitarBotones()

        Me.cmdNuevo.Enabled = False
        Me.cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdModificar.Enabled = False
        cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    ''' <summary>
    ''' CargarDatos is a one-shot flag. When it is True, the dataset is reloaded for EmpCodigo,
    ''' bound to the grid and the fields, and the flag is cleared. Later calls then do nothing until
    ''' something sets it True again.
    ''' </summary>
    Public Sub VerificarDatos()

        If CargarDatos = True Then
            dsRecorrer.Clear()
            dsRecorrer = sentDebitosProveedores.DsRecorrerCodigo(EmpCodigo)
            DgCuotas.DataSource = dsRecorrer
            AsignarDataBinds(dsRecorrer)
            CargarDatos = False

        End If


    End Sub
    ''' <summary>
    ''' Puts the form into its blank-record state. All flags are cleared except CheckBox5, dates are
    ''' set to today, several amounts are set to zero and data bindings are removed. Clearing the
    ''' bindings stops the blank text being replaced by bound values.
    ''' </summary>
    Public Sub limpiar()
        FlatCheckBox1.Checked = False
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = True
        mIVA = New DataTable
        mIVA.Rows.Clear()
        ' The numbers are stored as text through implicit conversion, so TextBox8 shows "0" and
        ' TextBox9 shows "5".
        TextBox8.Text = 0
        TextBox9.Text = 5
        TextBox17.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox16.Text = ""
        TextBox14.Text = ""
        ' ToShortDateString follows the current culture's date order, unlike funFecha, which
        ' always produces day/month/year.
        Fecha1.Text = Today.ToShortDateString
        Fecha2.Text = Today.ToShortDateString
        TextBox25.Text = ""
        TextBox1.Text = ""
        TextBox12.Text = ""
        Label9.Text = ""
        Label10.Text = ""
        Label11.Text = ""
        Label16.Text = ""
        Label17.Text = ""
        Label29.Text = ""
        Label21.Text = ""
        Label32.Text = ""
        Label34.Text = ""
        Label36.Text = ""
        Label41.Text = ""
        TxtMoneda4.Visible = False
        TxtMoneda5.Visible = False
        TextBox10.Visible = False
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
        TxtConta1.Reset = True : TxtConta1.Tag = 0
        TxtConta2.Reset = True : TxtConta2.Tag = 0

        TextBox8.Visible = True
        TextBox9.Visible = False
        TxtMoneda16.Text = ""
        TxtMoneda4.Text = 0
        TxtMoneda5.Text = 0
        TxtMoneda25.Text = 0
        TextBox1.Text = ""
        TextBox14.Text = ""
        NumericUpDown1.Value = 1
        TextBox22.Text = ""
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

        Me.cmdNuevo.Focus()
        LinkLabel1.Enabled = False
        TextBox7.Text = ""
        TextBox13.Enabled = True
        Label42.Text = ""

    End Sub
    ''' <summary>
    ''' Fills captions, decimal places and tooltips, and gives the number and total fields a bold
    ''' 12-point font. Load runs it after AsignarEventos, so these fonts replace the generic ones
    ''' set there.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Sucursal"
        Label2.Text = "Proveedor"
        Label3.Text = "Tipo Comprobante"
        Label4.Text = "Moneda"
        Label5.Text = "Responsable"
        Label6.Text = "Número"
        Label7.Text = "Fecha"
        Label20.Text = "Cuenta Contable Debe"
        Label28.Text = "Centro de Costo"
        Label14.Text = "Cotización"
        Label19.Text = "Total Exentas"
        Label8.Text = "Total Gravadas"
        Label13.Text = "Descuento"
        Label12.Text = "Iva"
        Label18.Text = "Total Factura"
        Label24.Text = "Cuota"
        Label25.Text = "Importe"
        Label26.Text = "Vencimiento"
        Label27.Text = "Total"
        RadioButton1.Text = "Contado"
        RadioButton2.Text = "Crédito"
        Label30.Text = "Nro.Orden de Pago"
        Label39.Text = "Tipo de Compra"
        Label40.Text = "Cuenta Contable Haber"
        CheckBox1.Text = "No incluir a Hechauka"
        CheckBox2.Text = "Importación"
        CheckBox3.Text = "No Generar"
        CheckBox4.Text = "Controlar Mes de Trabajo"
        FlatCheckBox1.Text = "Decimales"
        CheckBox5.Text = "Último"
        ' The caption includes the MONEDA1 value, for example "Saldo (X)" when MONEDA1 is X.
        GroupBox8.Text = "Saldo (" & MONEDA1 & ")"

        ' These are starting decimal counts; DecimalMoneda later resets most of them for the
        ' selected currency.
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda13.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda14.TxtMonedaDecimales = CANDECIMALESIMPORTE

        TxtMoneda16.TxtMonedaDecimales = 0
        TxtMoneda25.TxtMonedaDecimales = candecimales

        Tool.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(cmdModificar, "Modifica un registro")
        Tool.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(Me.cmdBuscar, "Busca registros")

        Label6.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox6.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox6.ForeColor = Color.IndianRed
        Label8.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda6.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label12.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda7.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label18.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda8.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label19.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda9.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        GroupBox8.Visible = False

        TextBox11.Visible = False

    End Sub

    ''' <summary>
    ''' Order matters. Styling runs first, then limpiar resets the fields and Texto applies captions
    ''' and emphasis fonts over the generic styling. Next the buttons are set to browse mode, and
    ''' finally Configuraciones applies the saved window state and colours.
    ''' </summary>
    Private Sub DebitosProveedores_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)
        AsignarEventos(GroupBox1)
        AsignarEventos(GroupBox2)
        AsignarEventos(GroupBox4)
        AsignarEventos(Panel1)
        Call limpiar()
        Call Texto()
        Call HabilitarBotones()
        MoverLinea(Me, False)
        Configuraciones()

        ' limpiar leaves CheckBox5 checked. Unless something in between unchecks it, Ultimo runs,
        ' and VerificarDatos is the fallback.
        If CheckBox5.Checked = True Then
            Call Ultimo()
        Else
            Call VerificarDatos()
        End If

    End Sub
    ''' <summary>
    ''' Bindings are cleared before the decimal counts change so the new format is not overwritten
    ''' by bound values. Amounts in TxtMoneda1 and TxtMoneda2 follow the company default and the
    ''' currency code. The other fields follow the currency's DECIMALES value, and TxtMoneda16
    ''' always shows whole numbers.
    ''' </summary>
    Sub DecimalMoneda()


        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()

        ' Decimals are dropped from these two fields only when the company default is off and
        ' TextBox4 holds exactly "GS"; otherwise they use CANDECIMALESIMPORTE.
        If sentDebitosProveedores.DecimalPredeterminada(EmpCodigo) = True Then
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Else
            If TextBox4.Text <> "GS" Then
                TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
                TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            Else
                TxtMoneda1.TxtMonedaDecimales = 0
                TxtMoneda2.TxtMonedaDecimales = 0
            End If
        End If
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()

        TxtMoneda13.DataBindings.Clear()
        TxtMoneda14.DataBindings.Clear()
        TxtMoneda16.DataBindings.Clear()
        ' Reads the DECIMALES column of the MONEDA row whose NUMMONEDA matches the trimmed
        ' currency code for this company. Trimming lets codes padded with spaces still match.
        decimales = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox4.Text.Trim, EmpCodigo)
        ' The stored number only acts as a zero or non-zero switch. A currency with DECIMALES 3,
        ' for example, still gets CANDECIMALESIMPORTE, not 3. FlatCheckBox1 mirrors the result.
        If decimales = 0 Then
            candecimales = 0
            FlatCheckBox1.Checked = False
        Else
            candecimales = CANDECIMALESIMPORTE
            FlatCheckBox1.Checked = True
        End If

        TxtMoneda6.TxtMonedaDecimales = candecimales
        TxtMoneda7.TxtMonedaDecimales = candecimales
        TxtMoneda3.TxtMonedaDecimales = candecimales
        TxtMoneda8.TxtMonedaDecimales = candecimales
        TxtMoneda9.TxtMonedaDecimales = candecimales
        TxtMoneda13.TxtMonedaDecimales = candecimales
        TxtMoneda14.TxtMonedaDecimales = candecimales
        TxtMoneda16.TxtMonedaDecimales = 0
        ' TxtMoneda25 receives the count through TxtMonedaBase, not TxtMonedaDecimales as the
        ' other fields do.
        TxtMoneda25.TxtMonedaBase = candecimales
    End Sub
    ''' <summary>
    ''' Builds a zero-padded day/month/year string with literal slashes, whatever the culture. For
    ''' example, day 5 of month 3 gives "05/03/" followed by the four-digit year.
    ''' </summary>
    Private Function funFecha() As String
        Dim Fecha As String = Format(Now, "dd")
        Fecha &= "/" & Format(Now, "MM")
        Fecha &= "/" & Format(Now, "yyyy")
        Return Fecha
    End Function

End Class
