' Builds a supplier payment sheet for bank transfers. Filters on supplier, supplier type, purchase
' date and invoice number select purchases, and a debit account, payment date and output folder
' complete the setup; the rows load into a grid, get ticked and are written to an .xlsx file.
' cmdMostrar runs Validaciones, then ArmarCondicion fills condiciones and parametrosCondicion,
' which CargarPago splices into its query. MakeTablePlanilla creates dtNew on the first load, and
' later loads append to it with a duplicate check. Button1 adds one invoice through
' Buscar_Factura, and Button2 exports the ticked dtNew rows and then calls limpiar.
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports SentInformes
Imports BD
Imports System.Data.SqlClient
Public Class PagoProveedoresBancos
    Dim SentInformes As New SentInformes.Informes
    Dim ann As New Funcion.Sistema()
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' SQL fragment of extra AND clauses that ArmarCondicion rebuilds and CargarPago appends
    ''' verbatim to its WHERE; it holds only parameter names, and the values travel in
    ''' parametrosCondicion.
    ''' </summary>
    Private condiciones As String = ""
    ''' <summary>
    ''' Decimal places handed to TxtMoneda when importes are formatted for rows appended to dtNew
    ''' and for rows copied for export.
    ''' </summary>
    Private canDecimales As Integer
    ''' <summary>
    ''' Number of ticked rows counted by Button2_Click; every exit path of that handler sets it back
    ''' to 0, so the next count starts fresh.
    ''' </summary>
    Dim contador As Integer = 0
    ''' <summary>
    ''' Result of BuscarFactura for the single purchase picked in Buscar_Factura.
    ''' </summary>
    Dim dtfac As New DataTable
    ''' <summary>
    ''' Working table behind the grid. MakeTablePlanilla replaces it on the first load, later loads
    ''' and single-invoice picks append to it, limpiar empties it, and Button2 exports its ticked
    ''' rows. The grid is bound to this same table, so ticks made in the grid are read back from its
    ''' VA AL TXT column.
    ''' </summary>
    Dim dtNew As New DataTable
    Dim dt_contador As New DataTable
    Dim orden As String = ""
    Dim ordenforma As String
    ''' <summary>
    ''' Shared result table: CargarPago and BuscarFactura each replace it with a new DataTable and
    ''' return it, so any earlier reference still points at the old rows.
    ''' </summary>
    Dim dt As New DataTable
    ''' <summary>
    ''' Connection, command, adapter and SQL text are fields reused by both query methods; each call
    ''' creates fresh instances and closes the connection in its Finally block.
    ''' </summary>
    Dim cnn As SqlConnection
    Dim cmd As SqlCommand
    Dim da As SqlDataAdapter
    Dim sql As String
    Dim ser As New ConnectionManager
    ''' <summary>
    ''' Maps each parameter name that condiciones may contain to its trimmed text value.
    ''' ArmarCondicion adds all eight entries on every call, even when their clause is not appended,
    ''' and SQL Server accepts parameters that the statement never references.
    ''' </summary>
    Private parametrosCondicion As New Dictionary(Of String, String)
    Private SimbolosMoneda As String

    ''' <summary>
    ''' Repaints the gradient and keeps the names of the chosen colours in Color1 and Color2, which
    ''' the Closing handler writes back to the XML settings.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of the plain background; the empty Catch swallows any exception raised while
    ''' painting.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Drawing.Brush
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush wraps a GDI+ object, so it is released on every paint whether or not
            ' FillRectangle succeeded.
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is computed from ClientRectangle, so a size change forces a repaint that
    ''' recomputes it for the new size.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads the add entries under configuration/Usuario in ElriVo.xml, in the folder of the
    ''' running assembly, and applies the three keys used by this form. RangoResumenFacturas with
    ''' value 1 maximises the window, and any other value leaves it normal. The two colour keys go
    ''' through LeerColor into the gradient pickers. Nothing here catches errors, so a missing file
    ''' or a missing Usuario node makes the Load handler throw.
    ''' </summary>
    Public Sub Configuraciones()
        Dim AssemblyObj As Assembly = Assembly.GetExecutingAssembly
        Dim AssemblyBase As String = AssemblyObj.Location
        Dim sAssemblyDirectoryName As String
        sAssemblyDirectoryName = AssemblyBase
        sAssemblyDirectoryName = System.IO.Path.GetDirectoryName(AssemblyBase)
        ' The settings file sits next to the assembly rather than in a per-user folder, so every
        ' user of that installation reads and writes the same file.
        Dim ConfigFile As New FileInfo(sAssemblyDirectoryName & "\ElriVo.xml")
        Dim xmlconfig As XmlDocument = New XmlDocument()
        xmlconfig.Load(ConfigFile.FullName)
        Dim nodo As XmlNode
        ' Only add elements are considered; comments and other nodes inside Usuario have a
        ' different Name and are skipped.
        For Each nodo In xmlconfig("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    ' Example: value '1' gives Maximized, while '0', '' or any other text gives
                    ' Normal.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    Me.TopLeftColor.Color = LeerColor(CType((nodo.Attributes.GetNamedItem("value").Value.ToString), String))
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    Me.BottomRightColor.Color = LeerColor(CType((nodo.Attributes.GetNamedItem("value").Value.ToString), String))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones on close. It loads the same file and writes the window-state key
    ''' as 1 when maximised and 0 otherwise. It stores Color1 and Color2 in the colour keys and then
    ''' saves. Only keys already present in the file are updated; no entry is added.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim AssemblyObj As Assembly = Assembly.GetExecutingAssembly
        Dim AssemblyBase As String = AssemblyObj.Location
        Dim sAssemblyDirectoryName As String
        sAssemblyDirectoryName = AssemblyBase
        sAssemblyDirectoryName = System.IO.Path.GetDirectoryName(AssemblyBase)
        Dim ConfigFile As New FileInfo(sAssemblyDirectoryName & "\ElriVo.xml")
        Dim xmlconfig As XmlDocument = New XmlDocument()
        xmlconfig.Load(ConfigFile.FullName)
        Dim nodo As XmlNode
        For Each nodo In xmlconfig("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"

                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole file, keeping every other entry as it was loaded.
        xmlconfig.Save(ConfigFile.FullName)
    End Sub
    ''' <summary>
    ''' Closes the form when the character code is 27, the Escape key; Texto attaches it to the
    ''' form's KeyPress event.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tipo_asc As Short

        tipo_asc = Asc(e.KeyChar)
        If tipo_asc = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets captions, the default bank shown in TextBox14 and Label8, and the button tooltips. Load
    ''' runs it after limpiar, so these are the values shown when the form opens.
    ''' </summary>
    Sub Texto()
        'CARGA LOS TEXTOS DE LAS ETIQUETAS
        Label2.Text = "Desde Tipo Proveedor"
        Label1.Text = "Hasta Tipo Proveedor"
        Label16.Text = " Fecha de Pago"
        Label3.Text = "Desde Proveedor"
        Label4.Text = "Hasta Proveedor"
        GroupBox1.Text = "Tipo Pago"
        FlatRadioButton2.Text = "Cheque"
        FlatRadioButton3.Text = "Crédito"
        FlatRadioButton6.Text = "Guaranies"
        FlatRadioButton5.Text = "Dolares"
        FlatRadioButton4.Text = "Credito en Cta Itau"
        FlatRadioButton1.Text = "LBTR SIPAP Transf en tiempo real"
        ' Tag holds a CODBANCO value and Text the matching COD_BANCO_PROVEEDOR, the same pair that
        ' TextBox14_KeyPress fills from BANCO, so the form opens with this bank preselected.
        TextBox14.Tag = 7
        TextBox14.Text = "17"
        Label8.Text = "ITAU"
        'CARGA LOS MSJES DE LOS BOTONES
        Tool.SetToolTip(cmdMostrar, "Muestra el Informe")
        Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")
        'CARGA LA FUNCION DE ESCURIDO cuando se presiona Esc
        AddHandler KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Resets every filter, the row count in TextBox10, the total in TxtMoneda2, the default bank,
    ''' the radio buttons and the loaded rows. It is also the last step of a confirmed export in
    ''' Button2_Click.
    ''' </summary>
    Sub limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox14.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        Fecha1.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        ' TextBox10 counts loaded rows and TxtMoneda2 sums their importes; both must restart at 0
        ' because the load routines add to whatever they already hold.
        TextBox10.Text = 0
        TextBox14.Tag = 7
        TextBox14.Text = "17"
        Label8.Text = "ITAU"
        TextBox10.Text = 0
        TxtMoneda2.Text = 0
        TextBox11.Text = ""
        TextBox12.Text = ""
        Label7.Text = ""
        Label17.Text = ""
        Label5.Text = ""
        Label6.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        TextBox2.Focus()
        ' Defaults: Cheque regime, the first transfer type (TipoEnvio 'C') and the first currency
        ' (moneda 0).
        FlatRadioButton2.Checked = True
        FlatRadioButton4.Checked = True
        FlatRadioButton6.Checked = True
        ' Clear removes the rows but keeps dtNew's columns. With no rows left, the next load goes
        ' through MakeTablePlanilla, which builds and binds a fresh table.
        dtNew.Clear()
        DataGridView1.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Selects the whole text and focuses the box so the user can overtype a rejected value;
    ''' Validaciones calls it on the field it complains about.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    ''' <summary>
    ''' AsignarEventos runs first, then limpiar and Texto set the defaults, and Configuraciones runs
    ''' last to apply the saved window state and colours.
    ''' </summary>
    Private Sub RangoDocIngresadosProv_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        limpiar()
        Texto()
        Configuraciones()
        TextBox3.Focus()

    End Sub

    ''' <summary>
    ''' ArmarCondicion must run before InfomeDocumentosIngresados, because CargarPago reads the
    ''' condiciones and parametrosCondicion it leaves behind; when Validaciones fails, nothing is
    ''' queried.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            InfomeDocumentosIngresados()
        End If
    End Sub

    ''' <summary>
    ''' Re-enables cmdMostrar, which InfomeDocumentosIngresados disables after each load.
    ''' </summary>
    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
        cmdMostrar.Enabled = True
    End Sub

    ''' <summary>
    ''' Filters keystrokes for the supplier-from box. Characters outside Cadena are swallowed and
    ''' Enter moves to TextBox4. A '*' opens the supplier search and fills TextBox3 with the chosen
    ''' NUMPROVEEDOR and Label7 with the name, and a search with no selection clears both.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        ' Allowed set: letters including ñ and accented vowels, digits, / & # @, space, '*',
        ' backspace and carriage return. Backspace must be listed or the user could not delete.
        Cadena = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " *"
        ' InStr returns 0 when the character is not in Cadena; tipo_asc = 0 then marks the key for
        ' suppression at the end.
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox4.Focus()
            End If
        End If

        ' Code 42 is '*'. It opens the search instead of being typed, so tipo_asc is set to 0
        ' afterwards and the key is swallowed.
        If tipo_asc = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            ' A Campo_clave_tablas of 0 is treated as no selection.
            If Campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label7.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EMPCODIGO)
                Label7.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EMPCODIGO)
            End If
            tipo_asc = 0
        End If

        ' Setting Handled stops the TextBox from inserting the character.
        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens BuscarCodigo after publishing the table and column names through shared variables. It
    ''' returns the chosen code in Campo_clave_tablas, which stays 0 unless the dialog closes with
    ''' OK.
    ''' </summary>
    Sub Buscar(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0)
        Dim frm As New BuscarCodigo
        Dim func As New Funcion.Funcion
        Campo_clave_tablas = 0
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        frm.Text = nombre_tabla
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim fu As Parametros
            fu = frm.ResultadoBusqueda
            Campo_clave_tablas = fu.CodBuscar
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Same filtering as TextBox3_KeyPress for the supplier-to box, with Enter moving on to Fecha1
    ''' and results written to TextBox4 and Label17.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " *"
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                Fecha1.Focus()
            End If
        End If
        If tipo_asc = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Label17.Text = ""
            Else
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EMPCODIGO)
                Label17.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EMPCODIGO)
            End If
            tipo_asc = 0
        End If

        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to TextBox2, and '*' shows Fecha1's own Mensaje text instead of opening a
    ''' search; other keys are left to the date control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        If tipo_asc = 13 Then
            TextBox2.Focus()
        End If
        If tipo_asc = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus to cmdMostrar; tipo_asc is 0 only for a NUL character, so no other key is
    ''' suppressed.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        If tipo_asc = 13 Then
            cmdMostrar.Focus()
        End If

        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down arrows step through the fields in a fixed order. Each KeyDown handler holds one
    ''' link of that order, so changing the order means editing the neighbouring handlers too.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()

            Case Keys.Down
                TextBox8.Focus()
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

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()

            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' On leaving the box, a non-empty supplier number is checked against PROVEEDOR for the current
    ''' company. An unknown number is cleared with a message and focus returns to the box, while a
    ''' known one shows the name in Label7. An empty box just clears the label.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EMPCODIGO) = 0 Then
                Label7.Text = ""
                Mensaje("Proveedor no esta definido")
                TextBox3.Text = ""
                TextBox3.Focus()
            Else
                Label7.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EMPCODIGO)
            End If
        Else
            Label7.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same check as TextBox3_Validated for the supplier-to box, with the name shown in Label17.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EMPCODIGO) = 0 Then
                Label17.Text = ""
                Mensaje("Proveedor no esta definido")
                TextBox4.Text = ""
                TextBox4.Focus()
            Else
                Label17.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EMPCODIGO)

            End If
        Else
            Label17.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Shows the message the date control reports after validation.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub

    ''' <summary>
    ''' Returns False at the first failing rule, after showing a message and selecting a field; True
    ''' lets cmdMostrar build the conditions and query. The rules in order are supplier range,
    ''' supplier-type range, a debit account of 1 to 10 characters, a payment date not before today,
    ''' a file name, a folder, the purchase-date range and the invoice range. A range with only one
    ''' bound filled passes.
    ''' </summary>
    Function Validaciones()
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then ' Se validan los rangos
            ' Both bounds are compared as trimmed text, not as numbers.
            If TextBox3.Text.Trim > TextBox4.Text.Trim Then ' Si el campo desde es mayor al hasta
                Dim txtCampo As TextBox
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                txtCampo = TextBox4
                ' The textbox is passed ByRef and assigned back, which leaves the same control in
                ' place.
                SeleccionaTexto(txtCampo)
                TextBox4 = txtCampo
                Return False
            End If
        End If
        If TextBox2.Text.Trim.Length <> 0 And TextBox1.Text.Trim.Length <> 0 Then ' Se validan los rangos
            If TextBox2.Text.Trim > TextBox1.Text.Trim Then ' Si el campo desde es mayor al hasta
                Dim txtCampo As TextBox
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                txtCampo = TextBox1
                SeleccionaTexto(txtCampo)
                TextBox1 = txtCampo
                Return False
            End If
        End If
        ' The debit account becomes CTA. DEBITO in every loaded row, so it is mandatory.
        If TextBox5.Text.Trim.Length = 0 Then
            Dim txtCampo As TextBox
            Mensaje("Debe tener una cuenta a ser debitada. Favor Verifique....")
            txtCampo = TextBox5
            SeleccionaTexto(txtCampo)
            TextBox5 = txtCampo
            Return False
        Else
            ' Length is counted after trimming: 10 characters pass, and 11 are refused.
            If TextBox5.Text.Trim.Length > 10 Then
                Dim txtCampo As TextBox
                Mensaje("El numero de caracteres de la cuenta debe ser igual o menor a 10, Favor Verifique....")
                txtCampo = TextBox5
                SeleccionaTexto(txtCampo)
                TextBox5 = txtCampo
                Return False
            End If
        End If
        ' An empty date or one before today is refused, and today itself passes. This date becomes
        ' FECHA DE PAGO in every loaded row.
        If Fecha1.FechaCadena = "" OrElse Fecha1.FechaDate < Date.Today Then
            Dim txtCampo As TextBox
            Mensaje("Ingrese Fecha valida, Favor Verifique....")
            txtCampo = TextBox5
            SeleccionaTexto(txtCampo)
            TextBox5 = txtCampo
            Return False
        End If

        ' TextBox9 is the file name and TextBox8 the folder; Button2_Click joins them as
        ' folder\name.xlsx.
        If TextBox9.Text = "" Then
            Dim txtCampo As TextBox
            Mensaje("Ingrese Nombre para el Archivo Favor Verifique....")
            txtCampo = TextBox9
            SeleccionaTexto(txtCampo)
            TextBox9 = txtCampo
            Return False
        End If
        If TextBox8.Text = "" Then
            Dim txtCampo As TextBox
            Mensaje("Ingrese Direccion Favor Verifique....")
            txtCampo = TextBox8
            SeleccionaTexto(txtCampo)
            TextBox8 = txtCampo
            Return False
        End If

        ' Fecha3 is the lower bound and Fecha2 the upper, as ArmarCondicion binds them to
        ' @FechaDesde and @FechaHasta; equal dates pass.
        If Fecha3.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then ' Se validan los rangos
            If Fecha2.FechaDate < Fecha3.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        ' Invoice numbers are also compared as trimmed text.
        If TextBox11.Text.Trim.Length <> 0 And TextBox12.Text.Trim.Length <> 0 Then ' Se validan los rangos
            If TextBox11.Text.Trim > TextBox12.Text.Trim Then ' Si el campo desde es mayor al hasta
                Dim txtCampo As TextBox
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                txtCampo = TextBox11
                SeleccionaTexto(txtCampo)
                TextBox11 = txtCampo
                Return False
            End If
        End If
        Return True
    End Function

    Sub ArmarCondicion()
        condiciones = ""
        ' Clearing first matters because Dictionary.Add throws on a key that is already present,
        ' and this runs on every click.
        parametrosCondicion.Clear()
        parametrosCondicion.Add("@ProveedorDesde", (TextBox3.Text).Trim)
        parametrosCondicion.Add("@ProveedorHasta", (TextBox4.Text).Trim)
        parametrosCondicion.Add("@TipoDesde", (TextBox2.Text).Trim)
        parametrosCondicion.Add("@TipoHasta", (TextBox1.Text).Trim)
        ' If() turns a Nothing FechaCadena into '', so the dictionary holds no null value.
        parametrosCondicion.Add("@FechaDesde", If(Fecha3.FechaCadena, ""))
        parametrosCondicion.Add("@FechaHasta", If(Fecha2.FechaCadena, ""))
        parametrosCondicion.Add("@FacturaDesde", (TextBox11.Text).Trim)
        parametrosCondicion.Add("@FacturaHasta", (TextBox12.Text).Trim)
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then  ' Se validan los rangos
            condiciones = condiciones & " AND P.NUMPROVEEDOR >= @ProveedorDesde AND P.NUMPROVEEDOR <= @ProveedorHasta "
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then  ' Se validan los rangos
            condiciones = condiciones & " AND P.NUMPROVEEDOR >= @ProveedorDesde "
        End If
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then  ' Se validan los rangos
            condiciones = condiciones & " AND P.NUMPROVEEDOR <= @ProveedorHasta "
        End If
        If TextBox2.Text.Trim.Length <> 0 And TextBox1.Text.Trim.Length <> 0 Then  ' Se validan los rangos

            condiciones = condiciones & " AND tpr.NUMtipoproveedor >= @TipoDesde AND tpr.NUMtipoproveedor  <= @TipoHasta "
        End If
        If TextBox2.Text.Trim.Length <> 0 And TextBox1.Text.Trim.Length = 0 Then  ' Se validan los rangos

            condiciones = condiciones & " AND tpr.NUMtipoproveedor >= @TipoDesde "
        End If
        If TextBox2.Text.Trim.Length = 0 And TextBox1.Text.Trim.Length <> 0 Then  ' Se validan los rangos

            condiciones = condiciones & " AND tpr.NUMtipoproveedor <= @TipoHasta "
        End If
        If Fecha3.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then  ' Se validan los rangos
            ' BETWEEN includes both ends. The date strings are cast to DATETIME on the server, so
            ' their format must be one SQL Server can convert.
            condiciones = condiciones & " AND C.FECHACOMPRA BETWEEN CAST(@FechaDesde AS DATETIME) AND CAST(@FechaHasta AS DATETIME) "
        End If
        If Fecha3.FechaCadena <> "" And Fecha2.FechaCadena = "" Then  ' Se validan los rangos
            condiciones = condiciones & " AND C.FECHACOMPRA >= CAST(@FechaDesde AS DATETIME) "
        End If
        If Fecha3.FechaCadena = "" And Fecha2.FechaCadena <> "" Then  ' Se validan los rangos
            condiciones = condiciones & " AND C.FECHACOMPRA <= CAST(@FechaHasta AS DATETIME) "
        End If
        If TextBox11.Text.Trim.Length <> 0 And TextBox12.Text.Trim.Length <> 0 Then  ' Se validan los rangos
            condiciones = condiciones & " AND C.NUMCOMPRA >= @FacturaDesde AND C.NUMCOMPRA <= @FacturaHasta "
        End If
        If TextBox11.Text.Trim.Length <> 0 And TextBox12.Text.Trim.Length = 0 Then  ' Se validan los rangos
            condiciones = condiciones & " AND C.NUMCOMPRA >= @FacturaDesde "
        End If
        If TextBox11.Text.Trim.Length = 0 And TextBox12.Text.Trim.Length <> 0 Then  ' Se validan los rangos
            condiciones = condiciones & " AND C.NUMCOMPRA <= @FacturaHasta "
        End If
    End Sub

    ''' <summary>
    ''' Loads purchases for the current filters. It reads the radio buttons into codes and runs
    ''' CargarPago. When dtNew is empty, MakeTablePlanilla builds it; otherwise new rows are
    ''' appended and invoices already present are skipped. After a load, cmdMostrar stays disabled
    ''' until cmdLimpiar re-enables it.
    ''' </summary>
    Sub InfomeDocumentosIngresados()
        Dim tiporegimen As Char
        ' Cheque gives 'H' and Crédito gives 'C'; with neither checked, the Char keeps its default
        ' value.
        If (FlatRadioButton2.Checked = True) Then
            tiporegimen = "H" 'cheques
        ElseIf (FlatRadioButton3.Checked = True) Then
            tiporegimen = "C" 'credito
        End If
        Dim tipomoneda As Byte
        If (FlatRadioButton6.Checked = True) Then
            tipomoneda = 0
        ElseIf (FlatRadioButton5.Checked = True) Then
            tipomoneda = 1
        End If
        ' FlatRadioButton4 gives 'C' and FlatRadioButton1 gives 'L'; CargarPago writes this letter
        ' into the TIPO DE ENVIO column.
        Dim TipoEnvio As Char
        If (FlatRadioButton4.Checked = True) Then
            TipoEnvio = "C"
        ElseIf (FlatRadioButton1.Checked = True) Then
            TipoEnvio = "L"
        End If
        ' An empty result ends with a message and leaves dtNew and the totals unchanged.
        dt = CargarPago(TipoEnvio, tiporegimen, tipomoneda, TextBox14.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text, Fecha1.FechaCadena)
        If dt.Rows.Count > 0 Then

            If dtNew.Rows.Count > 0 Then
                Dim dtEstado As DataTable
                ' Clone copies only the columns, so the rows are copied one by one. The
                ' comparisons below then run against this snapshot, which rows appended during the
                ' loop do not change.
                dtEstado = dtNew.Clone
                For Each r1 As DataRow In dtNew.Rows
                    Dim r_r1 As DataRow = dtEstado.NewRow
                    r_r1.ItemArray = r1.ItemArray
                    dtEstado.Rows.Add(r_r1)
                Next

                Dim cant As Integer = 0
                ' For each fetched row, cant becomes 1 if any snapshot row has the same
                ' Número_de_Factura. A match shows a message and resets cant; otherwise the row is
                ' formatted and appended.
                For Each r As DataRow In dt.Rows
                    For Each r2 As DataRow In dtEstado.Rows
                        If r.Item("Número_de_Factura") = r2.Item("Número_de_Factura") Then
                            cant = 1
                        End If
                    Next
                    If cant = 0 Then
                        ' TxtMoneda formats the importe with canDecimales decimals, and its Text
                        ' is both what the grid shows and what is summed.
                        Dim obj As New TxtMoneda.TxtMoneda
                        obj.TxtMonedaDecimales = canDecimales
                        obj.TextoSQL(CDec(r.Item("IMPORTE DEBITO")))

                        ' inx - 1 is the index of the row just added, so every column write below
                        ' targets the new last row.
                        Dim inx As Integer = dtNew.Rows.Count + 1
                        Dim Rabm As DataRow
                        Rabm = dtNew.NewRow
                        dtNew.Rows.Add(Rabm)
                        dtNew.Rows(inx - 1)("VA AL TXT") = False
                        dtNew.Rows(inx - 1)("COD.DE SERVICIO") = r.Item("COD.DE SERVICIO")
                        dtNew.Rows(inx - 1)("CTA. DEBITO") = r.Item("CTA. DEBITO")
                        dtNew.Rows(inx - 1)("IMPORTE DEBITO") = obj.Text
                        dtNew.Rows(inx - 1)("BANCO BENEFICIARIO") = r.Item("BANCO BENEFICIARIO")
                        dtNew.Rows(inx - 1)("TIPO DE ENVIO") = r.Item("TIPO DE ENVIO")
                        dtNew.Rows(inx - 1)("NRO DE CTA CREDITO") = r.Item("NRO DE CTA CREDITO")
                        dtNew.Rows(inx - 1)("NRO. REFERENCIA CAMBIOS") = r.Item("NRO. REFERENCIA CAMBIOS")
                        dtNew.Rows(inx - 1)("TIPO DE CAMBIO") = r.Item("TIPO DE CAMBIO")
                        dtNew.Rows(inx - 1)("BENEFICIARIO") = r.Item("BENEFICIARIO")
                        dtNew.Rows(inx - 1)("TIPO DE DOC.") = r.Item("TIPO DE DOC.")
                        dtNew.Rows(inx - 1)("NRO. DOC.") = r.Item("NRO. DOC.")
                        dtNew.Rows(inx - 1)("MONEDA") = r.Item("MONEDA")
                        dtNew.Rows(inx - 1)("FECHA DE PAGO") = r.Item("FECHA DE PAGO")
                        dtNew.Rows(inx - 1)("Referencia") = r.Item("Referencia")
                        ' Running count and total: with TxtMoneda2 at 1500 and a new importe of
                        ' 250.5, the total becomes 1750.5, shown with TxtMoneda2's own formatting.
                        TextBox10.Text = CInt(TextBox10.Text) + 1
                        TxtMoneda2.TextoSQL(CDec(TxtMoneda2.Text) + CDbl(obj.Text))
                    Else
                        MsgBox("La factura ya se encuentra en el detalle ")
                        cant = 0
                    End If

                Next
                ' Disabling cmdMostrar prevents the same query from running again until cmdLimpiar
                ' is pressed.
                cmdMostrar.Enabled = False

            Else
                dtNew = MakeTablePlanilla(dt)
                cmdMostrar.Enabled = False
            End If
        Else
            Mensaje("No se encuentran Facturas a ser cargadas")
        End If
        ' Checking FlatCheckBox1 runs its handler, which ticks VA AL TXT on every grid row; the
        ' handler fires only if the box was unchecked before.
        FlatCheckBox1.Checked = True
    End Sub
    ''' <summary>
    ''' Creates a new table with fourteen columns in grid order and copies every row of dtPlanilla
    ''' into it, with VA AL TXT False and IMPORTE DEBITO formatted by TxtMoneda. Each row adds to
    ''' the running count and total. The grid is then bound to the table, which is returned; callers
    ''' store it in dtNew, so the grid and dtNew share one table.
    ''' </summary>
    Public Function MakeTablePlanilla(ByVal dtPlanilla As DataTable) As DataTable
        Dim returnTable As DataTable = New DataTable()
        Dim rowIDsUsed As ArrayList = New ArrayList()


        ' Only this first column is Boolean, which makes the grid show it as a checkbox; all the
        ' others are strings, the importe included.
        Dim col1 As DataColumn = New DataColumn("VA AL TXT", GetType(System.Boolean))
        returnTable.Columns.Add(col1)

        Dim col2 As DataColumn = New DataColumn("COD.DE SERVICIO", GetType(System.String))
        returnTable.Columns.Add(col2)

        Dim col3 As DataColumn = New DataColumn("CTA. DEBITO", GetType(System.String))
        returnTable.Columns.Add(col3)


        Dim col4 As DataColumn = New DataColumn("IMPORTE DEBITO", GetType(System.String))
        returnTable.Columns.Add(col4)


        Dim col5 As DataColumn = New DataColumn("BANCO BENEFICIARIO", GetType(System.String))
        returnTable.Columns.Add(col5)

        Dim col6 As DataColumn = New DataColumn("TIPO DE ENVIO", GetType(System.String))
        returnTable.Columns.Add(col6)

        Dim col7 As DataColumn = New DataColumn("NRO DE CTA CREDITO", GetType(System.String))
        returnTable.Columns.Add(col7)

        Dim col8 As DataColumn = New DataColumn("NRO. REFERENCIA CAMBIOS", GetType(System.String))
        returnTable.Columns.Add(col8)

        Dim col9 As DataColumn = New DataColumn("TIPO DE CAMBIO", GetType(System.String))
        returnTable.Columns.Add(col9)

        Dim col10 As DataColumn = New DataColumn("BENEFICIARIO", GetType(System.String))
        returnTable.Columns.Add(col10)

        Dim col11 As DataColumn = New DataColumn("TIPO DE DOC.", GetType(System.String))
        returnTable.Columns.Add(col11)

        Dim col12 As DataColumn = New DataColumn("NRO. DE DOC.", GetType(System.String))
        returnTable.Columns.Add(col12)

        Dim col13 As DataColumn = New DataColumn("MONEDA", GetType(System.String))
        returnTable.Columns.Add(col13)

        Dim col14 As DataColumn = New DataColumn("FECHA DE PAGO", GetType(System.String))
        returnTable.Columns.Add(col14)

        ' One formatter is reused for all rows, with decimals taken from
        ' Principal.CANDECIMALESIMPORTE.
        Dim obj As New TxtMoneda.TxtMoneda
        obj.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE


        For Each n As DataRow In dtPlanilla.Rows

            Dim r_u As DataRow = returnTable.NewRow

            r_u("VA AL TXT") = False
            r_u("COD.DE SERVICIO") = n.Item("COD.DE SERVICIO")
            r_u("CTA. DEBITO") = n.Item("CTA. DEBITO")
            ' The importe is passed as text; the CONVERT in the query has already rounded it to
            ' two decimals.
            obj.TextoSQL(CStr(n.Item("IMPORTE DEBITO")))
            r_u("IMPORTE DEBITO") = obj.Text
            r_u("BANCO BENEFICIARIO") = n.Item("BANCO BENEFICIARIO")
            r_u("TIPO DE ENVIO") = n.Item("TIPO DE ENVIO")
            r_u("NRO DE CTA CREDITO") = n.Item("NRO DE CTA CREDITO")
            r_u("NRO. REFERENCIA CAMBIOS") = n.Item("NRO. REFERENCIA CAMBIOS")
            r_u("TIPO DE CAMBIO") = n.Item("TIPO DE CAMBIO")
            r_u("BENEFICIARIO") = n.Item("BENEFICIARIO")
            r_u("TIPO DE DOC.") = n.Item("TIPO DE DOC.")
            r_u("NRO. DE DOC.") = n.Item("NRO. DE DOC.")
            r_u("MONEDA") = n.Item("MONEDA")
            r_u("FECHA DE PAGO") = n.Item("FECHA DE PAGO")
            ' Same running count and total as the append paths, so TextBox10 and TxtMoneda2 cover
            ' rows from every source.
            TextBox10.Text = CInt(TextBox10.Text) + 1
            TxtMoneda2.TextoSQL(CDec(TxtMoneda2.Text) + CDbl(obj.Text))

            returnTable.Rows.Add(r_u)
        Next
        ' Binding here is what makes the table visible; the append paths add to dtNew and rely on
        ' this binding.
        DataGridView1.DataSource = returnTable
        Return returnTable
    End Function
    Public Function CargarPago(ByVal TipoEnvio As Char, ByVal compra As Char, ByVal Moneda As Byte, ByVal Banco As String, ByVal cuenta As String, ByVal Observacion As String, ByVal Referencia As String, ByVal Fecha As String) As DataTable
        dt = New DataTable
        dt.Rows.Clear()
        cnn = New SqlConnection
        ' ser.Abrir supplies the connection, replacing the SqlConnection created on the line
        ' before.
        cnn = ser.Abrir()
        sql = ""
        sql = ""
        ' Columns: a fixed service code, and the debit account plus one trailing space.
        ' TOTALCOMPRA is rounded to two decimals, so 1234.567 gives 1234.57. The supplier bank's
        ' COD_BANCO_PROVEEDOR follows, then the supplier's largest default NUMCUENTA in the
        ' purchase currency, converted to a number ('000123' gives 123, and 0 when none exists).
        ' Name, document type and document number are cut to 50 and 10 characters. MONEDA maps
        ' CODMONEDA 1 to 0 and 2 to 1, and the trailing columns are empty placeholders.
        sql = "Select '11' as 'COD.DE SERVICIO', @Cuenta + ' '  as 'CTA. DEBITO'" & _
   ", CONVERT(numeric(15,2), C.TOTALCOMPRA) AS 'IMPORTE DEBITO', B.COD_BANCO_PROVEEDOR as 'BANCO BENEFICIARIO',  " & vbCrLf & _
" '" & TipoEnvio & "' as 'TIPO DE ENVIO', (Select CASE WHEN C.CODMONEDA = 1 THEN ISNULL((select CONVERT(numeric(15,0),LTRIM(RTRIM(max(NUMCUENTA)))) from CUENTABANCARIAPROVEEDOR WHERE CODPROVEEDOR = C.CODPROVEEDOR AND CODMONEDA = 1 AND PORDEFECTO = 1),0) " & vbCrLf & _
" WHEN C.CODMONEDA = 2 THEN ISNULL((select CONVERT(numeric(15,0),LTRIM(RTRIM(max(NUMCUENTA)))) from CUENTABANCARIAPROVEEDOR WHERE CODPROVEEDOR = C.CODPROVEEDOR AND CODMONEDA = 2 AND PORDEFECTO = 1),0) " & vbCrLf & _
"END) AS 'NRO DE CTA CREDITO', '' AS 'NRO. REFERENCIA CAMBIOS', '' AS 'TIPO DE CAMBIO', substring(LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)), 1, 50) AS 'BENEFICIARIO', " & vbCrLf & _
"(case when P.CODIDENTIFICACION = 11 and P.RUC <> ''  then substring(LTRIM(RTRIM(5)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION = 12 and P.NUMCEDULA <> ''  then substring(LTRIM(RTRIM(1)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION = 13 and P.NUMCEDULA <> ''  then substring(LTRIM(RTRIM(4)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION = 2 and P.NUMCEDULA <> ''  then substring(LTRIM(RTRIM(2)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION = 7 and P.NUMCEDULA <> ''  then substring(LTRIM(RTRIM(7)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION IS NULL or  P.CODIDENTIFICACION not in(13,12,11,2,7) then (Case when P.RUC <> '' then substring(LTRIM(RTRIM(11)),1,10)" & vbCrLf & _
"                    when P.RUC = ''  then substring(LTRIM(RTRIM(12)),1,10) end)  end) as 'TIPO DE DOC.'," & vbCrLf & _
" (case when P.CODIDENTIFICACION = 11 and P.RUC <> ''  then substring(LTRIM(RTRIM(P.RUC)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION = 12 and P.NUMCEDULA <> '' then substring(LTRIM(RTRIM(P.NUMCEDULA)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION = 13 and P.NUMCEDULA <> '' then substring(LTRIM(RTRIM(P.NUMCEDULA)),1,10)" & vbCrLf & _
"  when P.CODIDENTIFICACION = 2 and P.NUMCEDULA <> ''  then substring(LTRIM(RTRIM(P.NUMCEDULA)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION = 7 and P.NUMCEDULA <> ''  then substring(LTRIM(RTRIM(P.NUMCEDULA)),1,10)" & vbCrLf & _
" when P.CODIDENTIFICACION IS NULL or  P.CODIDENTIFICACION not in(13,12,11,2,7) then (Case when P.RUC <> '' then substring(LTRIM(RTRIM(P.RUC)),1,10)" & vbCrLf & _
"                    when P.RUC = ''  then substring(LTRIM(RTRIM(P.NUMCEDULA)),1,10) end) end) as 'NRO. DE DOC.'," & vbCrLf & _
" (case when C.CODMONEDA = 1 then 0 when C.CODMONEDA = 2 then 1 end) AS MONEDA, @Fecha AS 'FECHA DE PAGO'  " & vbCrLf & _
", '' AS 'NRO DE FACTURA', '' AS 'CIUDAD DEL BENEF.', '' AS 'Pais Beneficiario'," & vbCrLf & _
" '' AS 'CONCEPTO MOTIVO', '' AS 'REFERENCIA EMPRESA', '' AS 'NRO DE DOC. COBRADOR', '' AS 'NOMBRE COBRADOR', " & _
"'' AS 'NOTIFICACION MAIL', '' AS 'NOTIFICACION SMS', '' AS 'MENSAJE AL BENEFICIARIO'," & vbCrLf & _
" '' AS 'Banco Intermediario (SWIFT)' " & vbCrLf & _
" FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR" & vbCrLf & _
" inner join CUENTABANCARIAPROVEEDOR CP on CP.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
" LEFT JOIN TIPOPROVEEDOR TPR ON TPR.CODTIPOPROVEEDOR = P.CODTIPOPROVEEDOR " & vbCrLf & _
" inner join BANCO B on B.CODBANCO = CP.CODBANCO " & vbCrLf & _
" WHERE C.CODEMPRESA = " & EMPCODIGO & " AND CP.PORDEFECTO = 1 and cp.CODMONEDA = c.CODMONEDA AND (cp.CODMONEDA = 1 or cp.CODMONEDA = 2)" & condiciones & " ORDER BY P.APELLIDO"
        ' Rows come only from purchases of EMPCODIGO whose supplier has a default account
        ' (PORDEFECTO = 1) in the purchase's currency, which must be 1 or 2. The LEFT JOIN lets
        ' suppliers without a type pass. TIPO DE DOC. and NRO. DE DOC. follow CODIDENTIFICACION:
        ' listed codes use RUC or NUMCEDULA when that field is filled, and a null or unlisted code
        ' uses RUC when filled, otherwise NUMCEDULA. Rows come out ordered by APELLIDO.
        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            ' CommandTimeout is measured in seconds.
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            ' If() turns Nothing into '', because a parameter added with a null value is treated
            ' as not supplied and the command fails.
            cmd.Parameters.AddWithValue("@Cuenta", If(cuenta, ""))
            cmd.Parameters.AddWithValue("@Fecha", If(Fecha, ""))
            ' All eight condition parameters are added, covering every @ name that condiciones can
            ' contain.
            For Each parametro As KeyValuePair(Of String, String) In parametrosCondicion
                cmd.Parameters.AddWithValue(parametro.Key, parametro.Value)
            Next
            da = New SqlDataAdapter(cmd)
            ' Fill uses the connection that is already open and leaves it open, which is why it is
            ' closed right after and again in Finally.
            da.Fill(dt)
            cnn.Close()
        Catch ex As Exception
            ' The full exception text is shown to the user and then swallowed; the caller receives
            ' dt with whatever rows it holds.
            MsgBox(ex.ToString)
        Finally
            ' Close on a closed SqlConnection does nothing, so calling it after the Close in the
            ' Try block raises no error.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Resolves the supplier-type-to number in TextBox1 to its CODTIPOPROVEEDOR in Tag, where 0
    ''' means not found. When found, it shows DESTIPOPROVEEDOR in Label6 and rewrites Text with
    ''' NUMTIPOPROVEEDOR as stored in the table. An empty box resets Tag to 0.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim <> "" Then
            TextBox1.Tag = funcion.Validar_Tabla("CODTIPOPROVEEDOR", "TIPOPROVEEDOR", "NUMTIPOPROVEEDOR", TextBox1.Text, EMPCODIGO)
            If TextBox1.Tag = 0 Then
                Mensaje("Codigo No Existe!!!")
                TextBox1.Text = ""
                Label6.Text = ""
                TextBox1.Focus()
            Else
                Label6.Text = funcion.Descripcion_Tabla("DESTIPOPROVEEDOR", "TIPOPROVEEDOR", "CODTIPOPROVEEDOR", TextBox1.Tag, EMPCODIGO)
                TextBox1.Text = funcion.Descripcion_Tabla("NUMTIPOPROVEEDOR", "TIPOPROVEEDOR", "CODTIPOPROVEEDOR", TextBox1.Tag, EMPCODIGO)
            End If
        Else
            Label6.Text = ""
            TextBox1.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' Filters keys against the shared StringCadena; Enter moves to TextBox5 and '*' opens the
    ''' supplier-type search. A search with no selection leaves the box unchanged, whereas the
    ''' supplier boxes clear themselves in that case.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox5.Focus()
            End If
        End If
        If tipo_asc = 42 Then
            Buscar_Tabla("TIPOPROVEEDOR", "DESTIPOPROVEEDOR", "CODTIPOPROVEEDOR", "NUMTIPOPROVEEDOR", "Buscar Tipo Proveedor", " CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
            If Not (Campo_clave_tablas = 0) Then
                TextBox1.Tag = Campo_clave_tablas
                ' The search returns code, number and description together, so no extra lookup is
                ' needed here.
                TextBox1.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas
            End If
            tipo_asc = 0
        End If
        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same as TextBox1_KeyPress for the supplier-type-from box, with Enter moving to TextBox1 and
    ''' the description shown in Label5.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox1.Focus()
            End If
        End If
        If tipo_asc = 42 Then
            Buscar_Tabla("TIPOPROVEEDOR", "DESTIPOPROVEEDOR", "CODTIPOPROVEEDOR", "NUMTIPOPROVEEDOR", "Buscar Tipo Proveedor", " CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
            If Not (Campo_clave_tablas = 0) Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label5.Text = Campo_descripcion_tablas
            End If
            tipo_asc = 0
        End If
        If tipo_asc = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TextBox14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged

    End Sub

    ''' <summary>
    ''' Same resolution as TextBox1_Validated for the supplier-type-from box, with the description
    ''' shown in Label5.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim <> "" Then
            TextBox2.Tag = funcion.Validar_Tabla("CODTIPOPROVEEDOR", "TIPOPROVEEDOR", "NUMTIPOPROVEEDOR", TextBox2.Text, EMPCODIGO)
            If TextBox2.Tag = 0 Then
                Mensaje("Codigo No Existe!!!")
                TextBox2.Text = ""
                Label5.Text = ""
                TextBox2.Focus()
            Else
                Label5.Text = funcion.Descripcion_Tabla("DESTIPOPROVEEDOR", "TIPOPROVEEDOR", "CODTIPOPROVEEDOR", TextBox2.Tag, EMPCODIGO)
                TextBox2.Text = funcion.Descripcion_Tabla("NUMTIPOPROVEEDOR", "TIPOPROVEEDOR", "CODTIPOPROVEEDOR", TextBox2.Tag, EMPCODIGO)
            End If
        Else
            Label5.Text = ""
            TextBox2.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' Bank box: keys are filtered by StringCadena and Enter moves to TextBox5, while '*' searches
    ''' BANCO. A pick stores CODBANCO in Tag, shows COD_BANCO_PROVEEDOR as text and DESBANCO in
    ''' Label8. A search with no selection clears all three, leaving no bank for the account search
    ''' in TextBox5.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = StringCadena
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox5.Focus()
            End If
        End If
        If tipo_asc = 42 Then
            Buscar_Tabla("BANCO", "DESBANCO", "CAST(CODBANCO AS VARCHAR(5))", "NUMBANCO", "Buscar Banco", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox14.Tag = 0
                TextBox14.Text = ""
                Label8.Text = ""
            Else
                TextBox14.Tag = Campo_clave_tablas
                TextBox14.Text = sentfuncion.Descripcion_Tabla("COD_BANCO_PROVEEDOR", "BANCO", "CODBANCO", Campo_clave_tablas, EMPCODIGO)
                Label8.Text = sentfuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", Campo_clave_tablas, EMPCODIGO)
            End If
            tipo_asc = 0
        End If

        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Looks up the CODBANCO for the typed COD_BANCO_PROVEEDOR and stores it in Tag, then shows the
    ''' message that validacion_codigo_tabla_dependiente returns for this box, its label and
    ''' cmdMostrar.
    ''' </summary>
    Private Sub TextBox14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
        TextBox14.Tag = sentfuncion.Validar_Tabla("CODBANCO", "BANCO", "COD_BANCO_PROVEEDOR", TextBox14.Text, EMPCODIGO)
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox14, Label8, "CODBANCO", "BANCO", "DESBANCO", "COD_BANCO_PROVEEDOR", EMPCODIGO))

    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()

            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()

            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Debit-account box: keys are filtered by StringCadena and Enter moves to TextBox6. A '*'
    ''' searches CUENTABANCARIA limited to the bank in TextBox14.Tag, so a bank must be chosen
    ''' first. The selection is read from Campo_numero_tablas, where '0' counts as no selection.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = StringCadena
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox6.Focus()
            End If
        End If
        If tipo_asc = 42 Then
            ' TextBox14.Tag is concatenated into the filter text; with the default Tag of 7 it
            ' reads 'CAST(CODBANCO AS VARCHAR(18)) = 7 AND CODEMPRESA = '.
            Buscar_Tabla("CUENTABANCARIA", "DESCRIPCION", "NUMCUENTA", "NUMCUENTA", "Buscar Cuenta", "CAST(CODBANCO AS VARCHAR(18)) = " & TextBox14.Tag & " AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_numero_tablas = "0" Then
                TextBox5.Tag = 0
                TextBox5.Text = ""
                Label9.Text = ""
            Else
                TextBox5.Tag = Campo_numero_tablas
                TextBox5.Text = sentfuncion.Descripcion_Tabla("NUMCUENTA", "CUENTABANCARIA", "NUMCUENTA", Campo_numero_tablas, EMPCODIGO)
                Label9.Text = sentfuncion.Descripcion_Tabla("DESCRIPCION", "CUENTABANCARIA", "NUMCUENTA", Campo_numero_tablas, EMPCODIGO)
            End If
            tipo_asc = 0
        End If

        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the output folder into TextBox8 and then moves on to Fecha3; a cancelled
    ''' dialog leaves TextBox8 unchanged.
    ''' </summary>
    Private Sub ButtonBrowse_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        Dim FOLDER_BROWSER As New FolderBrowserDialog
        If FOLDER_BROWSER.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox8.Text = FOLDER_BROWSER.SelectedPath
            Fecha3.Focus()
        End If
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()

            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = StringCadena
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox7.Focus()
            End If
        End If
        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = StringCadena
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox9.Focus()
            End If
        End If
        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()

            Case Keys.Down
                TextBox9.Focus()
        End Select
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()

            Case Keys.Down
                TextBox8.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' File-name box: Enter moves to the folder box TextBox8.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = StringCadena
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox8.Focus()
            End If
        End If
        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Folder box: Enter moves to ButtonBrowse, and the path can also be typed instead of browsed.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = StringCadena
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                ButtonBrowse.Focus()
            End If
        End If
        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()

            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Leaving the browse button moves focus to Fecha3, whatever control the user clicked or tabbed
    ''' to.
    ''' </summary>
    Private Sub ButtonBrowse_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Leave
        Fecha3.Focus()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()

            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub

    Private Sub Fecha3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha3.TextChanged

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
            Case Keys.Down
                Fecha2.Focus()
        End Select
    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    ''' <summary>
    ''' Enter moves from the purchase-date-from field to Fecha2, and characters outside StringCadena
    ''' are swallowed.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                Fecha2.Focus()
            End If
        End If
        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Adds one purchase picked from a search over COMPRAS joined to PROVEEDOR. When dtNew already
    ''' has rows, the first picked row whose Número_de_Factura matches a dtNew row stops the method
    ''' with a message. Otherwise each row is formatted and appended, and the running count and
    ''' total are updated. When dtNew is empty, MakeTablePlanilla builds it from the result.
    ''' </summary>
    Sub Buscar_Factura()
        Buscar_Tabla_Ultimo("COMPRAS C JOIN PROVEEDOR J ON J.CODPROVEEDOR = C.CODPROVEEDOR", " RTRIM(LTRIM(J.APELLIDO)) + ' ' + RTRIM(LTRIM(J.NOMBRE)) ", "C.CODCOMPRA", "C.NUMCOMPRA", _
               "Buscar FACTURA", " C.CODEMPRESA = ", "", "", "CONVERT(VARCHAR,C.FECHACOMPRA,103) ", "Fecha")
        ' A Campo_clave_tablas of 0 means the search closed without a choice; otherwise the
        ' purchase code goes to BuscarFactura.
        If Campo_clave_tablas = 0 Then Exit Sub Else dtfac = BuscarFactura(Campo_clave_tablas)
        If dtNew.Rows.Count > 0 Then
            If dtfac.Rows.Count > 0 Then
                For Each r As DataRow In dtfac.Rows
                    For Each r2 As DataRow In dtNew.Rows
                        If r.Item("Número_de_Factura") = r2.Item("Número_de_Factura") Then

                            MsgBox("Ya existe en el detalle ")
                            Exit Sub
                            'SE CARGA SOLO UNA FACTURA EN EL DETALLE.
                        End If
                    Next
                    Dim obj As New TxtMoneda.TxtMoneda
                    obj.TxtMonedaDecimales = canDecimales
                    obj.TextoSQL(CDec(r.Item("IMPORTE DEBITO")))

                    Dim inx As Integer = dtNew.Rows.Count + 1
                    Dim Rabm As DataRow
                    Rabm = dtNew.NewRow
                    dtNew.Rows.Add(Rabm)
                    dtNew.Rows(inx - 1)("VA AL TXT") = False
                    dtNew.Rows(inx - 1)("COD.DE SERVICIO") = r.Item("COD.DE SERVICIO")
                    dtNew.Rows(inx - 1)("CTA. DEBITO") = r.Item("CTA. DEBITO")
                    dtNew.Rows(inx - 1)("IMPORTE DEBITO") = obj.Text
                    dtNew.Rows(inx - 1)("BANCO BENEFICIARIO") = r.Item("BANCO BENEFICIARIO")
                    dtNew.Rows(inx - 1)("TIPO DE ENVIO") = r.Item("TIPO DE ENVIO")
                    dtNew.Rows(inx - 1)("NRO DE CTA CREDITO") = r.Item("NRO DE CTA CREDITO")
                    dtNew.Rows(inx - 1)("NRO. REFERENCIA CAMBIOS") = r.Item("NRO. REFERENCIA CAMBIOS")
                    dtNew.Rows(inx - 1)("TIPO DE CAMBIO") = r.Item("TIPO DE CAMBIO")
                    dtNew.Rows(inx - 1)("BENEFICIARIO") = r.Item("BENEFICIARIO")
                    dtNew.Rows(inx - 1)("TIPO DE DOC.") = r.Item("TIPO DE DOC.")
                    dtNew.Rows(inx - 1)("NRO. DOC.") = r.Item("NRO. DOC.")
                    dtNew.Rows(inx - 1)("MONEDA") = r.Item("MONEDA")
                    dtNew.Rows(inx - 1)("FECHA DE PAGO") = r.Item("FECHA DE PAGO")
                    dtNew.Rows(inx - 1)("Referencia") = r.Item("Referencia")
                    TextBox10.Text = CInt(TextBox10.Text) + 1
                    TxtMoneda2.TextoSQL(CDec(TxtMoneda2.Text) + CDbl(obj.Text))
                Next
            Else
                ' An empty result means the purchase did not pass the joins and bank filter in
                ' BuscarFactura, and this message tells the user so.
                MsgBox("El proveedor no tiene asignada una cuenta como predeterminado o no pertenece al banco Itau")
            End If

        Else
            ' With dtNew empty, the picked purchase becomes the first row of a new table bound to
            ' the grid.
            dtNew = MakeTablePlanilla(dtfac)
        End If
    End Sub

    ''' <summary>
    ''' Fetches the rows for one CODCOMPRA into the shared dt field. No rows come back unless the
    ''' supplier has a default account at a bank whose COD_BANCO_PROVEEDOR is 17. The currency and
    ''' regime codes from the radio buttons are written into the statement as literals, while the
    ''' account, date, bank, comment, reference and purchase code travel as parameters.
    ''' </summary>
    Function BuscarFactura(ByVal _consulta As String) As DataTable
        Dim moneda As Byte
        If (FlatRadioButton6.Checked = True) Then
            moneda = 0
        ElseIf (FlatRadioButton5.Checked = True) Then
            moneda = 1
        End If
        Dim tiporegimen As Char
        If (FlatRadioButton2.Checked = True) Then
            tiporegimen = "H" 'cheques
        ElseIf (FlatRadioButton3.Checked = True) Then
            tiporegimen = "C" 'credito
        End If
        dt = New DataTable
        dt.Rows.Clear()
        cnn = New SqlConnection
        cnn = ser.Abrir()
        sql = ""
        sql = ""
        ' Trimmed values are cut in the query: bank to 3 characters, comment and name to 50,
        ' reference to 15, invoice number to 20 and document to 10. Tipo_de_Factura maps
        ' MODALIDADPAGO 0 to 1 and 1 to 2, and any other value gives NULL. The document is RUC
        ' when filled, otherwise NUMCEDULA.
        sql = "Select @Cuenta + ' ' as CuentaDébito, CONVERT(numeric(15,2), C.TOTALCOMPRA) AS Monto_pago, CONVERT(numeric(15,0), 0 ) AS Monto_2do_pago, " & vbCrLf & _
   "CONVERT(numeric(10,0),LTRIM(RTRIM(CP.NUMCUENTA))) AS Cuenta_Crédito, substring(LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)), 1, 50) AS A_la_orden_de, " & vbCrLf & _
       "(case when P.RUC <> '' then substring(LTRIM(RTRIM(P.RUC)),1,10)" & vbCrLf & _
" when P.RUC = ''  then substring(LTRIM(RTRIM(P.NUMCEDULA)),1,10) end) as Número_documento, " & moneda & " AS MONEDA, @Fecha AS Fecha_de_pago, '" & tiporegimen & "' as Tipo_Pago, " & vbCrLf & _
    " (case when C.MODALIDADPAGO = 0 then 1 when C.MODALIDADPAGO = 1  then 2 end) as Tipo_de_Factura," & vbCrLf & _
    " substring(C.NUMCOMPRA,1,20) as Número_de_Factura, " & vbCrLf & _
    " substring(LTRIM(RTRIM(' ' + @Banco + ' ')),1,3) as Banco,  substring(LTRIM(RTRIM(@Comentario)),1,50) as Comentario, " & _
    " substring(LTRIM(RTRIM(@Referencia + ' ')),1,15) as Referencia" & vbCrLf & _
    " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR" & vbCrLf & _
   " inner join CUENTABANCARIAPROVEEDOR CP on CP.CODPROVEEDOR = P.CODPROVEEDOR LEFT JOIN TIPOPROVEEDOR TPR ON TPR.CODTIPOPROVEEDOR = P.CODTIPOPROVEEDOR " & vbCrLf & _
   " inner join BANCO B on B.CODBANCO = CP.CODBANCO " & vbCrLf & _
   " WHERE C.CODEMPRESA = " & EMPCODIGO & " AND CP.PORDEFECTO = 1  AND B.COD_BANCO_PROVEEDOR = 17 and CODCOMPRA = @CodCompra "
        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            ' The text boxes are read directly here, whereas CargarPago receives its values as
            ' arguments.
            cmd.Parameters.AddWithValue("@Cuenta", TextBox5.Text.Trim)
            cmd.Parameters.AddWithValue("@Fecha", If(Fecha1.FechaCadena, ""))
            cmd.Parameters.AddWithValue("@Banco", TextBox14.Text.Trim)
            cmd.Parameters.AddWithValue("@Comentario", TextBox6.Text.Trim)
            cmd.Parameters.AddWithValue("@Referencia", TextBox7.Text.Trim)
            cmd.Parameters.AddWithValue("@CodCompra", If(_consulta, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            cnn.Close()

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Ticking FlatCheckBox1 sets VA AL TXT on every grid row, and because the grid is bound to
    ''' dtNew, Button2 reads these ticks from dtNew. Unticking does nothing.
    ''' </summary>
    Private Sub FlatCheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox1.CheckedChanged
        If FlatCheckBox1.Checked Then
            Dim index As Integer = getIndex(DataGridView1, "Va al txt")
            For Each row As DataGridViewRow In DataGridView1.Rows
                row.Cells(index).Value = True
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the index of the first column whose HeaderText equals the given text exactly. When
    ''' none matches, the function ends without Return and VB yields the Integer default 0, the
    ''' first column.
    ''' </summary>
    Function getIndex(ByVal dt As DataGridView, ByVal HeaderText As String) As Integer
        For Index As Integer = 0 To dt.Columns.Count - 1
            If dt.Columns(Index).HeaderText = HeaderText Then
                Return Index
            End If
        Next
    End Function
    ''' <summary>
    ''' Unticks VA AL TXT on every row. Clearing CurrentCell first ends any edit in progress, so the
    ''' cell being edited is overwritten too.
    ''' </summary>
    Private Sub FlatCheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox2.CheckedChanged
        If FlatCheckBox2.Checked Then
            DataGridView1.CurrentCell = Nothing
            Dim index As Integer = getIndex(DataGridView1, "Va al txt")
            For Each row As DataGridViewRow In DataGridView1.Rows
                row.Cells(index).Value = False
            Next
        End If
    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub

    ''' <summary>
    ''' Down from the last date field goes back to TextBox3, the first supplier box.
    ''' </summary>
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter on the last date field moves straight to cmdMostrar.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                cmdMostrar.Focus()
            End If
        End If
        If tipo_asc = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged

    End Sub

    ''' <summary>
    ''' Enter on the browse button moves focus to Fecha3, and characters outside StringCadena are
    ''' swallowed.
    ''' </summary>
    Private Sub ButtonBrowse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ButtonBrowse.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                Fecha3.Focus()
            End If
        End If

        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A non-empty invoice-from number must exist in COMPRAS for the current company; otherwise it
    ''' is cleared with a message and focus returns. A valid number needs no display, so the Else
    ''' branches are empty.
    ''' </summary>
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        If TextBox11.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox11.Text, EMPCODIGO) = 0 Then
                Mensaje("Factura no encontrada")
                TextBox11.Text = ""
                TextBox11.Focus()
            Else
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Variant of the search helper that opens BuscadoresGrilla. It resets every shared result
    ''' variable and publishes the table and column names. The filter, grouping and up to four extra
    ''' columns with captions go to the form. On OK, the code, number, description and the four
    ''' extra values are copied back; otherwise all results stay 0.
    ''' </summary>
    Sub Buscar_Tabla_Ultimo(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "", Optional ByVal group_by As String = "", Optional ByVal having As String = "", Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "", Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "", Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "", Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "")
        Dim frm As New BuscadoresGrilla
        ' Resetting first lets callers test Campo_clave_tablas = 0 for a search that returned
        ' nothing.
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0

        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0

        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla

        frm.Titulo_Buscador = Titulo_Buscador
        frm.sentencia_where = sentencia_where
        frm.group_by = group_by
        frm.having = having
        frm.opCampo1 = opCampo1
        frm.opCampo2 = opCampo2
        frm.opCampo3 = opCampo3
        frm.opCampo4 = opCampo4
        frm.opCampo1Text = opCampo1Text
        frm.opCampo2Text = opCampo2Text
        frm.opCampo3Text = opCampo3Text
        frm.opCampo4Text = opCampo4Text

        ' ShowDialog blocks until the search form closes, so the results below are read only after
        ' the user has finished.
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim fu As Parametros
            fu = frm.ResultadoBusqueda
            Campo_clave_tablas = fu.CodigoBuscar
            Campo_numero_tablas = fu.NumeroBuscar
            Campo_descripcion_tablas = fu.DescripcionBuscar
            Campo1_clave = fu.Campo1
            Campo2_clave = fu.Campo2
            Campo3_clave = fu.Campo3
            Campo4_clave = fu.Campo4
        End If

        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Adds a single purchase to the sheet, as an alternative to the range load of cmdMostrar.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Buscar_Factura()
    End Sub

    ''' <summary>
    ''' Export: counts the ticked grid rows and sums their importes, then asks for confirmation. It
    ''' copies the ticked dtNew rows into a clone and writes them to folder\name.xlsx with the
    ''' listed columns. After a confirmed export limpiar resets the form, while a refusal or an
    ''' empty grid leaves the rows in place. contador is zeroed on every path.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim cont As Integer = 0
        Dim suma As New TxtMoneda.TxtMoneda
        suma.Text = 0
        If DataGridView1.Rows.Count > 0 Then
            For Each rr As DataGridViewRow In DataGridView1.Rows
                ' Column indexes are looked up by name, so they follow the columns if the grid
                ' order changes.
                Dim indice_Va_al_txt As Integer = DataGridView1.Columns.Item("VA AL TXT").Index
                Dim Indice_importe As Integer = DataGridView1.Columns.Item("IMPORTE DEBITO").Index
                ' Example: ticked rows of 1000 and 2500 give contador 2 and a suma of 3500 in the
                ' confirmation text.
                If Convert.ToBoolean(DataGridView1.Rows(cont).Cells(indice_Va_al_txt).Value) = True Then
                    suma.TextoSQL(CType(suma.Text, Decimal) + CType(DataGridView1.Rows(cont).Cells(Indice_importe).Value, Decimal))
                    contador = contador + 1

                End If
                cont = cont + 1
            Next
            Dim f As New frmMensaje
            f.lblMensaje.Text = "¿Se han seleccionado: " & contador & "  facturas,  la suma total es de : " & suma.Text & " desea continuar,?"
            f.ShowDialog()
            ' Only Yes continues; any other result resets contador and leaves the rows loaded.
            If f.DialogResult = Windows.Forms.DialogResult.Yes Then
                Dim dtMensajes As DataTable
                ' Clone gives the same columns without rows, and only rows with VA AL TXT True are
                ' copied into it.
                dtMensajes = dtNew.Clone

                For Each r2 As DataRow In dtNew.Rows
                    If r2.Item("VA AL TXT") = True Then
                        Dim obj As New TxtMoneda.TxtMoneda
                        Dim obj2 As New TxtMoneda.TxtMoneda
                        obj.TxtMonedaDecimales = canDecimales
                        obj2.TxtMonedaDecimales = canDecimales
                        ' Each exported importe is formatted again with canDecimales decimals.
                        obj.TextoSQL(CDec(r2.Item("IMPORTE DEBITO")))
                        Dim inx As Integer = dtMensajes.Rows.Count + 1
                        Dim Rabm As DataRow
                        Rabm = dtMensajes.NewRow
                        dtMensajes.Rows.Add(Rabm)
                        dtMensajes.Rows(inx - 1)("VA AL TXT") = True
                        dtMensajes.Rows(inx - 1)("COD.DE SERVICIO") = r2.Item("COD.DE SERVICIO")
                        dtMensajes.Rows(inx - 1)("CTA. DEBITO") = r2.Item("CTA. DEBITO")
                        dtMensajes.Rows(inx - 1)("IMPORTE DEBITO") = obj.Text
                        dtMensajes.Rows(inx - 1)("BANCO BENEFICIARIO") = r2.Item("BANCO BENEFICIARIO")
                        dtMensajes.Rows(inx - 1)("TIPO DE ENVIO") = r2.Item("TIPO DE ENVIO")
                        dtMensajes.Rows(inx - 1)("NRO DE CTA CREDITO") = r2.Item("NRO DE CTA CREDITO")
                        dtMensajes.Rows(inx - 1)("NRO. REFERENCIA CAMBIOS") = r2.Item("NRO. REFERENCIA CAMBIOS")
                        dtMensajes.Rows(inx - 1)("TIPO DE CAMBIO") = r2.Item("TIPO DE CAMBIO")
                        dtMensajes.Rows(inx - 1)("BENEFICIARIO") = r2.Item("BENEFICIARIO")
                        dtMensajes.Rows(inx - 1)("TIPO DE DOC.") = r2.Item("TIPO DE DOC.")
                        dtMensajes.Rows(inx - 1)("NRO. DE DOC.") = r2.Item("NRO. DE DOC.")
                        dtMensajes.Rows(inx - 1)("MONEDA") = r2.Item("MONEDA")
                        dtMensajes.Rows(inx - 1)("FECHA DE PAGO") = r2.Item("FECHA DE PAGO")
                    End If


                Next
                'Exporta la tabla a excel. (solo las facturas marcadas)
                Dim ruta As String = TextBox8.Text & "\" & TextBox9.Text & ".xlsx"
                ' This list is handed to DataTableToExcel with the filtered table and the path,
                ' and it names the columns taken from dtMensajes.
                Dim columnas As New List(Of String)({"COD.DE SERVICIO", "CTA. DEBITO", "IMPORTE DEBITO", "BANCO BENEFICIARIO", "TIPO DE ENVIO", "NRO DE CTA CREDITO", "NRO. REFERENCIA CAMBIOS", "TIPO DE CAMBIO", "BENEFICIARIO", "TIPO DE DOC.", "NRO DE CTA CREDITO", "NRO. REFERENCIA CAMBIOS", "TIPO DE CAMBIO", "BENEFICIARIO", "TIPO DE DOC.", "NRO. DOC.", "MONEDA", "FECHA DE PAGO"})
                Dim conversor As New ExcelConverter
                conversor.DataTableToExcel(dtMensajes, ruta, columnas)
                Mensaje("Se han exportado las planillas cargadas")
            Else
                contador = 0
                Exit Sub
            End If

        Else
            MsgBox("No se ha cargado facturas")
            contador = 0
            Exit Sub
        End If
        ' Reached only after a confirmed export; limpiar then clears the exported rows, count and
        ' total.
        contador = 0
        limpiar()

    End Sub

    ''' <summary>
    ''' Invoice-from box: same character filter as the supplier boxes, with Enter moving to
    ''' TextBox12 and '*' searching COMPRAS with the purchase date as description. A pick puts
    ''' NUMCOMPRA in the box and CODCOMPRA in Tag, and a search with no selection clears both.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " *"
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                TextBox12.Focus()
            End If
        End If
        If tipo_asc = 42 Then
            ' The filter text includes its own ORDER BY on the formatted purchase date,
            ' descending, and ends with the SQL comment marker '--'.
            Buscar_Tabla("COMPRAS", "CONVERT(NVARCHAR,FECHACOMPRA,103)", "CODCOMPRA", "NUMCOMPRA", "Buscar Factura",
                         "CODEMPRESA =1  ORDER BY CONVERT(NVARCHAR,FECHACOMPRA,103) DESC --", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox11.Tag = 0
                TextBox11.Text = ""
            Else
                TextBox11.Tag = Campo_clave_tablas
                TextBox11.Text = sentfuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, EMPCODIGO)
            End If
            tipo_asc = 0
        End If

        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same existence check as TextBox11_Validated for the invoice-to box.
    ''' </summary>
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox12.Text, EMPCODIGO) = 0 Then
                Mensaje("Factura no encontrada")
                TextBox12.Text = ""
                TextBox12.Focus()
            Else
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Invoice-to box: Enter moves to cmdMostrar and '*' opens the purchase search. The search is
    ''' limited to purchases whose supplier has at least one CUENTABANCARIAPROVEEDOR row with
    ''' CODBANCO = 7.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim tipo_asc As Short
        tipo_asc = Asc(e.KeyChar)
        Dim Cadena As Object
        Cadena = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " *"
        If InStr(Cadena, Chr(tipo_asc)) = 0 Then
            tipo_asc = 0
        Else
            If tipo_asc = 13 Then
                cmdMostrar.Focus()
            End If
        End If
        If tipo_asc = 42 Then
            Buscar_Tabla("COMPRAS", "CONVERT(NVARCHAR,FECHACOMPRA,103)", "CODCOMPRA C", "NUMCOMPRA", "Buscar Factura",
            " (SELECT COUNT(B.CODPROVEEDOR) FROM CUENTABANCARIAPROVEEDOR B WHERE B.CODPROVEEDOR = C.CODPROVEEDOR AND CODBANCO = 7)>0 AND CODEMPRESA = 1 ORDER BY CONVERT(NVARCHAR,FECHACOMPRA,103) DESC --", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox12.Tag = 0
                TextBox12.Text = ""
            Else
                TextBox12.Tag = Campo_clave_tablas
                TextBox12.Text = sentfuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, EMPCODIGO)
            End If
            tipo_asc = 0
        End If

        If tipo_asc = 0 Then
            e.Handled = True
        End If
    End Sub

End Class
