' Collects filters for a payment-order report: a supplier-number range, an order-date range, a
' currency-number range, a cash or credit purchase mode, and a display currency with its exchange
' rate. It also keeps the window state and the two background gradient colours in ElriVo.xml.
' Clicking cmdMostrar runs Validaciones, then ArmarCondicion, which fills the shared condiciones
' string, then InfOrdenPagoPorFecha. TextBox7.Tag carries the chosen currency's internal code,
' which MonedaCotizacion and DecimalMoneda read. The lookup handlers read the shared
' Campo_clave_tablas value that Buscar_Tabla leaves behind.
Imports System.ComponentModel
Imports Funcion
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.IO
Imports System.Xml
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports SentInformes
Public Class ORDENPAGOPORFECHA

    Dim SentInformes As New SentInformes.Informes
    Private ann As New Sistema
    ''' <summary>
    ''' In Visual Basic, New in a multi-name Dim gives each name its own DataSet instance.
    ''' </summary>
    Dim ds, DsMover As New DataSet
    ''' <summary>
    ''' These are colour names as returned by Color.Name. The Closing handler writes them back to
    ''' ElriVo.xml, and LeerColor turns them back into colours on the next load.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' ArmarCondicion rebuilds this text from scratch. It is a run of fragments that each start
    ''' with AND, so it can be appended after an existing predicate.
    ''' </summary>
    Private condiciones As String = ""
    ''' <summary>
    ''' DecimalMoneda sets this to 0 or CANDECIMALESIMPORTE, depending on the currency in TextBox7.
    ''' </summary>
    Private canDecimales As Integer

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' The repaint comes first, so the gradient in OnPaintBackground shows the new colour
        ' straight away. The names are stored after it, ready to be saved on close.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim formWnd As System.Drawing.Brush = Nothing
        Try
            ' LinearGradientBrush throws when the client rectangle has zero width or height, as
            ' happens when the window is minimized. The empty Catch lets painting skip the fill in
            ' that case.
            formWnd = New System.Drawing.Drawing2D.LinearGradientBrush( _
            Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, _
            Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(formWnd, Me.ClientRectangle)
        Catch
        Finally
            ' Finally disposes the brush whether the fill ran or threw. The Nothing check covers
            ' the case where the constructor failed before anything was assigned.
            If formWnd IsNot Nothing Then formWnd.Dispose()

        End Try
    End Sub

    Private Sub ORDENPAGOPORFECHA_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A gradient depends on the full client rectangle, so a resize must repaint everything,
        ' not only the newly exposed strip.
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Reads ElriVo.xml from the executing assembly's folder, not the working directory. It looks
    ''' at the add elements under configuration/Usuario. A missing file or section throws, and every
    ''' add element needs a key attribute. Value "1" maximizes the form. Any other value leaves it
    ''' normal.
    ''' </summary>
    Sub Configuraciones()
        ' The path comes from the assembly's location, so the settings file is found beside the
        ' executable whatever the current directory is.
        Dim asm As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim ExPath As String = asm.Location
        Dim FullPath As String = ExPath
        FullPath = Path.GetDirectoryName(ExPath)


        Dim fi As New FileInfo(FullPath & "\ElriVo.xml")

        Dim doc As New XmlDocument
        doc.Load(fi.FullName)
        Dim y As XmlNode
        ' Only add elements are checked. One element can match at most one of the three keys.
        For Each y In doc("configuration")("Usuario")
            If y.Name = "add" Then
                If y.Attributes.GetNamedItem("key").Value = "ORDENPAGOPORFECHA" Then
                    If y.Attributes.GetNamedItem("value").Value = "1" Then

                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If

                End If
                If y.Attributes.GetNamedItem("key").Value = "ORDENPAGOPORFECHAColor1" Then
                    ' Colours are stored by name and rebuilt with LeerColor.
                    Me.TopLeftColor.Color = LeerColor(y.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If y.Attributes.GetNamedItem("key").Value = "ORDENPAGOPORFECHAColor2" Then
                    Me.BottomRightColor.Color = LeerColor(y.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    Private Sub ORDENPAGOPORFECHA_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The file is located exactly as in Configuraciones, so settings are saved to the same
        ' file they were read from.
        Dim asm As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim ExPath As String = asm.Location
        Dim FullPath As String = ExPath
        FullPath = Path.GetDirectoryName(ExPath)
        Dim fi As New FileInfo(FullPath & "\ElriVo.xml")

        Dim doc As New XmlDocument
        doc.Load(fi.FullName)
        Dim y As XmlNode
        ' Only existing add elements with matching keys are updated. If a key is missing from the
        ' file, nothing new is created, and that setting is not saved.
        For Each y In doc("configuration")("Usuario")
            If y.Name = "add" Then
                If y.Attributes.GetNamedItem("key").Value = "ORDENPAGOPORFECHA" Then
                    ' The state is stored as "1" for maximized and "0" for anything else, so a
                    ' minimized window reopens as normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        y.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        y.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If y.Attributes.GetNamedItem("key").Value = "ORDENPAGOPORFECHAColor1" Then
                    y.Attributes.GetNamedItem("value").Value = Color1
                End If
                If y.Attributes.GetNamedItem("key").Value = "ORDENPAGOPORFECHAColor2" Then
                    y.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next
        ' The whole document is written back over the same file. Any other keys under Usuario keep
        ' the values that were loaded.
        doc.Save(fi.FullName)
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Character code 27 is Escape. texto attaches this handler to the form's KeyPress, so
        ' Escape closes the form.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 27 Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Sets the Spanish captions and tooltips. It also wires up Escape-to-close, so it should run
    ''' only once per form.
    ''' </summary>
    Sub texto()
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        Label3.Text = "Desde Proveedor"
        Label4.Text = "Hasta Proveedor"
        Label20.Text = "Desde Moneda"
        Label22.Text = "Hasta Moneda"
        Label11.Text = "Moneda"
        Label12.Text = "Cotización"
        GroupBox1.Text = "Compra"
        FlatRadioButton1.Text = "Todos"
        FlatRadioButton2.Text = "Contado"
        FlatRadioButton3.Text = "Crédito"
        FlatCheckBox1.Text = "Mostrar total General"

        ''Optimizar usabilidad
        Tool.SetToolTip(cmdMostrar, "Muestra el Informe")
        Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")


        ' AddHandler adds a new subscription each time it runs. Calling texto a second time would
        ' make Escape call Close twice.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    Sub limpiar()
        Fecha1.Text = ""
        Fecha2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox7.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        TxtMoneda1.Text = ""
        Label7.Text = ""
        Label8.Text = ""
        Label21.Text = ""
        Label23.Text = ""
        Label15.Text = ""
        FlatCheckBox1.Checked = False
        FlatRadioButton1.Checked = True
        ' Clearing and then setting Fecha2 leaves today as the default upper date. The "from" date
        ' stays empty, so ArmarCondicion emits only an upper bound until Fecha1 is filled.
        Fecha2.Text = Now.ToShortDateString
        MonedaPredeterminada()
        MonedaCotizacion()

        TextBox3.Focus()
    End Sub


    Private Sub MonedaPredeterminada()
        'Carga la moneda predeterminada
        Dim fallo As Boolean = False
        Try
            Dim rs As New DataSet
            ' The lookup returns a DataSet whose first table holds the highest-priority currency
            ' for the company in EmpCodigo.
            rs = sentfuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Bindings are cleared first because WinForms refuses a second binding on the same
            ' control property. Without this, a second call would throw.
            TextBox7.DataBindings.Clear()
            Label15.DataBindings.Clear()
            Label15.DataBindings.Add(New Binding("Text", rs, "Table.DESMONEDA"))
            TextBox7.DataBindings.Add(New Binding("Text", rs, "Table.NUMMONEDA"))


            ' The internal code goes into Tag, while Text shows the visible currency number.
            ' MonedaCotizacion and DecimalMoneda read the code from Tag.
            TextBox7.DataBindings.Add(New Binding("Tag", rs, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch ex As Exception
            fallo = True
            Mensaje(ex.Message)
        Finally
            ' A failure is shown as it is, so an empty TextBox7 after a lookup that ran means that no
            ' default currency was found.
            If Not fallo AndAlso TextBox7.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills TxtMoneda1 with today's selling rate for the currency code in TextBox7.Tag. It shows a
    ''' message when no rate comes back.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim rs As New DataSet
            rs = sentfuncion.Moneda_Cotizacion(EmpCodigo, TextBox7.Tag, Now.ToShortDateString)
            TxtMoneda1.DataBindings.Clear()
            ' Binding the DataSet's first row and then clearing the binding copies the rate into
            ' the text box once. The text stays editable and no longer follows the DataSet.
            TxtMoneda1.DataBindings.Add(New Binding("Text", rs, "Table.Cotizacion1Venta"))

            TxtMoneda1.DataBindings.Clear()
            ' Converting the text to Decimal throws if the text is empty or not numeric. The Catch
            ' swallows that, and the Finally check below reports the missing rate.
            Dim cot As Decimal = TxtMoneda1.Text
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception

        Finally
            ' This runs even when the lookup or the conversion failed, so an empty rate always
            ' gets a message.
            If TxtMoneda1.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " + Now.ToShortDateString + " , por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub DecimalMoneda()
        ' The currency's DECIMALES column is read as text. Only the exact string "0" gives
        ' whole-number amounts, and any other value, including an empty result, uses
        ' CANDECIMALESIMPORTE.
        Dim canDec As String = sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, EmpCodigo)
        If canDec = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub
    Private Sub SeleccionaTexto(ByRef textbox As System.Windows.Forms.TextBox)
        ' Selects the whole current text, then gives the box focus, so the next key typed replaces
        ' the old value.
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    Private Sub ORDENPAGOPORFECHA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Run order on load: common events are wired, the filters are reset, captions are set, the
        ' saved window state and colours are applied, and the default currency is loaded once
        ' more.
        AsignarEventos(Me)

        limpiar()
        texto()
        Configuraciones()
        Me.MonedaPredeterminada()

    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Validaciones returns untyped Object, and the = True comparison checks for the Boolean
        ' True it returns on success.
        If Validaciones() = True Then
            ' condiciones must be rebuilt before the report runs, because it is the only path from
            ' the filter fields to the query.
            ArmarCondicion()
            InfOrdenPagoPorFecha()
        End If
    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        ' Enter moves to the next field. Character 42, the asterisk, shows the date control's own
        ' message.
        If KeyAscii = 13 Then Fecha2.Focus() 'ENTER
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If

    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then TextBox12.Focus() 'ENTER
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Only letters, including Spanish accented vowels and ñ/Ñ, digits, / & # @, Backspace,
        ' Enter, space and the asterisk get through. Any other character becomes 0 and is
        ' swallowed at the end of the handler.
        Dim numeros As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " *"
        If InStr(numeros, Chr(KeyAscii)) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then TextBox4.Focus() 'ENTER
        If KeyAscii = 42 Then
            ' The asterisk opens the supplier search dialog. Buscar_Tabla leaves the chosen
            ' internal code in Campo_clave_tablas, and 0 means nothing was chosen.
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label7.Text = ""
            Else
                ' Tag keeps the internal supplier code, while Text gets the supplier number that
                ' ArmarCondicion filters on.
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Label7.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            ' Setting the key to 0 stops the asterisk from being typed into the box.
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' This uses the same character filter and lookup as TextBox3, but for the upper end of the
        ' supplier range, and Enter moves on to Fecha1.
        Dim numeros As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " *"
        If InStr(numeros, Chr(KeyAscii)) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then Fecha1.Focus() 'ENTER
        If KeyAscii = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Label8.Text = ""
            Else
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Label8.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter moves to the rate box. Unlike the supplier boxes, this one has no character
        ' filter, so only the asterisk is swallowed.
        If KeyAscii = 13 Then TxtMoneda1.Focus() 'ENTER
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox7.Tag = 0
                TextBox7.Text = ""
                Label15.Text = ""
            Else
                ' Text and Tag are set straight from the lookup, and MonedaCotizacion is not
                ' called here. The rate is refreshed when TextBox7 is validated on leaving the
                ' box.
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label15.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' TextBox12 and TextBox13 set the currency-number range filter. TextBox7 chooses the
        ' display currency and its rate.
        If KeyAscii = 13 Then TextBox13.Focus() 'ENTER
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox12.Tag = 0
                TextBox12.Text = ""
                Label21.Text = ""
            Else
                TextBox12.Tag = Campo_clave_tablas
                TextBox12.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label21.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then TextBox7.Focus() 'ENTER
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox13.Tag = 0
                TextBox13.Text = ""
                Label23.Text = ""
            Else
                TextBox13.Tag = Campo_clave_tablas
                TextBox13.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label23.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        ' Enter from the rate moves to the report button, which ends the Enter chain that starts
        ' at TextBox3.
        If KeyAscii = 13 Then cmdMostrar.Focus() 'ENTER
        If KeyAscii = 0 Then e.Handled = True
    End Sub

