' Collects range filters for a purchases report and turns them into SQL condition text. The user
' fills from/to bounds for branch, date, voucher type, supplier, expense type and currency, picks
' purchase modality and origin, and sets a report currency with its exchange rate. Each bound box
' takes a typed number, checked against its table on Validated, or '*' to pick through
' Buscar_Tabla, which leaves the chosen internal code in campo_clave_tablas (0 for no choice).
' Mostrar runs Validaciones, then ArmarCondicion, which rebuilds the condiciones and
' condicionesPagos fields, then InfomeDocumentosIngresados. Window state and gradient colours are
' read from ElriVo.xml by Configuraciones on Load and written back by the Closing handler.
Imports Funcion
Public Class RangoFacturasTipoGasto
    Inherits System.Windows.Forms.Form
    Dim SentInformes As New SentInformes.Informes
#Region " Código generado por el Diseñador de Windows Forms "
    Dim ann As New Sistema
    ''' <summary>
    ''' Set only in ColorChanged and written to ElriVo.xml by the Closing handler, so a picker that
    ''' never raised ColorChanged leaves its field as Nothing when it is written.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Rebuilt from empty by each ArmarCondicion call; every piece it gets starts with " AND ", and
    ''' it stays empty when no filter is set.
    ''' </summary>
    Dim condiciones As String = ""
    ''' <summary>
    ''' Carries the supplier, currency, branch, voucher-type and date filters of condiciones but not
    ''' expense type, modality or origin, and its dates apply to PA.FECHAPAGO instead of the
    ''' purchase date columns.
    ''' </summary>
    Dim condicionesPagos As String = ""
    ''' <summary>
    ''' Set by DecimalMoneda from the currency in TextBox7.Tag.
    ''' </summary>
    Dim canDecimales As Integer
    Dim orden As String = ""
    Dim ordenforma As String
    ''' <summary>
    ''' Filled by SimboloMoneda from the SIMBOLO column of the currency whose code is in
    ''' TextBox7.Tag.
    ''' </summary>
    Dim SimbolosMoneda As String


#End Region

    ''' <summary>
    ''' Handles both pickers; Refresh makes OnPaintBackground redraw at once with the new colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        ' Color.Name gives the known name for named colours and a hex string for others, and
        ' LeerColor reads both back.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor at the top left
    ''' to BottomRightColor at the bottom right, spread over the whole client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim linGradientBrush As System.Drawing.Brush
        ' LinearGradientBrush throws when the rectangle has zero width or height, as when the
        ' window is minimized; the empty Catch lets that paint pass with no background.
        Try
            linGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(linGradientBrush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is still Nothing when its constructor threw, so it is only disposed when
            ' it was created.
            If Not linGradientBrush Is Nothing Then
                linGradientBrush.Dispose()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' The gradient is scaled to ClientRectangle, so the whole form is repainted on resize;
    ''' otherwise only the newly exposed strip would be painted at the new size and the gradient
    ''' would break at the old edge.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads window state and gradient colours from ElriVo.xml beside the executing assembly. It
    ''' throws if the file or the configuration/Usuario element is missing, and nothing here catches
    ''' that. Only "add" nodes with a known key are used, and a value of "1" means maximized.
    ''' </summary>
    Public Sub Configuraciones()
        '*********** datos del usuario
        Dim Ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        Dim Ruta As System.IO.FileInfo
        Dim strRuta As String = Ensamblado.Location

        Dim Direccion As String = strRuta
        ' Direccion is overwritten with the folder of the executing assembly, so ElriVo.xml is
        ' read from beside the program rather than from the current directory.
        Direccion = System.IO.Path.GetDirectoryName(strRuta)

        Ruta = New System.IO.FileInfo(Direccion & "\ElriVo.xml")

        Dim xmldoc As New Xml.XmlDocument
        Dim node As Xml.XmlNode

        xmldoc.Load(Ruta.FullName)

        ' Only direct children of Usuario are visited, and each key test is independent, so a key
        ' stored twice is applied twice and the later one wins.
        For Each node In xmldoc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                ' GetNamedItem gives Nothing when an add node has no key attribute, and reading
                ' Value then throws.
                If node.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    ' LeerColor resolves known colour names and hex ARGB values. Any other stored
                    ' text gives an empty colour.
                    TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the same three keys back into ElriVo.xml. Keys absent from the file are not created.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        Dim Ruta As System.IO.FileInfo
        Dim strRuta As String = Ensamblado.Location

        Dim Direccion As String = strRuta
        Direccion = System.IO.Path.GetDirectoryName(strRuta)

        Ruta = New System.IO.FileInfo(Direccion & "\ElriVo.xml")

        Dim xmldoc As New Xml.XmlDocument
        Dim node As Xml.XmlNode

        ' The file is loaded again rather than reusing the document read in Configuraciones, so
        ' only these three values change and everything else is saved as it is on disk now.
        xmldoc.Load(Ruta.FullName)

        For Each node In xmldoc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    ' Minimized and Normal both store "0", so a form closed while minimized
                    ' reopens Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        '****** guardo en el archivo ElriVo.xml

        xmldoc.Save(Ruta.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Esc (27). Texto attaches it to the form's KeyPress with AddHandler, so
    ''' each call of the public Texto adds one more attachment.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets captions and tooltips and wires Salir; Load calls it once, after limpiar.
    ''' </summary>
    Public Sub Texto()
        Me.Label2.Text = "Desde Sucursal"
        Me.Label1.Text = "Hasta Sucursal"
        Me.Label16.Text = "Desde Fecha"
        Me.Label14.Text = "Hasta Fecha "

        Me.Label3.Text = "Desde Proveedor"
        Me.Label4.Text = "Hasta Proveedor"
        Me.Label20.Text = "Desde Moneda"
        Me.Label22.Text = "Hasta Moneda"
        Me.Label11.Text = "Moneda"
        Me.Label12.Text = "Cotización"
        Me.Label26.Text = "Desde Comprobante"
        Me.Label25.Text = "Hasta Comprobante"

        Me.Label8.Text = "Desde Tipo de Gasto"
        Me.Label10.Text = "Hasta Tipo de Gasto"

        Me.GroupBox1.Text = "Compra"
        Me.FlatRadioButton1.Text = "Todos"
        Me.FlatRadioButton2.Text = "Contado"
        Me.FlatRadioButton3.Text = "Crédito"

        Me.GroupBox2.Text = "Sistema"
        Me.FlatRadioButton4.Text = "Todos"
        Me.FlatRadioButton5.Text = "Stock"
        Me.FlatRadioButton6.Text = "Proveedores"
        Me.CheckBox1.Text = "Fecha de Proceso"

        'etiquetas
        Me.Tool.SetToolTip(Me.cmdMostrar, "Muestra el Informe")
        Me.Tool.SetToolTip(Me.cmdLimpiar, "Limpia todos los criterios de seleccion")

        'eventos
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    Public Sub limpiar()

        ' Only Text is cleared; Tags left by earlier '*' lookups remain, and ArmarCondicion reads
        ' only Text.
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox7.Text = ""
        Fecha1.Text = ""
        Fecha2.Text = Now.ToShortDateString
        TextBox12.Text = ""
        TextBox13.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        ' The rate is emptied so it comes only from the following currency lookups.
        TxtMoneda1.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""

        Me.Label7.Text = ""
        Me.Label17.Text = ""
        Me.Label21.Text = ""
        Me.Label23.Text = ""
        Me.Label15.Text = ""
        Me.Label5.Text = ""
        Me.Label6.Text = ""
        Me.Label24.Text = ""
        Me.Label19.Text = ""
        Me.Label9.Text = ""
        Me.Label13.Text = ""

        CheckBox1.Checked = False
        ' MonedaPredeterminada already calls MonedaCotizacion when it succeeds, so the rate is
        ' looked up twice here and a missing rate can be reported twice.
        MonedaPredeterminada()
        MonedaCotizacion()
        ' TextBox2 is the lower branch bound and the first box of the Enter and arrow-key ring.
        TextBox2.Focus()
        Me.FlatRadioButton1.Checked = True
        Me.FlatRadioButton4.Checked = True
    End Sub

    ''' <summary>
    ''' Fills TextBox7 with the currency number, its Tag with the internal code, and Label15 with
    ''' the description of the default currency. Any error is shown, and otherwise the Finally block
    ''' warns when no currency was loaded.
    ''' </summary>
    Private Sub MonedaPredeterminada()

        ' fallo keeps the Finally warning from following an error message that was already shown.
        Dim fallo As Boolean = False
        Try
            Dim dsModenapre As New DataSet
            ' The result must hold a table named Table with DESMONEDA, NUMMONEDA and CODMONEDA
            ' columns, since the bindings below address those paths.
            dsModenapre = Principal.sentfuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Old bindings are cleared first because adding a second binding to the same property
            ' of a control throws.
            Me.TextBox7.DataBindings.Clear()
            Me.Label15.DataBindings.Clear()
            Me.Label15.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsModenapre, "Table.DESMONEDA"))
            Me.TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsModenapre, "Table.NUMMONEDA"))
            ' Tag gets the internal code that MonedaCotizacion, DecimalMoneda and SimboloMoneda
            ' look up by, while Text shows the number the user types and the Validated handlers
            ' check.
            Me.TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsModenapre, "Table.CODMONEDA"))
            ' Called after the bindings so it reads the Tag just bound.
            MonedaCotizacion()
        Catch ex As Exception
            fallo = True
            MsgBox("Error" & vbNewLine & ex.Message)
        Finally
            If Not fallo AndAlso Me.TextBox7.Text = "" Then
                Dim mensaj As String
                mensaj = "No existe una moneda predeterminada, por favor ingrese una"
                Mensaje(mensaj)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Only sets the SimbolosMoneda field; no control changes.
    ''' </summary>
    Private Sub SimboloMoneda()
        Dim Simbolo As String
        Simbolo = sentfuncion.Descripcion_Tabla("SIMBOLO", "MONEDA", "CODMONEDA", Me.TextBox7.Tag, EmpCodigo)
        SimbolosMoneda = Simbolo
    End Sub
    ''' <summary>
    ''' Fetches the rate of the currency in TextBox7.Tag and leaves the Cotizacion1Venta value of
    ''' the current row of Table in TxtMoneda1.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim dsCotizacion As New DataSet
            ' The date passed is always today, not Fecha1 or Fecha2, so the rate does not follow
            ' the report's date range.
            dsCotizacion = Principal.sentfuncion.Moneda_Cotizacion(EmpCodigo, Me.TextBox7.Tag, Now.ToShortDateString)
            Me.TxtMoneda1.DataBindings.Clear()
            Me.TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsCotizacion, "Table.Cotizacion1Venta"))
            ' The binding is removed right after it fills the text, so later typing in TxtMoneda1
            ' is not pushed into the dataset and the next call can bind Text again without a
            ' duplicate binding.
            Me.TxtMoneda1.DataBindings.Clear()
            Dim cotizacion As Decimal
            ' Converting the text to Decimal throws for an empty or non-numeric rate; the empty
            ' Catch swallows that, TextoSQL is skipped, and the Finally decides whether to warn.
            cotizacion = Me.TxtMoneda1.Text
            TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Catch ex As Exception
        Finally
            ' Warns only when the text is empty, so a non-empty rate that failed conversion gives
            ' no message.
            If Me.TxtMoneda1.Text.Length = 0 Then
                Dim mensaj As String
                mensaj = "No existe una cotización cargada para la fecha " + Now.ToShortDateString + " , por favor ingrese una"
                Mensaje(mensaj)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' For example a currency whose DECIMALES column reads "0" gives canDecimales = 0, while "2" or
    ''' any other text gives CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()

        If sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Me.TextBox7.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE

        End If

    End Sub
    ''' <summary>
    ''' Selects all text and focuses the box, so a rejected bound can be overwritten straight away.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As System.Windows.Forms.TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub
    ''' <summary>
    ''' limpiar runs before Texto and Configuraciones, so captions and saved window settings land on
    ''' a cleared form; the final MonedaPredeterminada loads the default currency and its rate once
    ''' more.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        limpiar()
        Texto()
        Configuraciones()
        MonedaPredeterminada()
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' ArmarCondicion is reached only when every range check passes, and it rebuilds both condition
    ''' strings from scratch before InfomeDocumentosIngresados is called.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            InfomeDocumentosIngresados()
        End If
    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    ''' <summary>
    ''' Lower supplier bound. Only letters including ñ and accented vowels, digits, / &amp; # @,
    ''' space, Backspace, Enter and '*' pass; a key such as '-' or '.' is not in the list, so
    ''' keyascii becomes 0 and the key is swallowed.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim chrValidos As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " & Chr(42)
        If InStr(chrValidos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            ' Enter moves on to TextBox4, the upper supplier bound.
            If keyascii = 13 Then
                Me.TextBox4.Focus()
            End If
        End If
        ' '*' opens the supplier search; a 0 in campo_clave_tablas is taken as no choice and
        ' clears the box, its Tag and Label7.
        If keyascii = 42 Then

            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Me.Label7.Text = ""
            Else
                ' Tag keeps the internal CODPROVEEDOR while Text shows NUMPROVEEDOR, the value
                ' that Validaciones and ArmarCondicion compare.
                TextBox3.Tag = campo_clave_tablas
                TextBox3.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", campo_clave_tablas, EmpCodigo)
                Me.Label7.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", campo_clave_tablas, EmpCodigo)
            End If
            ' Zeroing keyascii swallows the '*' so it never lands in the box.
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Shows BuscarCodigo modally for the given table and columns, handed over through CodigoBus,
    ''' NumCodigoBus, DescripcionBus and NombreTablaBus before ShowDialog, and leaves the chosen
    ''' code in MdBuscador.Campo_clave_tablas.
    ''' </summary>
    Public Sub Buscar(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0)
        Dim frmformBusca As New BuscarCodigo
        Dim class_funciones As New Funcion.Funcion
        ' Reset first so that Cancel or closing the dialog leaves 0, the value the lookups treat
        ' as no choice.
        MdBuscador.Campo_clave_tablas = 0

        'Pasamos parametros al formulario de busqueda
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        frmformBusca.Text = nombre_tabla
        frmformBusca.ShowDialog()

        If frmformBusca.DialogResult = Windows.Forms.DialogResult.OK Then
            ' ResultadoBusqueda is read only after OK, so any other dialog result keeps the 0 set
            ' above.
            Dim res As Parametros = frmformBusca.ResultadoBusqueda
            'Recuperamos el valor de la busqueda
            MdBuscador.Campo_clave_tablas = res.CodBuscar
        End If

        'Borramos el formulario del buscador de la memoria
        frmformBusca.Dispose()
        frmformBusca = Nothing
    End Sub

    ''' <summary>
    ''' Upper supplier bound, with the same character filter and '*' search as TextBox3; results go
    ''' to TextBox4, its Tag and Label17, and Enter moves to TextBox5.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim chrValidos As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " & Chr(42)
        If InStr(chrValidos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Me.TextBox5.Focus()
            End If
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Me.Label17.Text = ""
            Else
                TextBox4.Tag = campo_clave_tablas
                TextBox4.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", campo_clave_tablas, EmpCodigo)
                Me.Label17.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
   
    ''' <summary>
    ''' Report currency box, with no character filter; Enter moves to TxtMoneda1 and '*' searches
    ''' MONEDA into TextBox7 and Label15.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Me.TxtMoneda1.Focus()
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox7.Tag = 0
                TextBox7.Text = ""
                Me.Label15.Text = ""
            Else
                ' A pick sets Tag and Text but does not refresh the rate or decimals here;
                ' TextBox7_Validated does that when focus leaves.
                TextBox7.Tag = campo_clave_tablas
                TextBox7.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", campo_clave_tablas, EmpCodigo)
                Me.Label15.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If

        If keyascii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves to Fecha2; '*' shows the control's Mensaje text and, since Handled is not set,
    ''' still reaches the date control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Me.Fecha2.Focus()
        End If

        If keyascii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to TextBox11, the lower voucher-type bound.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Me.TextBox11.Focus()
        End If
        If keyascii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Upper voucher-type bound, with no character filter; Enter goes to TextBox3 and '*' searches
    ''' TIPOCOMPROBANTE into TextBox10, its Tag and Label19.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Me.TextBox3.Focus()
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox10.Tag = 0
                TextBox10.Text = ""
                Me.Label19.Text = ""
            Else
                TextBox10.Tag = campo_clave_tablas
                TextBox10.Text = sentfuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", campo_clave_tablas, EmpCodigo)
                Me.Label19.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If

        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower voucher-type bound; Enter moves to TextBox10, and '*' runs the same search into
    ''' TextBox11 and Label24.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Me.TextBox10.Focus()
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox11.Tag = 0
                TextBox11.Text = ""
                Me.Label24.Text = ""
            Else
                TextBox11.Tag = campo_clave_tablas
                TextBox11.Text = sentfuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", campo_clave_tablas, EmpCodigo)
                Me.Label24.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If

        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower currency bound of the range filter, separate from the report currency in TextBox7; '*'
    ''' fills TextBox12, its Tag and Label21.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Me.TextBox13.Focus()
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox12.Tag = 0
                TextBox12.Text = ""
                Me.Label21.Text = ""
            Else
                TextBox12.Tag = campo_clave_tablas
                TextBox12.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", campo_clave_tablas, EmpCodigo)
                Me.Label21.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Upper currency bound; Enter goes on to TextBox7, and '*' fills TextBox13, its Tag and
    ''' Label23.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Me.TextBox7.Focus()
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox13.Tag = 0
                TextBox13.Text = ""
                Me.Label23.Text = ""
            Else
                TextBox13.Tag = campo_clave_tablas
                TextBox13.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", campo_clave_tablas, EmpCodigo)
                Me.Label23.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Rate box; Enter jumps to the Mostrar button. keyascii is 0 only for a NUL character, so no
    ''' typed key is swallowed.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Me.cmdMostrar.Focus()
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower expense-type bound, filtered like the supplier boxes; '*' searches TIPOGASTODET into
    ''' TextBox5, its Tag and Label9, and Enter moves to TextBox6.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim chrValidos As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " & Chr(42)
        If InStr(chrValidos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Me.TextBox6.Focus()
            End If
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("TIPOGASTODET", "DESTIPOGASTODET", "CODTIPOGASTODET", "NUMTIPOGASTODET", "Buscar Tipo de Gasto", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                Me.TextBox5.Tag = 0
                Me.TextBox5.Text = ""
                Me.Label9.Text = ""
            Else
                Me.TextBox5.Tag = campo_clave_tablas
                Me.TextBox5.Text = sentfuncion.Descripcion_Tabla("NUMTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", campo_clave_tablas, EmpCodigo)
                Me.Label9.Text = sentfuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Upper expense-type bound with the same filter and search, into TextBox6 and Label13; Enter
    ''' moves to TextBox12.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim chrValidos As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " & Chr(42)
        If InStr(chrValidos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Me.TextBox12.Focus()
            End If
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("TIPOGASTODET", "DESTIPOGASTODET", "CODTIPOGASTODET", "NUMTIPOGASTODET", "Buscar Tipo de Gasto", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                Me.TextBox6.Tag = 0
                Me.TextBox6.Text = ""
                Me.Label13.Text = ""
            Else
                Me.TextBox6.Tag = campo_clave_tablas
                Me.TextBox6.Text = sentfuncion.Descripcion_Tabla("NUMTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", campo_clave_tablas, EmpCodigo)
                Me.Label13.Text = sentfuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up and Down step along the ring the Enter keys follow: TextBox2, TextBox1, Fecha1, Fecha2,
    ''' TextBox11, TextBox10, TextBox3, TextBox4, TextBox5, TextBox6, TextBox12, TextBox13,
    ''' TextBox7, TxtMoneda1 and back to TextBox2. Each KeyDown handler holds one step each way.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox10.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox4.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox3.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox13.Focus()
            Case Windows.Forms.Keys.Down
                Me.TxtMoneda1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up from Fecha1 returns to TextBox1, the upper branch bound just before it in the ring.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox1.Focus()
            Case Windows.Forms.Keys.Down
                Me.Fecha2.Focus()
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.Fecha1.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox11.Focus()
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox11.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.Fecha2.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox10.Focus()
        End Select
    End Sub

    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox6.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox13.Focus()
        End Select
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox12.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox7.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Down wraps to TextBox2 and closes the ring, while Enter in this box goes to the Mostrar
    ''' button instead.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox7.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox2.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox4.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox6.Focus()
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox5.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox12.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Validar_Tabla returning 0 means the typed supplier number has no match for this company: the
    ''' box and label are cleared, a warning shown and focus pulled back. A match shows the name in
    ''' Label7, and an empty box only clears Label7.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox3.Text, EmpCodigo) = 0 Then
                Me.Label7.Text = ""
                Dim mensaj As String
                mensaj = "Proveedor no esta definido"
                Mensaje(mensaj)
                Me.TextBox3.Text = ""
                Me.TextBox3.Focus()
            Else
                Me.Label7.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox3.Text, EmpCodigo)
            End If
        Else
            Me.Label7.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same check for the upper supplier bound, with the name in Label17.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox4.Text, EmpCodigo) = 0 Then
                Me.Label17.Text = ""
                Dim mensaj As String
                mensaj = "Proveedor no esta definido"
                Mensaje(mensaj)
                Me.TextBox4.Text = ""
                Me.TextBox4.Focus()
            Else
                Me.Label17.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox4.Text, EmpCodigo)
            End If
        Else
            Me.Label17.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' A known number sets Tag from CODMONEDA and reloads the rate, replacing any rate typed
    ''' before; an unknown or empty number falls back to the default currency. DecimalMoneda runs in
    ''' every case, on whichever currency ends up in Tag.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo) = 0 Then
                Me.Label15.Text = ""
                Dim mensaj As String
                mensaj = "Moneda no esta definida"
                Mensaje(mensaj)
                Me.TextBox7.Text = ""
                Me.TextBox7.Focus()
                Me.Label15.Text = ""
                ' MonedaPredeterminada already fetches the rate, so the MonedaCotizacion after it
                ' repeats the lookup.
                MonedaPredeterminada()
                MonedaCotizacion()
            Else
                Me.TextBox7.Tag = sentfuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                Me.Label15.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                MonedaCotizacion()
            End If
        Else
            Me.TextBox7.Text = ""
            Me.Label15.Text = ""
            MonedaPredeterminada()
            MonedaCotizacion()
        End If
        DecimalMoneda()

    End Sub

    ''' <summary>
    ''' Runs Mensaje with the control's Mensaje text each time the date box loses focus.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    ''' <summary>
    ''' The typed number is trimmed and its quotes doubled inside the condition text given to
    ''' Validar_NumCodigo. On no match only Label19 is cleared and a warning shown; the number stays
    ''' in the box, so ArmarCondicion still filters by it.
    ''' </summary>
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        If TextBox10.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO = '" & Me.TextBox10.Text.Trim.Replace("'", "''") & "' AND CODEMPRESA = ", EmpCodigo) = False Then
                Me.Label19.Text = ""
                Dim mensaj As String
                mensaj = "Comprobante no esta definido"
                Mensaje(mensaj)
            Else
                Me.Label19.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox10.Text, EmpCodigo)
            End If
        Else
            Me.Label19.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same check for the lower voucher-type bound, with Label24; an unknown number also stays in
    ''' the box.
    ''' </summary>
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        If TextBox11.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO = '" & Me.TextBox11.Text.Trim.Replace("'", "''") & "' AND CODEMPRESA = ", EmpCodigo) = False Then
                Me.Label24.Text = ""
                Dim mensaj As String
                mensaj = "Comprobante no esta definido"
                Mensaje(mensaj)
            Else
                Me.Label24.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox11.Text, EmpCodigo)
            End If
        Else
            Me.Label24.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' An unknown lower currency bound is cleared and refocused; a known one shows its description
    ''' in Label21.
    ''' </summary>
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox12.Text, EmpCodigo) = 0 Then
                Me.Label21.Text = ""
                Dim mensaj As String
                mensaj = "Moneda no esta definida"
                Mensaje(mensaj)
                Me.TextBox12.Text = ""
                Me.TextBox12.Focus()
            Else
                Me.Label21.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox12.Text, EmpCodigo)
                ' MonedaCotizacion reads TextBox7.Tag, so this fills in the rate of the report
                ' currency, not of the one typed in this range box, when no rate has been entered.
                If Me.TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Me.Label21.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Upper currency bound, handled like TextBox12 with Label23, including refilling an empty rate
    ''' from TextBox7's currency.
    ''' </summary>
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        If TextBox13.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox13.Text, EmpCodigo) = 0 Then
                Me.Label23.Text = ""
                Dim mensaj As String
                mensaj = "Moneda no esta definida"
                Mensaje(mensaj)
                Me.TextBox13.Text = ""
                Me.TextBox13.Focus()
            Else
                Me.Label23.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox13.Text, EmpCodigo)
                If Me.TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Me.Label23.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' With no report currency the default currency and its rate are reloaded; with a currency but
    ''' a blank rate only the rate is fetched; a typed rate is otherwise kept. For example clearing
    ''' the rate and tabbing out brings back today's stored rate.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        If TextBox7.Text.Trim.Length = 0 Then
            MonedaPredeterminada()
            MonedaCotizacion()
        Else
            If TxtMoneda1.Text.Trim.Length = 0 Then
                MonedaCotizacion()
            End If
        End If
        DecimalMoneda()
    End Sub

    ''' <summary>
    ''' An unknown expense-type number is cleared and warned about, but focus is not pulled back.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If TextBox5.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", Me.TextBox5.Text, EmpCodigo) = 0 Then
                Me.Label9.Text = ""
                Dim mensaj As String
                mensaj = "Tipo de Gasto no definido"
                Mensaje(mensaj)
                Me.TextBox5.Text = ""
            Else
                Me.Label9.Text = sentfuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", Me.TextBox5.Text, EmpCodigo)
            End If
        Else
            Me.Label9.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same check for the upper expense-type bound, with Label13.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If TextBox6.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", Me.TextBox6.Text, EmpCodigo) = 0 Then
                Me.Label13.Text = ""
                Dim mensaj As String
                mensaj = "Tipo de Gasto no definido"
                Mensaje(mensaj)
                Me.TextBox6.Text = ""
            Else
                Me.Label13.Text = sentfuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", Me.TextBox6.Text, EmpCodigo)
            End If
        Else
            Me.Label13.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Checks each pair only when both bounds are filled, stops at the first inverted pair and
    ''' selects its upper box; returns True otherwise. Bounds compare as strings, so Desde "2" with
    ''' Hasta "10" is rejected while Desde "10" with Hasta "9" passes.
    ''' </summary>
    Public Function Validaciones()
        'VALIDACIONES PARA SUCURSAL DESDE Y HASTA
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            ' TextBox2 is the lower and TextBox1 the upper branch bound, so this rejects an upper
            ' bound that sorts before the lower one.
            If Me.TextBox1.Text.Trim < Me.TextBox2.Text.Trim Then
                Dim mensaj As String = "El Hasta no puede ser menor al desde. Favor Verifique..."
                Mensaje(mensaj)
                SeleccionaTexto(Me.TextBox1)
                Return False
            End If
        End If
        'VALIDACIONES PARA FECHAS DESDE Y HASTA
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' FechaDate is compared only when both FechaCadena values are non-empty.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Dim mensaj As String = "La fecha desde debe ser Menor"
                Mensaje(mensaj)
                Fecha2.Focus()
                Return False
            End If
        End If
        'VALIDACIONES PARA COMPROBANTES DESDE Y HASTA
        If Me.TextBox11.Text.Trim.Length <> 0 And Me.TextBox10.Text.Trim.Length <> 0 Then
            ' TextBox11 is the lower and TextBox10 the upper voucher-type bound.
            If Me.TextBox11.Text.Trim > Me.TextBox10.Text.Trim Then
                Dim mensaj As String = "El Hasta no puede ser menor al desde. Favor Verifique...."
                Mensaje(mensaj)
                SeleccionaTexto(Me.TextBox10)
                Return False
            End If
        End If
        'VALIDACIONES PARA PROVEEDOR DESDE Y HASTA
        If Me.TextBox3.Text.Trim.Length <> 0 And Me.TextBox4.Text.Trim.Length <> 0 Then
            If Me.TextBox3.Text.Trim > Me.TextBox4.Text.Trim Then
                Dim mensaj As String = "El Hasta no puede ser menor al desde. Favor Verifique...."
                Mensaje(mensaj)
                SeleccionaTexto(Me.TextBox4)
                Return False
            End If
        End If
        'VALIDACIONES PARA TIPO DE GASTO DESDE Y HASTA
        If Me.TextBox5.Text.Trim.Length <> 0 And Me.TextBox6.Text.Trim.Length <> 0 Then
            If Me.TextBox5.Text.Trim > Me.TextBox6.Text.Trim Then
                Dim mensaj As String = "El Hasta no puede ser menor al desde. Favor Verifique...."
                Mensaje(mensaj)
                SeleccionaTexto(Me.TextBox6)
                Return False
            End If
        End If
        'VALIDACIONES PARA MONEDA DESDE Y HASTA
        If Me.TextBox12.Text.Trim.Length <> 0 And Me.TextBox13.Text.Trim.Length <> 0 Then
            If Me.TextBox12.Text.Trim > Me.TextBox13.Text.Trim Then
                Dim mensaj As String = "El Hasta no puede ser menor al desde. Favor Verifique...."
                Mensaje(mensaj)
                SeleccionaTexto(Me.TextBox13)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' For each range, two filled bounds give a &gt;= and a &lt;= piece, one bound gives only its
    ''' side, and none adds nothing. Values are trimmed and their single quotes doubled inside a
    ''' quoted literal: a lower supplier bound of A'B alone yields " AND P.NUMPROVEEDOR &gt;= 'A''B'
    ''' ".
    ''' </summary>
    Public Sub ArmarCondicion()

        'si secciono Proveedor desde y hasta
        Me.condiciones = ""
        Me.condicionesPagos = ""
        ' The three cases of each range are exclusive, so at most one of them adds text.
        If Me.TextBox3.Text.Trim.Length <> 0 And Me.TextBox4.Text.Trim.Length <> 0 Then
            Me.condiciones = Me.condiciones + " AND P.NUMPROVEEDOR >= '" + Me.TextBox3.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND P.NUMPROVEEDOR <= '" + Me.TextBox4.Text.Trim.Replace("'", "''") + "' "

            Me.condicionesPagos = Me.condicionesPagos + " AND P.NUMPROVEEDOR >= '" + Me.TextBox3.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND P.NUMPROVEEDOR <= '" + Me.TextBox4.Text.Trim.Replace("'", "''") + "' "
        End If
        If Me.TextBox3.Text.Trim.Length <> 0 And Me.TextBox4.Text.Trim.Length = 0 Then
            Me.condiciones = Me.condiciones + " AND P.NUMPROVEEDOR >= '" + Me.TextBox3.Text.Trim.Replace("'", "''") + "' "

            Me.condicionesPagos = Me.condicionesPagos + " AND P.NUMPROVEEDOR >= '" + Me.TextBox3.Text.Trim.Replace("'", "''") + "' "
        End If
        If Me.TextBox3.Text.Trim.Length = 0 And Me.TextBox4.Text.Trim.Length <> 0 Then
            Me.condiciones = Me.condiciones + " AND P.NUMPROVEEDOR <= '" + Me.TextBox4.Text.Trim.Replace("'", "''") + "' "

            Me.condicionesPagos = Me.condicionesPagos + " AND P.NUMPROVEEDOR <= '" + Me.TextBox4.Text.Trim.Replace("'", "''") + "' "

        End If
        'Validaciones Gasto
        If Me.TextBox5.Text.Trim.Length <> 0 And Me.TextBox6.Text.Trim.Length <> 0 Then
            ' Expense-type bounds go into condiciones only; condicionesPagos gets no G filter.
            Me.condiciones = Me.condiciones + " AND G.NUMTIPOGASTODET >= '" + Me.TextBox5.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND G.NUMTIPOGASTODET <= '" + Me.TextBox6.Text.Trim.Replace("'", "''") + "' "
        End If

        If Me.TextBox5.Text.Trim.Length <> 0 And Me.TextBox6.Text.Trim.Length = 0 Then
            Me.condiciones = Me.condiciones + " AND G.NUMTIPOGASTODET >= '" + Me.TextBox5.Text.Trim.Replace("'", "''") + "' "
        End If

        If Me.TextBox5.Text.Trim.Length = 0 And Me.TextBox6.Text.Trim.Length <> 0 Then
            Me.condiciones = Me.condiciones + " AND G.NUMTIPOGASTODET <= '" + Me.TextBox6.Text.Trim.Replace("'", "''") + "' "

        End If
        'si seciono monedas desde y hasta
        If Me.TextBox12.Text.Trim.Length <> 0 And Me.TextBox13.Text.Trim.Length <> 0 Then
            Me.condiciones = Me.condiciones + " AND M.NUMMONEDA >= '" + Me.TextBox12.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND M.NUMMONEDA <= '" + Me.TextBox13.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND M.NUMMONEDA >= '" + Me.TextBox12.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND M.NUMMONEDA <= '" + Me.TextBox13.Text.Trim.Replace("'", "''") + "' "
        End If
        If Me.TextBox12.Text.Trim.Length <> 0 And Me.TextBox13.Text.Trim.Length = 0 Then
            Me.condiciones = Me.condiciones + " AND M.NUMMONEDA >= '" + Me.TextBox12.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND M.NUMMONEDA >= '" + Me.TextBox12.Text.Trim.Replace("'", "''") + "' "
        End If
        If Me.TextBox12.Text.Trim.Length = 0 And Me.TextBox13.Text.Trim.Length <> 0 Then
            Me.condiciones = Me.condiciones + " AND M.NUMMONEDA <= '" + Me.TextBox13.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND M.NUMMONEDA <= '" + Me.TextBox13.Text.Trim.Replace("'", "''") + "' "
        End If
        'si secciono Sucursal desde y hasta
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            ' TextBox2 gives the >= side and TextBox1 the <= side, matching the order Validaciones
            ' checks.
            Me.condiciones = Me.condiciones + " AND S.NUMSUCURSAL >= '" + Me.TextBox2.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND S.NUMSUCURSAL <= '" + Me.TextBox1.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND S.NUMSUCURSAL >= '" + Me.TextBox2.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND S.NUMSUCURSAL <= '" + Me.TextBox1.Text.Trim.Replace("'", "''") + "' "
        End If
        If Me.TextBox2.Text.Trim.Length <> 0 And Me.TextBox1.Text.Trim.Length = 0 Then
            Me.condiciones = Me.condiciones + " AND S.NUMSUCURSAL >= '" + Me.TextBox2.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND S.NUMSUCURSAL >= '" + Me.TextBox2.Text.Trim.Replace("'", "''") + "' "
        End If
        If Me.TextBox2.Text.Trim.Length = 0 And Me.TextBox1.Text.Trim.Length <> 0 Then
            Me.condiciones = Me.condiciones + " AND S.NUMSUCURSAL <= '" + Me.TextBox1.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND S.NUMSUCURSAL <= '" + Me.TextBox1.Text.Trim.Replace("'", "''") + "' "
        End If
        'si secciono Comprobante desde y hasta
        If Me.TextBox11.Text.Trim.Length <> 0 And Me.TextBox10.Text.Trim.Length <> 0 Then
            ' TextBox11 gives the >= side and TextBox10 the <= side of the voucher-type range.
            Me.condiciones = Me.condiciones + " AND TC.NUMTIPOCOMPRO >= '" + Me.TextBox11.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND TC.NUMTIPOCOMPRO <= '" + Me.TextBox10.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND TC.NUMTIPOCOMPRO >= '" + Me.TextBox11.Text.Trim.Replace("'", "''") + "' " + _
                                              " AND TC.NUMTIPOCOMPRO <= '" + Me.TextBox10.Text.Trim.Replace("'", "''") + "' "
        End If
        If Me.TextBox11.Text.Trim.Length <> 0 And Me.TextBox10.Text.Trim.Length = 0 Then
            Me.condiciones = Me.condiciones + " AND TC.NUMTIPOCOMPRO >= '" + Me.TextBox11.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND TC.NUMTIPOCOMPRO >= '" + Me.TextBox11.Text.Trim.Replace("'", "''") + "' "
        End If
        If Me.TextBox11.Text.Trim.Length = 0 And Me.TextBox10.Text.Trim.Length <> 0 Then
            Me.condiciones = Me.condiciones + " AND TC.NUMTIPOCOMPRO <= '" + Me.TextBox10.Text.Trim.Replace("'", "''") + "' "
            Me.condicionesPagos = Me.condicionesPagos + " AND TC.NUMTIPOCOMPRO <= '" + Me.TextBox10.Text.Trim.Replace("'", "''") + "' "

        End If
        'CONDICIONES PARA SOLO SI SE INGRESO FECHA
        If CheckBox1.Checked = False Then
            ' Purchase-date mode: the dates are cast as given, with no time part, so the upper
            ' bound is midnight at the start of Fecha2's day for both C.FECHACOMPRA and
            ' PA.FECHAPAGO.
            If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
                Me.condiciones = Me.condiciones + " AND C.FECHACOMPRA BETWEEN CAST('" + Me.Fecha1.FechaCadena + "' AS DATETIME)" + " AND CAST('" + Me.Fecha2.FechaCadena + "' AS DATETIME) "
                Me.condicionesPagos = Me.condicionesPagos + " AND PA.FECHAPAGO BETWEEN CAST('" + Me.Fecha1.FechaCadena + "' AS DATETIME)" + " AND CAST('" + Me.Fecha2.FechaCadena + "' AS DATETIME) "
            End If
            If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena = "" Then
                Me.condiciones = Me.condiciones + " AND C.FECHACOMPRA >= CAST('" + Me.Fecha1.FechaCadena + "' AS DATETIME) "
                Me.condicionesPagos = Me.condicionesPagos + " AND PA.FECHAPAGO >= CAST('" + Me.Fecha1.FechaCadena + "' AS DATETIME) "

            End If
            If Me.Fecha1.FechaCadena = "" And Me.Fecha2.FechaCadena <> "" Then
                Me.condiciones = Me.condiciones + " AND C.FECHACOMPRA <= CAST('" + Me.Fecha2.FechaCadena + "' AS DATETIME) "
                Me.condicionesPagos = Me.condicionesPagos + " AND PA.FECHAPAGO <= CAST('" + Me.Fecha2.FechaCadena + "' AS DATETIME) "

            End If
        Else

            If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
                ' Processing-date mode filters C.FECHAPROCESO with the end bound padded to
                ' 23:59:59.997, the last value a SQL Server DATETIME holds before midnight, so
                ' rows stamped during Fecha2's day are included. Payments still filter
                ' PA.FECHAPAGO, with the same padded bounds.
                Me.condiciones = Me.condiciones + " AND C.FECHAPROCESO BETWEEN CAST('" + Me.Fecha1.FechaCadena + " 00:00:000' AS DATETIME)" + " AND CAST('" + Me.Fecha2.FechaCadena + " 23:59:59.997' AS DATETIME) "
                Me.condicionesPagos = Me.condicionesPagos + " AND PA.FECHAPAGO BETWEEN CAST('" + Me.Fecha1.FechaCadena + " 00:00:000' AS DATETIME)" + " AND CAST('" + Me.Fecha2.FechaCadena + " 23:59:59.997' AS DATETIME) "
            End If
            If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena = "" Then
                Me.condiciones = Me.condiciones + " AND C.FECHAPROCESO >= CAST('" + Me.Fecha1.FechaCadena + " 00:00:000' AS DATETIME) "
                Me.condicionesPagos = Me.condicionesPagos + " AND PA.FECHAPAGO >= CAST('" + Me.Fecha1.FechaCadena + " 00:00:000' AS DATETIME) "
            End If
            If Me.Fecha1.FechaCadena = "" And Me.Fecha2.FechaCadena <> "" Then
                Me.condiciones = Me.condiciones + " AND C.FECHAPROCESO <= CAST('" + Me.Fecha2.FechaCadena + " 23:59:59.997' AS DATETIME) "
                Me.condicionesPagos = Me.condicionesPagos + " AND PA.FECHAPAGO <= CAST('" + Me.Fecha2.FechaCadena + " 23:59:59.997' AS DATETIME) "

            End If


        End If
        If Me.FlatRadioButton1.Checked <> True Then

            If Me.FlatRadioButton2.Checked = True Then
                ' ISNULL counts a missing MODALIDADPAGO as Contado (0), in both filters.
                Me.condiciones = Me.condiciones + " AND ISNULL(C.MODALIDADPAGO, 0) = 0"
            ElseIf Me.FlatRadioButton3.Checked = True Then
                Me.condiciones = Me.condiciones + " AND ISNULL(C.MODALIDADPAGO, 0) = 1"
            End If

        End If
        ' The Proveedores choice keeps rows whose C.ESTADO is set and the Stock choice rows where
        ' it is NULL; like modality, this goes into condiciones only.
        If Me.FlatRadioButton4.Checked <> True Then

            If Me.FlatRadioButton6.Checked = True Then
                Me.condiciones = Me.condiciones + " AND C.ESTADO IS NOT NULL "
            ElseIf Me.FlatRadioButton5.Checked = True Then
                Me.condiciones = Me.condiciones + " AND C.ESTADO IS NULL"
            End If

        End If

    End Sub
    ''' <summary>
    ''' Lower branch bound, filtered like the supplier boxes; '*' searches SUCURSAL into TextBox2,
    ''' its Tag and Label6, and Enter moves to TextBox1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim chrValidos As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " & Chr(42)
        If InStr(chrValidos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Me.TextBox1.Focus()
            End If
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox2.Tag = 0
                TextBox2.Text = ""
                Me.Label6.Text = ""
            Else
                TextBox2.Tag = campo_clave_tablas
                TextBox2.Text = sentfuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", campo_clave_tablas, EmpCodigo)
                Me.Label6.Text = sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Upper branch bound with the same filter and search, into TextBox1 and Label5; Enter moves to
    ''' Fecha1.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim chrValidos As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " & Chr(42)
        If InStr(chrValidos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Me.Fecha1.Focus()
            End If
        End If
        If keyascii = 42 Then
            'buscar
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If campo_clave_tablas = 0 Then
                TextBox1.Tag = 0
                TextBox1.Text = ""
                Me.Label5.Text = ""
            Else
                TextBox1.Tag = campo_clave_tablas
                TextBox1.Text = sentfuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", campo_clave_tablas, EmpCodigo)
                Me.Label5.Text = sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", campo_clave_tablas, EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up from the first box of the ring wraps to TxtMoneda1.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TxtMoneda1.Focus()
            Case Windows.Forms.Keys.Down
                Me.TextBox1.Focus()
        End Select
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                Me.TextBox2.Focus()
            Case Windows.Forms.Keys.Down
                Me.Fecha1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' An unknown branch number is cleared and warned about without pulling focus back; a known one
    ''' shows its right-trimmed description in Label6.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", Me.TextBox2.Text, EmpCodigo) = 0 Then
                Me.Label6.Text = ""
                Dim mensaj As String
                mensaj = "Sucursal no esta definido"
                Mensaje(mensaj)
                Me.TextBox2.Text = ""
            Else
                Me.Label6.Text = sentfuncion.Descripcion_Tabla("RTRIM(DESSUCURSAL)", "SUCURSAL", "NUMSUCURSAL", Me.TextBox2.Text, EmpCodigo)
            End If
        Else
            Me.Label6.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same check for the upper branch bound, with Label5.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", Me.TextBox1.Text, EmpCodigo) = 0 Then
                Me.Label5.Text = ""
                Dim mensaj As String
                mensaj = "Sucursal no esta definido"
                Mensaje(mensaj)
                Me.TextBox1.Text = ""
            Else
                Me.Label5.Text = sentfuncion.Descripcion_Tabla("RTRIM(DESSUCURSAL)", "SUCURSAL", "NUMSUCURSAL", Me.TextBox1.Text, EmpCodigo)
            End If
        Else
            Me.Label5.Text = ""
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub
End Class
