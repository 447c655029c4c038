' Collects optional lower and upper bounds for supplier number, voucher type, date and currency,
' together with a report currency and its exchange rate, and turns them into a SQL filter for a
' pending-documents report. Load sets defaults with limpiar, captions with texto, window state and
' gradient colours from ElriVo.xml with Configuraciones, and then the default currency. The show
' button runs Validaciones, then ArmarCondicion, which fills the shared fields condiciones and
' tipofecha, and then InformeDocumentosPendientes. Each lookup box opens a search on '*', and
' Enter and the arrow keys move focus around a fixed cycle of fields. On closing, the window state
' and colours are written back to ElriVo.xml.
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO
Imports System.Reflection
Public Class RangoDocumentosPendientes
    Dim SentInformes As New SentInformes.Informes
    Dim ann As New Funcion.Sistema
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    ''' <summary>
    ''' Colour names taken from the pickers in ColorChanged and written back to ElriVo.xml on
    ''' closing.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' SQL filter fragment that ArmarCondicion rebuilds from scratch on each call. Every clause
    ''' starts with AND, so the whole fragment can be appended after an existing WHERE condition,
    ''' and an empty string means no filter.
    ''' </summary>
    Dim condiciones As String = ""
    ''' <summary>
    ''' SQL date expression that ArmarCondicion picks from the date-type list. It is used in every
    ''' date clause of condiciones.
    ''' </summary>
    Dim tipofecha As String
    ''' <summary>
    ''' Set by DecimalMoneda to 0 or to Principal.CANDECIMALESIMPORTE. The Decimal local with the
    ''' same name in MonedaCotizacion is a separate variable and never changes this field.
    ''' </summary>
    Dim canDecimales As Integer

    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Refresh repaints the whole form, so OnPaintBackground draws the gradient with the new
        ' picker colours at once.
        Me.Refresh()
        ' Stores the colour names, not Color values, because the Closing handler writes them as
        ' plain strings into ElriVo.xml.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush = Nothing
        Try
            ' Blends TopLeftColor into BottomRightColor along the diagonal from the top-left
            ' corner to the bottom-right corner of the client area.
            b = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch

        Finally
            ' Disposes the brush on every path, including when the Catch ran, so no GDI handle is
            ' left behind on each repaint.
            If b IsNot Nothing Then b.Dispose()
        End Try
    End Sub
    Private Sub RangoOrdenPagoPendientes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' A resize normally repaints only the newly exposed area. Refresh invalidates the whole
        ' client area, so the diagonal gradient is redrawn across the new size instead of being
        ' stretched in pieces.
        Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml in the folder of the running assembly. A missing file or a missing
    ''' configuration/Usuario node throws out to Load. Every add node needs both key and value
    ''' attributes.
    ''' </summary>
    Public Sub Configuraciones()
        Dim miAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim miNombre As String = miAssembly.Location
        Dim miConfig As String = miNombre
        ' The config file is looked up next to the executing assembly and not in the working
        ' directory, so it is found wherever the program is started from.
        miConfig = System.IO.Path.GetDirectoryName(miNombre)
        Dim OArchivo As New System.IO.FileInfo(miConfig + "\ElriVo.xml")
        Dim myDoc As New XmlDocument()
        myDoc.Load(OArchivo.FullName)
        ' Walks every child of configuration/Usuario. Comments and elements other than add are
        ' skipped by the Name check.
        For Each myNodes As XmlNode In myDoc("configuration")("Usuario")
            If myNodes.Name = "add" Then
                If myNodes.Attributes.GetNamedItem("key").Value = "RangoDocumentosPendientes" Then
                    ' Only the value "1" maximizes the window. Any other value, including an empty
                    ' one, leaves the window at normal size.
                    If myNodes.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If myNodes.Attributes.GetNamedItem("key").Value = "RangoDocumentosPendientesColor1" Then
                    ' Colours are stored by name and rebuilt with LeerColor.
                    TopLeftColor.Color = LeerColor(myNodes.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If myNodes.Attributes.GetNamedItem("key").Value = "RangoDocumentosPendientesColor2" Then
                    BottomRightColor.Color = LeerColor(myNodes.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the same three keys back to ElriVo.xml. Keys missing from the file are not added,
    ''' only existing ones are updated.
    ''' </summary>
    Private Sub RangoOrdenPagoPendientes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim miAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim miNombre As String = miAssembly.Location
        Dim miConfig As String = miNombre
        ' The same path rule as Configuraciones, so both methods read and write the same file.
        miConfig = System.IO.Path.GetDirectoryName(miNombre)
        Dim OArchivo As New System.IO.FileInfo(miConfig + "\ElriVo.xml")
        Dim myDoc As New XmlDocument()
        myDoc.Load(OArchivo.FullName)
        For Each myNodes As XmlNode In myDoc("configuration")("Usuario")
            If myNodes.Name = "add" Then
                If myNodes.Attributes.GetNamedItem("key").Value = "RangoDocumentosPendientes" Then
                    ' Saves "1" for maximized and "0" for any other state, so a minimized form is
                    ' later restored as normal.
                    If Me.WindowState = FormWindowState.Maximized Then

                        myNodes.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        myNodes.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If myNodes.Attributes.GetNamedItem("key").Value = "RangoDocumentosPendientesColor1" Then
                    ' Color1 and Color2 are only assigned in ColorChanged. The values written here
                    ' are whatever the pickers last reported through that event.
                    myNodes.Attributes.GetNamedItem("value").Value = Color1
                End If
                If myNodes.Attributes.GetNamedItem("key").Value = "RangoDocumentosPendientesColor2" Then
                    myNodes.Attributes.GetNamedItem("value").Value = Color2

                End If
            End If
        Next
        ' Saves the whole document back over the same file. Nodes other than these three keys are
        ' written back unchanged.
        myDoc.Save(OArchivo.FullName)
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Attached to the form's KeyPress in texto. Character code 27 is Escape, which closes the
        ' form and so also triggers the Closing handler that saves settings.
        If KeyAscii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' Sets captions, tooltips and the two date-type entries, and attaches the Escape handler. Load
    ''' calls it only once, which matters because each call adds another KeyPress handler.
    ''' </summary>
    Sub texto()
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        Label3.Text = "Desde Proveedor"
        Label4.Text = "Hasta Proveedor"
        Label20.Text = "Desde Moneda"
        Label22.Text = "Hasta Moneda"
        Label26.Text = "Desde Comprobante"
        Label25.Text = "Hasta Comprobante"
        Label11.Text = "Moneda"
        Label12.Text = "Cotización"
        CheckBox2.Text = "Una página por Proveedor"
        CheckedListBox1.SelectionMode = SelectionMode.One
        ' At Load, texto runs before Configuraciones, so Color1 has not yet been read from
        ' ElriVo.xml at this point and holds only what an earlier ColorChanged event stored.
        CheckedListBox1.BackColor = LeerColor(Color1)
        CheckedListBox1.Items.Clear()
        ' Index 0 filters on issue date and index 1 on due date. ArmarCondicion reads
        ' SelectedIndex, so this order has to match its check for index 1.
        CheckedListBox1.Items.Add("Emision", True)
        CheckedListBox1.Items.Add("Vencimiento", False)
        Tool.SetToolTip(cmdMostrar, "Muestra el Informe")
        Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")
        AddHandler KeyPress, New KeyPressEventHandler(AddressOf Salir)
    End Sub
    ''' <summary>
    ''' Resets every criterion to empty, checks the issue-date option and one page per supplier,
    ''' sets the end date to today and reloads the default currency and rate. Focus is then returned
    ''' to the first supplier box.
    ''' </summary>
    Sub limpiar()
        Fecha1.Text = ""
        Fecha2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox7.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        TxtMoneda1.Text = ""
        Label7.Text = ""
        Label8.Text = ""
        Label21.Text = ""
        Label23.Text = ""
        Label15.Text = ""
        Label19.Text = ""
        Label24.Text = ""
        CheckedListBox1.SetItemChecked(0, True)
        CheckedListBox1.SetItemChecked(1, False)
        CheckedListBox1.SelectedIndex = 0
        CheckBox2.Checked = True
        ' Only the upper date bound gets a default, so a fresh form filters on everything up to
        ' today with no lower date limit.
        Fecha2.Text = Now.ToShortDateString
        MonedaPredeterminada()
        ' MonedaPredeterminada already calls MonedaCotizacion, so the rate query runs twice here.
        ' The second run sees the same TextBox7.Tag as the first.
        MonedaCotizacion()
        TextBox3.Focus()

    End Sub
    ''' <summary>
    ''' Binds TextBox7 (Text = NUMMONEDA, Tag = CODMONEDA) and Label15 to the first row returned as
    ''' the default currency. A lookup error is shown, and otherwise the empty-field check warns the
    ''' user when no currency was loaded.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim fallo As Boolean = False
        Try
            ' This local DataSet hides the field ds. The bindings below keep a reference to this
            ' local one.
            Dim ds As New DataSet
            ds = sentfuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox7.DataBindings.Clear()
            Label15.DataBindings.Clear()
            ' Binding paths of the form "Table.COLUMN" read the current row, here the first row,
            ' of the table named Table in the returned DataSet.
            Label15.DataBindings.Add(New Binding("Text", ds, "Table.DESMONEDA"))
            TextBox7.DataBindings.Add(New Binding("Text", ds, "Table.NUMMONEDA"))
            ' Text shows the number the user sees, and Tag carries CODMONEDA. MonedaCotizacion and
            ' DecimalMoneda read the Tag.
            TextBox7.DataBindings.Add(New Binding("Tag", ds, "Table.CODMONEDA"))
            ' The rate is reloaded right after the Tag changes, so TxtMoneda1 always belongs to
            ' the currency that has just been bound.
            MonedaCotizacion()
        Catch ex As Exception
            fallo = True
            Mensaje(ex.Message)
        Finally
            ' Checked only when no exception was raised, so a failed query shows one error message
            ' and not also the missing-currency warning.
            If Not fallo AndAlso TextBox7.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub
    Private Sub MonedaCotizacion()
        Try
            Dim ds As New DataSet
            ' Asks for today's rate of the currency in TextBox7.Tag. The date is always the
            ' current date, not either of the report dates.
            ds = sentfuncion.Moneda_Cotizacion(EmpCodigo, TextBox7.Tag, Now.ToShortDateString)
            TxtMoneda1.DataBindings.Clear()
            ' Binding and then clearing at once copies Cotizacion1Venta into Text a single time.
            ' After that the box holds a plain value the user can change without it being pushed
            ' back into the DataSet.
            TxtMoneda1.DataBindings.Add(New Binding("Text", ds, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            ' CDec throws when the text is empty or not numeric. The empty Catch then skips
            ' TextoSQL and leaves the box as it is.
            Dim canDecimales As Decimal = CDec(TxtMoneda1.Text)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception

        Finally
            ' Runs whether the query succeeded or failed, so the user is warned whenever the rate
            ' box ends up empty.
            If TxtMoneda1.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " + Now.ToShortDateString + " , por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub DecimalMoneda()
        ' DECIMALES is compared as the text "0". Any other result, including an empty one for an
        ' unknown code, gives the default number of decimals from Principal.
        If sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = Principal.CANDECIMALESIMPORTE
        End If
    End Sub
    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        ' Selects the whole text and moves focus to the box, so the user can overwrite a rejected
        ' bound by typing straight away.
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub
    Private Sub RangoOrdenPagoPendientes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Principal.AsignarEventos runs first, before any of this form's own setup.
        Principal.AsignarEventos(Me)
        limpiar()
        texto()
        ' Throws if ElriVo.xml or its configuration/Usuario node is missing. MonedaPredeterminada
        ' below then does not run.
        Configuraciones()
        MonedaPredeterminada()
    End Sub
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' ArmarCondicion has to run after validation and before the report, because it rebuilds
        ' condiciones and tipofecha, which the report step uses.
        If Validaciones() = True Then
            ArmarCondicion()
            InformeDocumentosPendientes()
        End If
    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    '-----> Validaciones
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        ' 13 is Enter and 42 is '*'. Pressing Enter in the start date moves on to the end date,
        ' and '*' shows the date control's Mensaje.
        If KeyAscii = 13 Then Fecha2.Focus()
        If KeyAscii = 42 Then Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        If KeyAscii = 13 Then TextBox12.Focus()
        If KeyAscii = 42 Then Mensaje(Fecha2.Mensaje)
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        ' Whitelist of allowed characters: Spanish letters with their accented forms, digits, a
        ' few symbols, backspace, Enter, space and '*'. For example, '-' is not in the list, so
        ' KeyAscii becomes 0 and the key is swallowed.
        Const strCaracteres As String = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & Chr(13) & " *"
        If InStr(strCaracteres, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox4.Focus()
        End If
        ' '*' opens the supplier search instead of being typed. The KeyAscii = 0 set at the end of
        ' this block marks the key as handled.
        If KeyAscii = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            ' A returned key of 0 clears the number, the name label and the Tag. Any other key
            ' fills Text with NUMPROVEEDOR and Tag with CODPROVEEDOR.
            If Campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label7.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                ' The label shows the first name followed by the surname, while the search list
                ' shows the surname first.
                Label7.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        Const strCaracteres As String = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & Chr(13) & " *"
        ' Same character filter and '*' supplier search as TextBox3, here for the upper supplier
        ' bound.
        If InStr(strCaracteres, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox11.Focus()
        End If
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
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        ' This currency box has no character filter. Only Enter and '*' get special handling.
        If KeyAscii = 13 Then TxtMoneda1.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox7.Tag = 0
                TextBox7.Text = ""
                Label15.Text = ""
            Else
                ' A search result sets the Tag, but the rate is not reloaded here. That happens in
                ' TextBox7_Validated when focus leaves the box.
                TextBox7.Tag = CStr(Campo_clave_tablas)
                TextBox7.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label15.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If

            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub


    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        ' TextBox10 holds the upper voucher-type bound. Enter moves from it to the start date.
        If KeyAscii = 13 Then Fecha1.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox10.Tag = 0
                TextBox10.Text = ""
                Label19.Text = ""
            Else
                TextBox10.Tag = CStr(Campo_clave_tablas)
                TextBox10.Text = sentfuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, EmpCodigo)
                Label19.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        ' TextBox11 is the lower voucher-type bound, as Validaciones and ArmarCondicion treat it.
        ' Enter moves on to TextBox10.
        If KeyAscii = 13 Then TextBox10.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox11.Tag = 0
                TextBox11.Text = ""
                Label24.Text = ""
            Else
                TextBox11.Tag = CStr(Campo_clave_tablas)
                TextBox11.Text = sentfuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, EmpCodigo)
                Label24.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        ' Currency range boxes: TextBox12 is the lower bound and TextBox13 the upper bound. The
        ' search works the same way as for the report currency.
        If KeyAscii = 13 Then TextBox13.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox12.Tag = 0
                TextBox12.Text = ""
                Label21.Text = ""
            Else
                TextBox12.Tag = CStr(Campo_clave_tablas)
                TextBox12.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label21.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        If KeyAscii = 13 Then TextBox7.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox13.Tag = 0
                TextBox13.Text = ""
                Label23.Text = ""
            Else
                TextBox13.Tag = CStr(Campo_clave_tablas)
                TextBox13.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label23.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        ' Enter in the rate box moves focus to the show button, which ends the Enter sequence.
        If KeyAscii = 13 Then cmdMostrar.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    '-----> Movimiento usando flechas
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        ' The arrow keys follow the same cycle as Enter: TextBox3, TextBox4, TextBox11, TextBox10,
        ' Fecha1, Fecha2, TextBox12, TextBox13, TextBox7, TxtMoneda1. Down steps forward, Up steps
        ' back, and both wrap around at the ends.
        Select Case e.KeyCode
            Case Keys.Up : TextBox10.Focus()
            Case Keys.Down : Fecha2.Focus()
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Fecha1.Focus()
            Case Keys.Down : TextBox12.Focus()
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda1.Focus()
            Case Keys.Down : TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox3.Focus()
            Case Keys.Down : TextBox11.Focus()
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox13.Focus()
            Case Keys.Down : TxtMoneda1.Focus()
        End Select
    End Sub
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox4.Focus()
            Case Keys.Down : TextBox10.Focus()
        End Select
    End Sub
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox11.Focus()
            Case Keys.Down : Fecha1.Focus()
        End Select
    End Sub
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Fecha2.Focus()
            Case Keys.Down : TextBox13.Focus()
        End Select
    End Sub
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox12.Focus()
            Case Keys.Down : TextBox7.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox7.Focus()
            Case Keys.Down : TextBox3.Focus()
        End Select
    End Sub

    '-----> Mensaje de validacion
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Shows the date control's own Mensaje each time focus leaves the start date.
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' A typed supplier number is only checked for display. If it is unknown, the warning shows
        ' but the text stays and is still used by ArmarCondicion, and the Tag is not changed.
        If TextBox3.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo) = False Then
                Label7.Text = ""
                Mensaje("Proveedor no esta definido")
            Else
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
        If TextBox7.Text.Trim.Length > 0 Then
            ' An unknown currency is replaced by the default one. A known one gets its CODMONEDA
            ' in the Tag, and its rate is reloaded, which overwrites any rate the user typed.
            If sentfuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo) = False Then
                Label15.Text = ""
                Mensaje("Moneda no esta definida")
                TextBox7.Text = ""
                Label15.Text = ""
                MonedaPredeterminada()
                MonedaCotizacion()
            Else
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
        ' Decimals are worked out again after every path above, so canDecimales always follows the
        ' currency that finally ends up in the box.
        DecimalMoneda()
    End Sub
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        If TextBox10.Text.Trim.Length > 0 Then
            ' Only voucher types with OTROS = 1 in the current company pass this check. The
            ' fragment ends in "CODEMPRESA = " so that EmpCodigo can be appended to it, and single
            ' quotes are doubled. The '*' search does not apply the OTROS filter.
            If sentfuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO = '" & TextBox10.Text.Trim.Replace("'", "''") & "' AND OTROS = 1 AND CODEMPRESA = ", EmpCodigo) = False Then
                Label19.Text = ""
                Mensaje("Comprobante no esta definido")
            Else
                Label19.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox10.Text, EmpCodigo)
            End If
        Else
            Label19.Text = ""
        End If
    End Sub
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        If TextBox11.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO = '" & TextBox11.Text.Trim.Replace("'", "''") & "' AND OTROS = 1 AND CODEMPRESA = ", EmpCodigo) = False Then
                Label24.Text = ""
                Mensaje("Comprobante no esta definido")
            Else
                Label24.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox11.Text, EmpCodigo)
            End If
        Else
            Label24.Text = ""
        End If
    End Sub
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo) = False Then
                Label21.Text = ""
                Mensaje("Moneda no esta definida")
            Else
                Label21.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo)
                ' The rate filled in, when none has been entered, is for TextBox7.Tag, the report
                ' currency, not for the one entered here.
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
                ' Same rule as TextBox12: the rate of the report currency is filled in only when
                ' none has been entered.
                If TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Label23.Text = ""
        End If
    End Sub
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        ' With no report currency, the default currency is loaded again. With a currency but no
        ' rate, only the rate is reloaded. A rate the user typed is never overwritten here.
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
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        ' Makes the two entries behave as a pair of exclusive options. Selecting Vencimiento
        ' unchecks Emision, and selecting anything else unchecks Vencimiento. ArmarCondicion still
        ' decides by SelectedIndex, not by the check marks.
        If CheckedListBox1.SelectedIndex = 1 Then
            CheckedListBox1.SetItemChecked(0, False)
        Else
            CheckedListBox1.SetItemChecked(1, False)
        End If
    End Sub
    '*********************************************** ARMA EL INFORME ******************************************************************

    Public Function Validaciones()
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            ' The codes are compared as strings, character by character. So a "from" of "9" and a
            ' "to" of "10" is rejected, because "9" sorts after "10".
            If TextBox3.Text.Trim > TextBox4.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox4)
                Return (False)
            End If
        End If
        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length <> 0 Then
            ' TextBox11 is the lower voucher-type bound here, so the upper field TextBox10 is the
            ' one that gets selected when the pair is out of order.
            If TextBox11.Text.Trim > TextBox10.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox10)
                Return (False)
            End If
        End If
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length <> 0 Then
            If TextBox12.Text.Trim > TextBox13.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox13)
                Return (False)
            End If
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Dates are compared as dates through FechaDate. Equal start and end dates pass the
            ' check.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return (False)
            End If
        End If
        Return (True)
    End Function

    Public Sub ArmarCondicion()
        condiciones = ""
        ' Each range gives one of three forms: both bounds become >= and <=, only the lower bound
        ' becomes >=, and only the upper bound becomes <=. Single quotes are doubled, so A'B
        ' becomes 'A''B'.
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            ' The fragment refers to the aliases P, TC, O, FP and M, so any query it is appended
            ' to has to define all five.
            condiciones = condiciones + " AND P.NUMPROVEEDOR >= '" + TextBox3.Text.Trim.Replace("'", "''") + "' AND P.NUMPROVEEDOR <= '" + TextBox4.Text.Trim.Replace("'", "''") + "'"
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND P.NUMPROVEEDOR >= '" + TextBox3.Text.Trim.Replace("'", "''") + "'"
        End If
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones + " AND P.NUMPROVEEDOR <= '" + TextBox4.Text.Trim.Replace("'", "''") + "'"
        End If
        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length <> 0 Then
            condiciones = condiciones + "AND TC.NUMTIPOCOMPRO >= '" + TextBox11.Text.Trim.Replace("'", "''") + "' " &
                                        "AND TC.NUMTIPOCOMPRO <= '" + TextBox10.Text.Trim.Replace("'", "''") + "' "
        End If
        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length = 0 Then
            condiciones = condiciones + "AND TC.NUMTIPOCOMPRO >= '" + TextBox11.Text.Trim.Replace("'", "''") + "' "
        End If
        If TextBox11.Text.Trim.Length = 0 And TextBox10.Text.Trim.Length <> 0 Then
            condiciones = condiciones + "AND TC.NUMTIPOCOMPRO <= '" + TextBox10.Text.Trim.Replace("'", "''") + "' "
        End If
        If CheckedListBox1.SelectedIndex = 1 Then
            ' With the due-date option, a document without FECHAVCTO falls back to its order date,
            ' so it is still filtered and not dropped by the NULL.
            tipofecha = "ISNULL(FP.FECHAVCTO, O.FECORDEN)"
        Else
            tipofecha = "O.FECORDEN"
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' BETWEEN includes both ends. For example, with only Fecha2 set to today and the
            ' issue-date option, the result is "AND O.FECORDEN <= CAST('today' AS DATETIME)".
            condiciones = condiciones + "AND " + tipofecha + " BETWEEN CAST('" + Fecha1.FechaCadena + "' AS DATETIME) AND CAST('" + Fecha2.FechaCadena + "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condiciones = condiciones + "AND " + tipofecha + " >= CAST('" + Fecha1.FechaCadena + "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condiciones = condiciones + "AND " + tipofecha + " <= CAST('" + Fecha2.FechaCadena + "' AS DATETIME) "
        End If
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length <> 0 Then
            ' Currency bounds use TextBox12 as the lower value and TextBox13 as the upper value,
            ' compared on NUMMONEDA as text.
            condiciones = condiciones + "AND M.NUMMONEDA >= '" + TextBox12.Text.Trim.Replace("'", "''") + "' " &
                                        "AND M.NUMMONEDA <= '" + TextBox13.Text.Trim.Replace("'", "''") + "' "
        End If
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length = 0 Then
            condiciones = condiciones + "AND M.NUMMONEDA >= '" + TextBox12.Text.Trim.Replace("'", "''") + "' "
        End If
        If TextBox12.Text.Trim.Length = 0 And TextBox13.Text.Trim.Length <> 0 Then
            condiciones = condiciones + "AND M.NUMMONEDA <= '" + TextBox13.Text.Trim.Replace("'", "''") + "' "
        End If

    End Sub
End Class