#Region " KeyDown "

    ''' <summary>
    ''' Up and Down walk the same ring as Enter: TextBox3, TextBox4, Fecha1, Fecha2, TextBox12,
    ''' TextBox13, TextBox7, TxtMoneda1, and back to TextBox3.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                Fecha2.Focus()
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox12.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub

    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
            Case Keys.Down
                TextBox13.Focus()
        End Select
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                ' Down on the last field wraps to the first, and TextBox3_KeyDown wraps Up the
                ' other way.
                TextBox3.Focus()
        End Select
    End Sub

#End Region

#Region " Valided "

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Validated runs after the date control's own validation has finished, so this shows
        ' whatever message that check left.
        Mensaje(Fecha1.Mensaje)

    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)

    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' A blank supplier clears the name label with no message, and ArmarCondicion then leaves
        ' that end of the range open.
        If TextBox3.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo) = False Then
                Label7.Text = ""
                Mensaje("Proveedor no esta definido")
            Else
                ' This shows the name for the typed supplier number. The asterisk lookup also
                ' fills Tag, but this path leaves Tag alone.
                Label7.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
            End If
        Else
            Label7.Text = ""
        End If

    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EmpCodigo) = False Then
                Label8.Text = ""
                Mensaje("Proveedor no esta definido")
            Else
                Label8.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EmpCodigo)
            End If
        Else
            Label8.Text = ""
        End If

    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        ' An unknown or blank currency falls back to the company default and its rate, so the form
        ' always keeps a currency and rate to work with.
        If TextBox7.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo) = False Then
                Label15.Text = ""
                Mensaje("Moneda no esta definida")
                TextBox7.Text = ""
                Label15.Text = ""
                MonedaPredeterminada()
                MonedaCotizacion()
            Else
                ' The internal code is looked up again from the typed number, so MonedaCotizacion
                ' and DecimalMoneda work on the currency now shown.
                TextBox7.Tag = sentfuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                Label15.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                MonedaCotizacion()

            End If
        Else

            TextBox7.Text = ""
            Label15.Text = ""
            MonedaPredeterminada()
            MonedaCotizacion()


        End If
        ' This runs on every path, so the decimal count always follows whatever currency TextBox7
        ' ends up with.
        DecimalMoneda()
    End Sub

    ''' <summary>
    ''' A valid range currency also fills in the rate when none has been entered, and that rate is
    ''' still the one for TextBox7's currency.
    ''' </summary>
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo) = False Then
                Label21.Text = ""
                Mensaje("Moneda no esta definida")
            Else
                Label21.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo)
                If TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Label21.Text = ""
        End If

    End Sub

    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        If TextBox13.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox13.Text, EmpCodigo) = False Then
                Label23.Text = ""
                Mensaje("Moneda no esta definida")
            Else
                Label23.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox13.Text, EmpCodigo)
                ' As with TextBox12, an empty rate is filled from TextBox7's currency, not from
                ' this range currency.
                If TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Label23.Text = ""
        End If

    End Sub

    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        ' With no currency, both the default currency and its rate are reloaded. With a currency
        ' but no rate, only the rate is fetched again. A rate the user typed is left as it is.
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

#End Region

    ''' <summary>
    ''' Returns False and focuses the field to correct on the first failed check. It returns True
    ''' when every check passes or is skipped because one of its ends is blank.
    ''' </summary>
    Function Validaciones()
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            ' Supplier numbers are compared as text, the same way ArmarCondicion compares them in
            ' quoted SQL. For example, "9" to "10" is rejected because "9" sorts after "10".
            If TextBox3.Text.Trim > TextBox4.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox4.Focus()
                Return False
            End If
        End If

        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length <> 0 Then
            If TextBox12.Text.Trim > TextBox13.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox13.Focus()
                Return False
            End If
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' This compares real dates rather than text, so different date formats do not change
            ' the result. Equal dates pass.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If


        Return True


    End Function

    ''' <summary>
    ''' Each filter makes a two-sided, lower-only or upper-only test, depending on which ends are
    ''' filled. Both ends blank adds nothing.
    ''' </summary>
    Sub ArmarCondicion()
        condiciones = ""
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then

            ' Single quotes in the typed numbers are doubled so they stay inside the SQL string
            ' literal. For example, O'1 becomes 'O''1'.
            condiciones &= "AND P.NUMPROVEEDOR >= '" & Replace(TextBox3.Text.Trim, "'", "''") & "' AND P.NUMPROVEEDOR <= '" & Replace(TextBox4.Text.Trim, "'", "''") & "' "
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones &= "AND P.NUMPROVEEDOR >= '" & Replace(TextBox3.Text.Trim, "'", "''") & "' "
        End If
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones &= "AND P.NUMPROVEEDOR <= '" & Replace(TextBox4.Text.Trim, "'", "''") & "' "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' BETWEEN includes both ends. A "to" date with no time part matches orders stamped at
            ' midnight on that day.
            condiciones &= "AND O.FECORDEN BETWEEN CAST('" & Fecha1.FechaCadena & "' AS DATETIME) AND CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If
        ' Only Fecha1 filled gives orders from that date on, and only Fecha2 filled gives orders
        ' up to it.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condiciones &= "AND O.FECORDEN >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condiciones &= "AND O.FECORDEN <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If

        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length <> 0 Then
            condiciones &= "AND M.NUMMONEDA >= '" & Replace(TextBox12.Text.Trim, "'", "''") & "' AND M.NUMMONEDA <= '" & Replace(TextBox13.Text.Trim, "'", "''") & "' "
        End If
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length = 0 Then
            condiciones &= "AND M.NUMMONEDA >= '" & Replace(TextBox12.Text.Trim, "'", "''") & "' "
        End If
        If TextBox12.Text.Trim.Length = 0 And TextBox13.Text.Trim.Length <> 0 Then
            condiciones &= "AND M.NUMMONEDA <= '" & Replace(TextBox13.Text.Trim, "'", "''") & "' "
        End If

        If FlatRadioButton1.Checked = False Then
            If FlatRadioButton2.Checked = True Then
                condiciones &= " AND ISNULL(C.MODALIDADPAGO, 0) = 0"
            ElseIf FlatRadioButton3.Checked = True Then
                condiciones &= " AND ISNULL(C.MODALIDADPAGO, 0) = 1"
            End If
        End If


    End Sub
End Class
