' Collects filter criteria for a report on purchases and their payments, then turns them into SQL
' condition strings. The criteria are optional from/to ranges of branch, date, voucher type,
' supplier, expense type, currency and cash box, plus a report currency and exchange rate. Load
' clears the form, sets captions, restores window state and gradient colours from ElriVo.xml, and
' binds the default currency and today's rate; Closing writes state and colours back. Key handlers
' filter characters, move focus and open lookups, and Validated handlers check typed numbers and
' fill description labels. cmdMostrar runs Validaciones, then ArmarCondicion to fill condiciones
' and condicionesPagos, then InformeDocumentosIngresados.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Reflection
Imports System.Xml

Public Class RangoFacturasTipoGastoCaja
    Private SentInformes As New SentInformes.Informes
    Private ann As New Funcion.Sistema
    ''' <summary>
    ''' Colour names last set through ColorChanged. Closing writes them to the
    ''' RangoResumenFacturasColor1 and RangoResumenFacturasColor2 keys, so they have to be kept up
    ''' to date before the form closes.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' WHERE fragments for the purchase side, rebuilt from empty on each ArmarCondicion call. Every
    ''' piece starts with " AND ", so the whole string can follow an existing WHERE clause, and an
    ''' empty string means no extra filter.
    ''' </summary>
    Dim condiciones As String = ""
    ''' <summary>
    ''' Counterpart of condiciones for the payment side. It gets the same ranges with PA date
    ''' columns instead of C ones, but never the expense-type, purchase-mode or system filters that
    ''' only condiciones receives.
    ''' </summary>
    Dim condicionesPagos As String = ""
    ''' <summary>
    ''' Number of decimals for amounts in the report currency, set by DecimalMoneda: 0 when the
    ''' currency's DECIMALES column reads "0", otherwise the global Principal.CANDECIMALESIMPORTE.
    ''' </summary>
    Dim canDecimales As Integer
    Dim orden As String = ""
    Dim ordenforma As String
    ''' <summary>
    ''' Currency symbol filled by SimboloMoneda from the SIMBOLO column of the currency whose
    ''' internal code sits in TextBox7.Tag.
    ''' </summary>
    Dim SimbolosMoneda As String
    Dim tipoResumen As String

    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints with the new colour and keeps the colour names so Closing can write them to
        ' ElriVo.xml.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of the plain background colour. The Resize handler and ColorChanged call Refresh so
    ''' this runs again with the new size or colours.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim B As Brush
        Try
            ' The brush needs a rectangle with non-zero width and height. When the form is
            ' minimised the client area is empty and the constructor throws; the Catch swallows
            ' that, B stays Nothing and nothing is painted for that pass.
            B = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(B, Me.ClientRectangle)
        Catch ex As Exception

        Finally
            ' Disposes the brush whether or not filling succeeded. The Nothing test covers the
            ' case where the constructor threw before B was assigned.
            If Not B Is Nothing Then
                B.Dispose()
            End If
        End Try


    End Sub
    ''' <summary>
    ''' A gradient is laid out over the client rectangle, so after any size change the whole form is
    ''' repainted rather than only the newly exposed strip.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Restores the saved window state and the two gradient colours. Load calls it after limpiar
    ''' and Texto. Closing rewrites the same three keys in the same file, so a key renamed here must
    ''' be renamed there too.
    ''' </summary>
    Sub Configuraciones()
        Dim archivo As Assembly
        Dim strRutaArchivo As String
        archivo = System.Reflection.Assembly.GetExecutingAssembly()
        strRutaArchivo = archivo.Location
        ' ElriVo.xml is read from the folder of the executing assembly. Load throws if the file
        ' is absent, and a missing configuration or Usuario element hands Nothing to For Each.
        ' Neither case is caught here.
        Dim fi As New FileInfo(Path.GetDirectoryName(strRutaArchivo) & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(fi.FullName)
        ' Only add elements are read, matched by their key attribute. For RangoResumenFacturas,
        ' "1" means maximised and anything else normal. Colours are stored by name and read back
        ' with LeerColor.
        For Each xmlNode As XmlNode In xmlDoc("configuration")("Usuario")
            If xmlNode.Name = "add" Then
                If xmlNode.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    If xmlNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If

                End If
                ' Each add node is tested against all three keys independently. If the same key
                ' appears more than once in the Usuario section, the value read last wins.
                If xmlNode.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    TopLeftColor.Color = LeerColor(xmlNode.Attributes.GetNamedItem("value").Value.ToString)

                End If
                If xmlNode.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    BottomRightColor.Color = LeerColor(xmlNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Saves window state and colours back to ElriVo.xml in the executable's folder. It only
    ''' updates add entries that already exist with the matching keys and never creates new ones, so
    ''' a file lacking a key keeps lacking it.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim archivo As Assembly
        Dim strRutaArchivo As String
        archivo = System.Reflection.Assembly.GetExecutingAssembly()
        strRutaArchivo = archivo.Location
        Dim fi As New FileInfo(Path.GetDirectoryName(strRutaArchivo) & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(fi.FullName)
        For Each xmlNode As XmlNode In xmlDoc("configuration")("Usuario")
            If xmlNode.Name = "add" Then
                ' Stores "1" for a maximised window and "0" for anything else. This is the same
                ' rule Configuraciones reads back: a minimised window is saved as "0" and reopens
                ' normal.
                If xmlNode.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        xmlNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xmlNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If xmlNode.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    ' Color1 and Color2 carry Color.Name values: a named colour gives its name and
                    ' a custom colour gives its ARGB value in hex. LeerColor has to accept both
                    ' forms when the file is read.
                    xmlNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xmlNode.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    xmlNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Saves the whole document, so every other entry of the file is written back exactly as it
        ' was loaded.
        xmlDoc.Save(fi.FullName)
    End Sub
    ''' <summary>
    ''' Form-level KeyPress handler attached in Texto. Character 27 is Escape, which closes the form
    ''' and so also runs the Closing handler that saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets every caption and tooltip in code. It also attaches Salir to the form's KeyPress event,
    ''' so calling it more than once would attach the handler again and Escape would run Close once
    ''' per attachment.
    ''' </summary>
    Sub Texto()
        Label2.Text = "Desde Sucursal"
        Label1.Text = "Hasta Sucursal"
        Label16.Text = "Desde Fecha"
        Label14.Text = "Hasta Fecha "
        Label3.Text = "Desde Proveedor"
        Label4.Text = "Hasta Proveedor"
        Label20.Text = "Desde Moneda"
        Label22.Text = "Hasta Moneda"
        Label11.Text = "Moneda"
        Label12.Text = "Cotización"
        Label26.Text = "Desde Comprobante"
        Label25.Text = "Hasta Comprobante"
        Label8.Text = "Desde Tipo de Gasto"
        Label10.Text = "Hasta Tipo de Gasto"
        Label18.Text = "Desde Caja"
        Label28.Text = "Hasta Caja"
        GroupBox1.Text = "Compra"
        FlatRadioButton1.Text = "Todos"
        FlatRadioButton2.Text = "Contado"
        FlatRadioButton3.Text = "Crédito"
        GroupBox2.Text = "Sistema"
        FlatRadioButton4.Text = "Todos"
        FlatRadioButton5.Text = "Stock"
        FlatRadioButton6.Text = "Proveedores"
        GroupBox3.Text = "Resumen"
        FlatRadioButton7.Text = "Original"
        FlatRadioButton8.Text = "Modificado"
        CheckBox1.Text = "Fecha de Proceso"
        Tool.SetToolTip(cmdMostrar, "Muestra el Informe")
        Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")
        AddHandler KeyPress, AddressOf Salir
    End Sub
    Sub limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox7.Text = ""
        Fecha1.Text = ""
        ' Only the upper date bound gets a default. With Fecha1 empty, ArmarCondicion builds a
        ' single "<= today" condition instead of a BETWEEN.
        Fecha2.Text = Now.ToShortDateString
        TextBox12.Text = ""
        TextBox13.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TxtMoneda1.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        Label7.Text = ""
        Label17.Text = ""
        Label21.Text = ""
        Label23.Text = ""
        Label15.Text = ""
        Label5.Text = ""
        Label6.Text = ""
        Label24.Text = ""
        Label19.Text = ""
        Label9.Text = ""
        Label13.Text = ""
        Label27.Text = ""
        Label29.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        CheckBox1.Checked = False
        ' MonedaPredeterminada already calls MonedaCotizacion after binding the currency, so the
        ' rate is read twice here. The second read uses the same TextBox7.Tag.
        MonedaPredeterminada()
        MonedaCotizacion()
        TextBox2.Focus()
        FlatRadioButton1.Checked = True
        FlatRadioButton4.Checked = True
        FlatRadioButton7.Checked = True
    End Sub
    ''' <summary>
    ''' Fills the report currency with the company's predeterminado record: description in Label15,
    ''' visible number in TextBox7.Text, internal code in TextBox7.Tag. The code in Tag is what
    ''' MonedaCotizacion, DecimalMoneda and SimboloMoneda use for their lookups.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim fallo As Boolean = False
        Try
            Dim mDs As New DataSet
            mDs = Principal.sentfuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, "PRIORIDAD")
            ' Old bindings are cleared first. Adding a second binding to the same property throws,
            ' and this method runs on every reset and every time the currency field is left empty
            ' or invalid.
            TextBox7.DataBindings.Clear()
            Label15.DataBindings.Clear()
            ' "Table" is the default name of the first table a DataAdapter fills. Simple bindings
            ' show the current row, which is the first row of that table, so with an empty result
            ' the boxes stay blank.
            Label15.DataBindings.Add(New Binding("Text", mDs, "Table.DESMONEDA"))
            TextBox7.DataBindings.Add(New Binding("Text", mDs, "Table.NUMMONEDA"))
            TextBox7.DataBindings.Add(New Binding("Tag", mDs, "Table.CODMONEDA"))
            ' Must run after the Tag binding. MonedaCotizacion reads TextBox7.Tag to know which
            ' currency's rate to fetch.
            MonedaCotizacion()
        Catch ex As Exception
            fallo = True
            MsgBox("Error" & vbNewLine & ex.Message)
        Finally
            ' An exception above is shown as it is. This message says only that no currency
            ' number was bound.
            If Not fallo AndAlso TextBox7.Text = "" Then
                Principal.mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the SIMBOLO column for the currency code held in TextBox7.Tag and keeps it in
    ''' SimbolosMoneda. Its result depends on TextBox7.Tag having been set first.
    ''' </summary>
    Private Sub SimboloMoneda()
        Dim Simbolos As String
        Simbolos = Principal.sentfuncion.Descripcion_Tabla("SIMBOLO", "MONEDA", "CODMONEDA", TextBox7.Tag, Principal.EmpCodigo)
        SimbolosMoneda = Simbolos
    End Sub
    ''' <summary>
    ''' Loads the selling rate for the report currency (TextBox7.Tag) on today's date, never on the
    ''' dates typed into Fecha1 or Fecha2. The value lands in TxtMoneda1, where the user may
    ''' overwrite it before running the report.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim mDs As New DataSet
            mDs = Principal.sentfuncion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox7.Tag, Now.ToShortDateString)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New Binding("Text", mDs, "Table.Cotizacion1Venta"))
            ' The binding is removed right after it is added. The value it pushed into Text stays,
            ' so TxtMoneda1 keeps a plain copy the user can edit without changing the dataset.
            TxtMoneda1.DataBindings.Clear()
            Dim cot1 As Decimal
            ' The conversion throws on an empty or non-numeric text. The exception skips TextoSQL
            ' and goes to the empty Catch, so only rates that parse as Decimal reach TextoSQL.
            cot1 = CType(TxtMoneda1.Text, Decimal)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
        Finally
            ' Warns only when no rate text at all was loaded, for example when the dataset has no
            ' row for today.
            If TxtMoneda1.Text.Length = 0 Then
                Principal.mensaje("No existe una cotización cargada para la fecha " + Now.ToShortDateString + " , por favor ingrese una")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Decides the number of decimals for the report currency from its DECIMALES column. For
    ''' example, "0" gives canDecimales = 0, while "2" or any other value gives
    ''' Principal.CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        Dim Decimales As String
        Decimales = Principal.sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, Principal.EmpCodigo)
        If Decimales = "0" Then
            canDecimales = 0
        Else
            canDecimales = Principal.CANDECIMALESIMPORTE
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole text of the box and focuses it, so that after a failed range check the
    ''' user can type over the bad bound straight away.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As System.Windows.Forms.TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub
    ''' <summary>
    ''' Prepares a user value for a quoted SQL literal: it trims spaces and doubles each single
    ''' quote, so " O'Brien " becomes O''Brien. Every range in ArmarCondicion goes through it, but
    ''' the dates do not.
    ''' </summary>
    Private Function ValorSQL(ByVal valor As String) As String
        Return valor.Trim.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Order matters here. limpiar resets fields and binds the default currency, Texto sets
    ''' captions and the Escape handler, and Configuraciones restores window state and colours.
    ''' MonedaPredeterminada then binds the currency again before focus goes to the first field.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
        limpiar()
        Texto()
        Configuraciones()
        MonedaPredeterminada()
        TextBox2.Focus()
    End Sub
    ''' <summary>
    ''' Validaciones must return True before anything runs. ArmarCondicion then rebuilds condiciones
    ''' and condicionesPagos from the current fields, so InformeDocumentosIngresados always gets
    ''' filters that match the screen.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            InformeDocumentosIngresados()
        End If
    End Sub
    ''' <summary>
    ''' Runs the same reset as Load: empty criteria, today as the upper date, and the default
    ''' currency with a fresh rate.
    ''' </summary>
    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub
    ''' <summary>
    ''' Lower supplier bound. Keys outside the allowed set are dropped, Enter moves to the upper
    ''' bound, and '*' opens the supplier lookup. Every key set to 0 ends with Handled, so neither
    ''' rejected characters nor the '*' itself reach the box.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Texto As Object
        ' The allowed set holds Spanish letters with accents, a few symbols, digits, backspace
        ' (Chr(8)), Enter (vbCr), space and '*'. Enter and '*' have to be in it to get past the
        ' filter and reach the handling below.
        Texto = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " " & "*"
        If InStr(Texto, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            ' The lookup lists suppliers as surname plus name with the RUC as an extra column.
            ' After it closes, Campo_clave_tablas holds the chosen internal code or 0.
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            ' A result of 0 means nothing was chosen, and the field and its label are cleared.
            ' Otherwise Tag keeps the internal code, Text the supplier number used by the SQL
            ' filters, and the label the name.
            If Campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label7.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Principal.sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, Principal.EmpCodigo)
                Label7.Text = Principal.sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Runs a BuscarCodigo dialog for any table. It passes the table and column names through
    ''' shared Principal fields, then copies the chosen code into Campo_clave_tablas when the dialog
    ''' ends with OK.
    ''' </summary>
    Sub Buscar(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = Nothing)
        Dim BusC As New BuscarCodigo
        Dim Funcion1 As New Funcion.Funcion
        ' Reset before the dialog opens, so a cancelled search leaves 0, which the callers read as
        ' "no selection".
        Campo_clave_tablas = 0
        Principal.CodigoBus = nombre_campo_codigo
        Principal.NumCodigoBus = nombre_campo_numcodigo
        Principal.DescripcionBus = nombre_campo_descripcion
        Principal.NombreTablaBus = nombre_tabla
        BusC.Text = nombre_tabla
        ' ShowDialog blocks until the user closes the search. The dialog is disposed only
        ' afterwards, because ResultadoBusqueda is read from it first.
        BusC.ShowDialog()
        If BusC.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim Resultado As Parametros
            Resultado = BusC.ResultadoBusqueda
            Campo_clave_tablas = Resultado.CodBuscar
        End If
        BusC.Dispose()
    End Sub

    ''' <summary>
    ''' Upper supplier bound: same filter and lookup as TextBox3, but Enter moves on to the lower
    ''' expense-type bound, and the name goes to Label17.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Texto As Object
        Texto = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " " & "*"
        If InStr(Texto, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Label17.Text = ""
            Else
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Principal.sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, Principal.EmpCodigo)
                Label17.Text = Principal.sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Report currency. There is no character filter here. Enter moves to the rate box, and '*'
    ''' opens the currency lookup; a chosen currency fills Tag with its internal code, Text with its
    ''' number and Label15 with its description.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda1.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox7.Tag = 0
                TextBox7.Text = ""
                Label15.Text = ""
            Else
                ' The rate is not reloaded here. That happens in TextBox7_Validated when focus
                ' leaves the box, and that handler also recomputes canDecimales for the new code.
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = Principal.sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, Principal.EmpCodigo)
                Label15.Text = Principal.sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the upper date. '*' shows whatever text the date control exposes through
    ''' Mensaje, the same text shown when the field is validated.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Principal.mensaje(Fecha1.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the lower voucher-type bound and '*' shows the date control's message.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox11.Focus()
        End If
        If KeyAscii = 42 Then
            Principal.mensaje(Fecha2.Mensaje)
        End If
    End Sub
    ''' <summary>
    ''' Upper voucher-type bound (TextBox11 is the lower one, as ArmarCondicion shows). Enter moves
    ''' to the lower supplier bound, and '*' opens the voucher-type lookup that fills Tag, the
    ''' number and Label19.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox10.Tag = 0
                TextBox10.Text = ""
                Label19.Text = ""
            Else
                TextBox10.Tag = Campo_clave_tablas
                TextBox10.Text = Principal.sentfuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, Principal.EmpCodigo)
                Label19.Text = Principal.sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Lower voucher-type bound. Enter moves to the upper bound TextBox10, and the lookup fills
    ''' Label24 with the description.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox10.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox11.Tag = 0
                TextBox11.Text = ""
                Label24.Text = ""
            Else
                TextBox11.Tag = Campo_clave_tablas
                TextBox11.Text = Principal.sentfuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, Principal.EmpCodigo)
                Label24.Text = Principal.sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Lower currency bound of the range filter, separate from the report currency in TextBox7.
    ''' Enter moves to the upper currency bound.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox13.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox12.Tag = 0
                TextBox12.Text = ""
                Label21.Text = ""
            Else
                TextBox12.Tag = Campo_clave_tablas
                TextBox12.Text = Principal.sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, Principal.EmpCodigo)
                Label21.Text = Principal.sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper currency bound. Enter moves to the lower cash-box bound, and the lookup fills Label23.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox8.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox13.Tag = 0
                TextBox13.Text = ""
                Label23.Text = ""
            Else
                TextBox13.Tag = Campo_clave_tablas
                TextBox13.Text = Principal.sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, Principal.EmpCodigo)
                Label23.Text = Principal.sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Lower cash-box bound. Its character set comes from Principal.StringCadena, and Enter and '*'
    ''' are only acted on if that set contains them.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox9.Focus()
            End If
            If KeyAscii = 42 Then
                ' The lookup joins each cash box with its cobrador and shows the cobrador number
                ' and name. The key returned is C.NUMCAJA and the visible number is C.NUMEROCAJA.
                ' "C.CODEMPRESA =" is passed as an open comparison for the company restriction.
                Buscar_Tabla("CAJA C INNER JOIN COBRADOR J ON C.CODCOBRADOR = J.CODCOBRADOR", "RTRIM(J.NUMCOBRADOR)+ ' ' +RTRIM(J.DESCOBRADOR)", "C.NUMCAJA", "C.NUMEROCAJA", "Buscar Caja", "C.CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                ' Unlike the other lookups, a cancelled search leaves the current text and Tag
                ' unchanged instead of clearing them. No description label is filled here either.
                If Campo_clave_tablas <> 0 Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Principal.sentfuncion.Descripcion_Tabla("NUMEROCAJA", "CAJA", "NUMCAJA", Campo_clave_tablas, Principal.EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper cash-box bound: same filter and lookup as TextBox8. Enter moves to the report
    ''' currency.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("CAJA C INNER JOIN COBRADOR J ON C.CODCOBRADOR = J.CODCOBRADOR", "RTRIM(J.NUMCOBRADOR)+ ' ' +RTRIM(J.DESCOBRADOR)", "C.NUMCAJA", "C.NUMEROCAJA", "Buscar Caja", "C.CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Principal.sentfuncion.Descripcion_Tabla("NUMEROCAJA", "CAJA", "NUMCAJA", Campo_clave_tablas, Principal.EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves from the rate straight to cmdMostrar, the last stop of the Enter chain. No
    ''' character filter applies, so the Handled test only matters for a NUL character.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Lower expense-type bound, with the same character filter as the supplier fields. '*' looks
    ''' up TIPOGASTODET and fills Tag, the number and Label9. Enter moves to the upper bound.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Texto As Object
        Texto = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " " & "*"
        If InStr(Texto, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOGASTODET", "DESTIPOGASTODET", "CODTIPOGASTODET", "NUMTIPOGASTODET", "Buscar Tipo de Gasto", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox5.Tag = 0
                TextBox5.Text = ""
                Label9.Text = ""
            Else
                TextBox5.Tag = Campo_clave_tablas
                TextBox5.Text = Principal.sentfuncion.Descripcion_Tabla("NUMTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", Campo_clave_tablas, Principal.EmpCodigo)
                Label9.Text = Principal.sentfuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper expense-type bound. Enter moves to the lower currency bound, and the lookup fills
    ''' Label13.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Texto As Object
        Texto = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " " & "*"
        If InStr(Texto, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox12.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOGASTODET", "DESTIPOGASTODET", "CODTIPOGASTODET", "NUMTIPOGASTODET", "Buscar Tipo de Gasto", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox6.Tag = 0
                TextBox6.Text = ""
                Label13.Text = ""
            Else
                TextBox6.Tag = Campo_clave_tablas
                TextBox6.Text = Principal.sentfuncion.Descripcion_Tabla("NUMTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", Campo_clave_tablas, Principal.EmpCodigo)
                Label13.Text = Principal.sentfuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The arrow handlers link all the fields into one ring in the same order that Enter follows:
    ''' TextBox2, TextBox1, Fecha1, Fecha2, TextBox11, TextBox10, TextBox3, TextBox4, TextBox5,
    ''' TextBox6, TextBox12, TextBox13, TextBox8, TextBox9, TextBox7, TxtMoneda1. When inserting a
    ''' field, update the Up and Down targets of both of its neighbours.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                Fecha2.Focus()
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox11.Focus()
        End Select
    End Sub
    Private Sub TextBox10_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox11.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
            Case Keys.Down
                TextBox10.Focus()
        End Select
    End Sub
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                TextBox13.Focus()
        End Select
    End Sub
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
            Case Keys.Down
                TextBox8.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Down from the rate wraps to the first field, TextBox2. Enter from the rate goes to
    ''' cmdMostrar instead.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox12.Focus()
        End Select
    End Sub
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
            Case Keys.Down
                TextBox9.Focus()
        End Select
    End Sub
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' When focus leaves with text, the supplier number must exist for the current company;
    ''' otherwise label and text are cleared and focus returns. Empty text only clears the label, so
    ''' an open bound is allowed.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, Principal.EmpCodigo) = False Then
                Label7.Text = ""
                Principal.mensaje("Proveedor no esta definido")
                TextBox3.Text = ""
                TextBox3.Focus()
            Else
                ' This description is looked up by supplier number and joins the names with one
                ' space, whereas the '*' lookup uses the internal code and two spaces. The same
                ' supplier can therefore show slightly different label text depending on how it
                ' was entered.
                Label7.Text = Principal.sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, Principal.EmpCodigo)
            End If
        Else
            Label7.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same check for the upper supplier bound, with its name in Label17.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, Principal.EmpCodigo) = False Then
                Label17.Text = ""
                Principal.mensaje("Proveedor no esta definido")
                TextBox4.Text = ""
                TextBox4.Focus()
            Else
                Label17.Text = Principal.sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, Principal.EmpCodigo)
            End If
        Else
            Label17.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Every path leaves a valid report currency with a rate. An unknown number or an empty box
    ''' falls back to the default currency; a valid number gets its internal code and description
    ''' and a fresh rate. DecimalMoneda runs last so canDecimales follows whichever code ended up in
    ''' Tag.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, Principal.EmpCodigo) = False Then
                Label15.Text = ""
                Principal.mensaje("Moneda no esta definida")
                TextBox7.Text = ""
                TextBox7.Focus()
                Label15.Text = ""
                ' MonedaPredeterminada itself calls MonedaCotizacion, so in this branch and the
                ' empty branch the rate is read twice for the same currency.
                MonedaPredeterminada()
                MonedaCotizacion()
            Else
                ' A typed number must also update Tag, because MonedaCotizacion and DecimalMoneda
                ' read only Tag and never the visible number.
                TextBox7.Tag = Principal.sentfuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, Principal.EmpCodigo)
                Label15.Text = Principal.sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, Principal.EmpCodigo)
                MonedaCotizacion()
            End If
        Else
            TextBox7.Text = ""
            Label15.Text = ""
            MonedaPredeterminada()
            MonedaCotizacion()
        End If
        DecimalMoneda()
    End Sub
    ''' <summary>
    ''' Shows the date control's Mensaje each time focus leaves the field. What it contains depends
    ''' entirely on that control.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Principal.mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Principal.mensaje(Fecha2.Mensaje)
    End Sub
    ''' <summary>
    ''' Voucher types are checked with Validar_NumCodigo and a condition built here. The number
    ''' passes through ValorSQL to keep quotes inside the literal, and the clause ends open before
    ''' the company code passed last. An unknown number keeps its text and only loses its label.
    ''' </summary>
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        If TextBox10.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO = '" & ValorSQL(TextBox10.Text) & "' AND CODEMPRESA = ", Principal.EmpCodigo) = False Then
                Label19.Text = ""
                Principal.mensaje("Comprobante no esta definido")
            Else
                Label19.Text = Principal.sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox10.Text, Principal.EmpCodigo)
            End If
        Else
            Label19.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same check for the lower voucher-type bound, with its description in Label24.
    ''' </summary>
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        If TextBox11.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO = '" & ValorSQL(TextBox11.Text) & "' AND CODEMPRESA = ", Principal.EmpCodigo) = False Then
                Label24.Text = ""
                Principal.mensaje("Comprobante no esta definido")
            Else
                Label24.Text = Principal.sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox11.Text, Principal.EmpCodigo)
            End If
        Else
            Label24.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Lower currency bound of the filter: an unknown number is cleared and refocused, while a
    ''' known one gets its description in Label21.
    ''' </summary>
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, Principal.EmpCodigo) = False Then
                Label21.Text = ""
                Principal.mensaje("Moneda no esta definida")
                TextBox12.Text = ""
                TextBox12.Focus()
            Else
                Label21.Text = Principal.sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, Principal.EmpCodigo)
                ' The rate reload uses the report currency in TextBox7.Tag, not this range
                ' currency. It only runs when the rate box is empty.
                If TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Label21.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Upper currency bound, handled the same way, with its description in Label23.
    ''' </summary>
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        If TextBox13.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox13.Text, Principal.EmpCodigo) = False Then
                Label23.Text = ""
                Principal.mensaje("Moneda no esta definida")
                TextBox13.Text = ""
                TextBox13.Focus()
            Else
                Label23.Text = Principal.sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox13.Text, Principal.EmpCodigo)
                If TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Label23.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Leaving the rate box keeps any rate the user typed. It only restores the default currency
    ''' when TextBox7 is empty, or reloads today's rate when the rate box is empty. DecimalMoneda
    ''' then refreshes canDecimales.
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
    ''' Lower expense-type bound. An unknown number is cleared with a message but focus is not
    ''' forced back, so the user can move on with the bound left open.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If TextBox5.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", TextBox5.Text, Principal.EmpCodigo) = False Then
                Label9.Text = ""
                Principal.mensaje("Tipo de Gasto no definido")
                TextBox5.Text = ""
            Else
                Label9.Text = Principal.sentfuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", TextBox5.Text, Principal.EmpCodigo)
            End If
        Else
            Label9.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Upper expense-type bound, same rule, with its description in Label13.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If TextBox6.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", TextBox6.Text, Principal.EmpCodigo) = False Then
                Label13.Text = ""
                Principal.mensaje("Tipo de Gasto no definido")
                TextBox6.Text = ""
            Else
                Label13.Text = Principal.sentfuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", TextBox6.Text, Principal.EmpCodigo)
            End If
        Else
            Label13.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Cash boxes are checked through descripcion_rango, which gets the box and a new throwaway
    ''' Label. Whatever string it returns is passed to Principal.mensaje; the description it may
    ''' write into the Label is never shown.
    ''' </summary>
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Dim Descripcion As New Label
        Principal.mensaje(Principal.sentfuncion.descripcion_rango(TextBox8, Descripcion, "NUMEROCAJA", "CAJA", "NUMCAJA", Principal.EmpCodigo))
    End Sub
    ''' <summary>
    ''' Same call for the upper cash-box bound.
    ''' </summary>
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Dim Descripcion As New Label
        Principal.mensaje(Principal.sentfuncion.descripcion_rango(TextBox9, Descripcion, "NUMEROCAJA", "CAJA", "NUMCAJA", Principal.EmpCodigo))
    End Sub
    ''' <summary>
    ''' Checks each from/to pair in a fixed order and stops at the first pair that is out of order.
    ''' It shows a message, selects or focuses the offending field and returns False. A pair with
    ''' either side empty is not compared.
    ''' </summary>
    Function Validaciones()

        ' For branches TextBox2 is the lower bound and TextBox1 the upper, matching the >= and <=
        ' that ArmarCondicion builds, so the error fails when the upper bound sorts below the
        ' lower.
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            ' This is a text comparison, like the quoted SQL literals it guards. From "2" to "10"
            ' is rejected because "10" sorts before "2", while numbers padded to the same width
            ' compare as expected.
            If TextBox1.Text.Trim < TextBox2.Text.Trim Then
                Principal.mensaje("El Hasta no puede ser menor al desde. Favor Verifique...")
                SeleccionaTexto(TextBox1)
                Return False
            End If
        End If
        ' Dates are compared as DateTime values through FechaDate, and only when both FechaCadena
        ' strings are non-empty.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Principal.mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        ' Voucher types run from TextBox11 (lower) to TextBox10 (upper). On error the upper bound
        ' is selected.
        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length <> 0 Then
            If TextBox11.Text.Trim > TextBox10.Text.Trim Then
                Principal.mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox10)
                Return False
            End If
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            If TextBox3.Text.Trim > TextBox4.Text.Trim Then
                Principal.mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox4)
                Return False
            End If
        End If
        If TextBox5.Text.Trim.Length <> 0 And TextBox6.Text.Trim.Length <> 0 Then
            If TextBox5.Text.Trim > TextBox6.Text.Trim Then
                Principal.mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox6)
                Return False
            End If
        End If
        ' Currency range from TextBox12 to TextBox13, compared as text like the others.
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length <> 0 Then
            If TextBox12.Text.Trim > TextBox13.Text.Trim Then
                Principal.mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox13)
                Return False
            End If
        End If
        ' Reached only when every filled pair is in order.
        Return True
    End Function
    ''' <summary>
    ''' Turns the criteria into two fragment strings. Each range pair adds one of three shapes: both
    ''' bounds give &gt;= and &lt;=, only the lower gives &gt;=, only the upper gives &lt;=, and
    ''' neither adds nothing. The aliases P, G, M, S, TC, C, PA and CA must match the queries that
    ''' receive the strings.
    ''' </summary>
    Sub ArmarCondicion()

        ' Both strings start empty on every call, so repeated clicks never pile up conditions from
        ' earlier runs.
        condiciones = ""
        condicionesPagos = ""

        ' Example: TextBox3 "100" and TextBox4 "250" give " AND P.NUMPROVEEDOR >= '100' AND
        ' P.NUMPROVEEDOR <= '250' ", and TextBox3 alone gives only the >= part.
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND P.NUMPROVEEDOR >= '" & ValorSQL(TextBox3.Text) & "' AND P.NUMPROVEEDOR <= '" & ValorSQL(TextBox4.Text) & "' "
            condicionesPagos = condicionesPagos & " AND P.NUMPROVEEDOR >= '" & ValorSQL(TextBox3.Text) & "' AND P.NUMPROVEEDOR <= '" & ValorSQL(TextBox4.Text) & "' "
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND P.NUMPROVEEDOR >= '" & ValorSQL(TextBox3.Text) & "' "
            condicionesPagos = condicionesPagos & " AND P.NUMPROVEEDOR >= '" & ValorSQL(TextBox3.Text) & "' "
        End If
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND P.NUMPROVEEDOR <= '" & ValorSQL(TextBox4.Text) & "' "
            condicionesPagos = condicionesPagos & " AND P.NUMPROVEEDOR <= '" & ValorSQL(TextBox4.Text) & "' "
        End If
        ' The expense-type range goes into condiciones only, so the payment query is never
        ' filtered by G.NUMTIPOGASTODET.
        If TextBox5.Text.Trim.Length <> 0 And TextBox6.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND G.NUMTIPOGASTODET >= '" & ValorSQL(TextBox5.Text) & "' AND G.NUMTIPOGASTODET <= '" & ValorSQL(TextBox6.Text) & "' "
        End If
        If TextBox5.Text.Trim.Length <> 0 And TextBox6.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND G.NUMTIPOGASTODET >= '" & ValorSQL(TextBox5.Text) & "' "
        End If
        If TextBox5.Text.Trim.Length = 0 And TextBox6.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND G.NUMTIPOGASTODET <= '" & ValorSQL(TextBox6.Text) & "' "
        End If
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND M.NUMMONEDA >= '" & ValorSQL(TextBox12.Text) & "' AND M.NUMMONEDA <= '" & ValorSQL(TextBox13.Text) & "' "
            condicionesPagos = condicionesPagos & " AND M.NUMMONEDA >= '" & ValorSQL(TextBox12.Text) & "' AND M.NUMMONEDA <= '" & ValorSQL(TextBox13.Text) & "' "
        End If
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND M.NUMMONEDA >= '" & ValorSQL(TextBox12.Text) & "' "
            condicionesPagos = condicionesPagos & " AND M.NUMMONEDA >= '" & ValorSQL(TextBox12.Text) & "' "
        End If
        If TextBox12.Text.Trim.Length = 0 And TextBox13.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND M.NUMMONEDA <= '" & ValorSQL(TextBox13.Text) & "' "
            condicionesPagos = condicionesPagos & " AND M.NUMMONEDA <= '" & ValorSQL(TextBox13.Text) & "' "
        End If
        ' TextBox2 supplies the lower branch bound and TextBox1 the upper one, the reverse of
        ' their numeric order in the names.
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND S.NUMSUCURSAL >= '" & ValorSQL(TextBox2.Text) & "' AND S.NUMSUCURSAL <= '" & ValorSQL(TextBox1.Text) & "' "
            condicionesPagos = condicionesPagos & " AND S.NUMSUCURSAL >= '" & ValorSQL(TextBox2.Text) & "' AND S.NUMSUCURSAL <= '" & ValorSQL(TextBox1.Text) & "' "
        End If
        If TextBox2.Text.Trim.Length <> 0 And TextBox1.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND S.NUMSUCURSAL >= '" & ValorSQL(TextBox2.Text) & "' "
            condicionesPagos = condicionesPagos & " AND S.NUMSUCURSAL >= '" & ValorSQL(TextBox2.Text) & "' "
        End If
        If TextBox2.Text.Trim.Length = 0 And TextBox1.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND S.NUMSUCURSAL <= '" & ValorSQL(TextBox1.Text) & "' "
            condicionesPagos = condicionesPagos & " AND S.NUMSUCURSAL <= '" & ValorSQL(TextBox1.Text) & "' "
        End If
        ' TextBox11 supplies the lower voucher-type bound and TextBox10 the upper one, as in
        ' Validaciones.
        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND TC.NUMTIPOCOMPRO >= '" & ValorSQL(TextBox11.Text) & "' AND TC.NUMTIPOCOMPRO <= '" & ValorSQL(TextBox10.Text) & "' "
            condicionesPagos = condicionesPagos & " AND TC.NUMTIPOCOMPRO >= '" & ValorSQL(TextBox11.Text) & "' AND TC.NUMTIPOCOMPRO <= '" & ValorSQL(TextBox10.Text) & "' "
        End If
        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND TC.NUMTIPOCOMPRO >= '" & ValorSQL(TextBox11.Text) & "' "
            condicionesPagos = condicionesPagos & " AND TC.NUMTIPOCOMPRO >= '" & ValorSQL(TextBox11.Text) & "' "
        End If
        If TextBox11.Text.Trim.Length = 0 And TextBox10.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND TC.NUMTIPOCOMPRO <= '" & ValorSQL(TextBox10.Text) & "' "
            condicionesPagos = condicionesPagos & " AND TC.NUMTIPOCOMPRO <= '" & ValorSQL(TextBox10.Text) & "' "
        End If
        ' With the check box clear, the filter applies to the purchase date and the payment date,
        ' and the range is a plain BETWEEN on date values. With it checked, both sides filter on
        ' FECHAPROCESO instead, with times added to the bounds.
        If CheckBox1.Checked = False Then
            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
                ' FechaCadena is inserted as it comes from the date control, without ValorSQL. The
                ' CAST relies on that string being a date the database can read.
                condiciones = condiciones & " AND C.FECHACOMPRA BETWEEN CAST('" & Fecha1.FechaCadena & "' AS DATETIME) AND CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
                condicionesPagos = condicionesPagos & " AND PA.FECHAPAGO BETWEEN CAST('" & Fecha1.FechaCadena & "' AS DATETIME) AND CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
            End If
            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
                condiciones = condiciones & " AND C.FECHACOMPRA >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) "
                condicionesPagos = condicionesPagos & " AND PA.FECHAPAGO >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) "
            End If
            If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
                condiciones = condiciones & " AND C.FECHACOMPRA <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
                condicionesPagos = condicionesPagos & " AND PA.FECHAPAGO <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
            End If
        Else
            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
                ' Processing dates carry a time of day. The lower end gets " 00:00:000" and the
                ' upper end " 23:59:59.997" appended, so the whole last day is taken in.
                condiciones = condiciones & " AND C.FECHAPROCESO BETWEEN CAST('" & Fecha1.FechaCadena & " 00:00:000' AS DATETIME) AND CAST('" & Fecha2.FechaCadena & " 23:59:59.997' AS DATETIME) "
                condicionesPagos = condicionesPagos & " AND PA.FECHAPROCESO BETWEEN CAST('" & Fecha1.FechaCadena & " 00:00:000' AS DATETIME) AND CAST('" & Fecha2.FechaCadena & " 23:59:59.997' AS DATETIME) "
            End If
            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
                condiciones = condiciones & " AND C.FECHAPROCESO >= CAST('" & Fecha1.FechaCadena & " 00:00:000' AS DATETIME) "
                condicionesPagos = condicionesPagos & " AND PA.FECHAPROCESO >= CAST('" & Fecha1.FechaCadena & " 00:00:000' AS DATETIME) "
            End If
            If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
                condiciones = condiciones & " AND C.FECHAPROCESO <= CAST('" & Fecha2.FechaCadena & " 23:59:59.997' AS DATETIME) "
                condicionesPagos = condicionesPagos & " AND PA.FECHAPROCESO <= CAST('" & Fecha2.FechaCadena & " 23:59:59.997' AS DATETIME) "
            End If
        End If
        ' Cash-box numbers are filtered on CA.NUMEROCAJA, the visible number shown in TextBox8 and
        ' TextBox9, not the NUMCAJA key kept in their Tag.
        If TextBox8.Text.Trim.Length <> 0 And TextBox9.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND CA.NUMEROCAJA >= '" & ValorSQL(TextBox8.Text) & "' AND CA.NUMEROCAJA <= '" & ValorSQL(TextBox9.Text) & "' "
            condicionesPagos = condicionesPagos & " AND CA.NUMEROCAJA >= '" & ValorSQL(TextBox8.Text) & "' AND CA.NUMEROCAJA <= '" & ValorSQL(TextBox9.Text) & "' "
        End If
        If TextBox8.Text.Trim.Length <> 0 And TextBox9.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND CA.NUMEROCAJA >= '" & ValorSQL(TextBox8.Text) & "' "
            condicionesPagos = condicionesPagos & " AND CA.NUMEROCAJA >= '" & ValorSQL(TextBox8.Text) & "' "
        End If
        If TextBox8.Text.Trim.Length = 0 And TextBox9.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND CA.NUMEROCAJA <= '" & ValorSQL(TextBox9.Text) & "' "
            condicionesPagos = condicionesPagos & " AND CA.NUMEROCAJA <= '" & ValorSQL(TextBox9.Text) & "' "
        End If

        If FlatRadioButton1.Checked = False Then
            If FlatRadioButton2.Checked = True Then
                ' ISNULL maps a missing MODALIDADPAGO to 0, so purchases with no mode recorded are
                ' counted as Contado, and Crédito matches only an explicit 1.
                condiciones = condiciones & " AND ISNULL(C.MODALIDADPAGO, 0) = 0"
            ElseIf FlatRadioButton3.Checked = True Then
                condiciones = condiciones & " AND ISNULL(C.MODALIDADPAGO, 0) = 1"
            End If
        End If

        If FlatRadioButton4.Checked = False Then
            If FlatRadioButton6.Checked = True Then
                condiciones = condiciones & " AND C.ESTADO IS NOT NULL "
            ElseIf FlatRadioButton5.Checked = True Then
                condiciones = condiciones & " AND C.ESTADO IS NULL"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lower branch bound. It uses the same character filter as the supplier fields, Enter moves to
    ''' the upper branch bound, and '*' opens the branch lookup that fills Tag, the number and
    ''' Label6.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Texto As Object
        Texto = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " " & "*"
        If InStr(Texto, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox2.Tag = 0
                TextBox2.Text = ""
                Label6.Text = ""
            Else
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Principal.sentfuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, Principal.EmpCodigo)
                Label6.Text = Principal.sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper branch bound. Enter moves to the lower date, and the lookup fills Label5.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Texto As Object
        Texto = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " " & "*"
        If InStr(Texto, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox1.Tag = 0
                TextBox1.Text = ""
                Label5.Text = ""
            Else
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Principal.sentfuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, Principal.EmpCodigo)
                Label5.Text = Principal.sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Up from the first field wraps to the rate box, closing the arrow ring.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' An unknown branch number is cleared with a message but focus is not forced back. A known one
    ''' gets its trimmed description in Label6.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox2.Text, Principal.EmpCodigo) = False Then
                Label6.Text = ""
                Principal.mensaje("Sucursal no esta definido")
                TextBox2.Text = ""
            Else
                Label6.Text = Principal.sentfuncion.Descripcion_Tabla("RTRIM(DESSUCURSAL)", "SUCURSAL", "NUMSUCURSAL", TextBox2.Text, Principal.EmpCodigo)
            End If
        Else
            Label6.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same check for the upper branch bound, with the description in Label5.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim.Length > 0 Then
            If Principal.sentfuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox1.Text, Principal.EmpCodigo) = False Then
                Label5.Text = ""
                Principal.mensaje("Sucursal no esta definido")
                TextBox1.Text = ""
            Else
                Label5.Text = Principal.sentfuncion.Descripcion_Tabla("RTRIM(DESSUCURSAL)", "SUCURSAL", "NUMSUCURSAL", TextBox1.Text, Principal.EmpCodigo)
            End If
        Else
            Label5.Text = ""
        End If
    End Sub
    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub
End Class
