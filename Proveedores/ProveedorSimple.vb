' A Windows Forms dialog that registers a new supplier. It collects a code, business name, RUC,
' address, phone, stamp number, validity date, two ledger accounts and an exemption flag, checks
' them, and hands them to sentProveedor.InsertarSimple. On load it styles the controls and wires
' Escape to close, clears the fields, sets the captions and restores the window state saved in
' ElriVo.xml; closing writes that state back. Enter and the Up/Down arrows move focus along a
' fixed chain ending at cmdGrabar. Each account box keeps the chosen account key in its Tag, and
' Grabar will not save while either Tag is 0.
Imports System.Reflection
Imports System.Xml

Public Class ProveedorSimple

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Dim sentFuncion As New Funcion.Funcion
    Dim sentProveedor As New SentProiveedor.Proveedor
    ''' <summary>
    ''' Exemption flag passed to InsertarSimple: 1 when CheckBox1 is checked, otherwise 0. Grabar
    ''' sets it just before the account checks, so it reflects the checkbox at the moment of saving.
    ''' </summary>
    Dim esExento As Integer
    ''' <summary>
    ''' Repaints the whole form on every resize so the controls redraw at the new size.
    ''' </summary>
    Private Sub ProveedorSimple_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Reads the "Proveedor" entry under configuration/Usuario in ElriVo.xml. "1" maximizes, any
    ''' other value restores normal size, and a missing entry leaves the designer state. A missing
    ''' file or element throws.
    ''' </summary>
    Sub Configuraciones()
        Dim ruta As String = Assembly.GetExecutingAssembly.Location
        Dim directorio As String = System.IO.Path.GetDirectoryName(ruta)
        Dim CFG As New IO.FileInfo(directorio & "\ElriVo.xml")
        Dim docXML As New XmlDocument
        docXML.Load(CFG.FullName)

        Dim miembro As XmlNode
        ' The element indexers return the first "configuration" and "Usuario" elements. If several
        ' "add" entries carry the key "Proveedor", each one is applied in turn, so the last one
        ' decides the window state.
        For Each miembro In docXML("configuration")("Usuario")
            If miembro.Name = "add" Then
                If miembro.Attributes.GetNamedItem("key").Value = "Proveedor" Then
                    If miembro.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Mirrors Configuraciones: it finds the same "Proveedor" entry and stores "1" when the form is
    ''' maximized or "0" in any other state, including minimized. If no such entry exists, none is
    ''' added, but the file is still rewritten.
    ''' </summary>
    Private Sub DebitosProveedores_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ruta As String = Assembly.GetExecutingAssembly.Location
        Dim directorio As String = System.IO.Path.GetDirectoryName(ruta)
        Dim CFG As New IO.FileInfo(directorio & "\ElriVo.xml")
        Dim docXML As New XmlDocument
        docXML.Load(CFG.FullName)
        Dim miembro As XmlNode
        For Each miembro In docXML("configuration")("Usuario")
            If miembro.Name = "add" Then
                If miembro.Attributes.GetNamedItem("key").Value = "Proveedor" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        miembro.Attributes.GetNamedItem("value").Value = "1"
                    Else : miembro.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next
        ' The whole document is saved back to the same path. A read-only or locked file raises an
        ' exception while the form is closing.
        docXML.Save(CFG.FullName)
    End Sub

    ''' <summary>
    ''' Styles the direct children of elControl and hooks Escape handling onto them. Controls nested
    ''' inside a GroupBox or Panel are not visited, because there is no recursion. Controls are
    ''' matched by their exact runtime type name, so a subclass with a different name is left
    ''' unstyled.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim control As Control
        Dim sentFuncion As New Funcion.Funcion
        Dim TAM As Single
        Dim TAM1 As Single
        Dim TAM2 As Single
        Dim TAM3 As Single
        ' Each font size is a configured size plus a quarter point. For example, a TAMANO1 of "8"
        ' gives 8.25 pt for the text-entry controls and checkboxes.
        TAM = CDbl(Proveedores.Principal.TAMANO1) + 0.25
        TAM1 = CDbl(Proveedores.Principal.TAMANO2) + 0.25
        TAM2 = CDbl(Proveedores.Principal.TAMANO3) + 0.25
        TAM3 = CDbl(Proveedores.Principal.TAMANO4) + 0.25
        ' Every direct child gets Salir on KeyPress, in addition to any KeyPress handler the form
        ' declares for it. Both handlers run on each keystroke.
        For Each control In elControl.Controls
            AddHandler control.KeyPress, AddressOf Salir
            If control.GetType.Name = "TextBox" Or control.GetType.Name = "RadioButton" Or control.GetType.Name = "TxtConta" Or control.GetType.Name = "ComboBox" Or control.GetType.Name = "TxtMoneda" Then
                control.Font = New Font("Microsoft Sans Serif", TAM, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The CONCOLOR1 setting is split into red, green and blue through Funcion. Each
                ' part goes through a Byte conversion, so a component outside 0–255 throws instead
                ' of producing a color.
                control.ForeColor = Color.FromArgb(CType(CType(sentFuncion.ColorRed(Proveedores.Principal.CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Proveedores.Principal.CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Proveedores.Principal.CONCOLOR1), Byte), Integer))
            End If
            ' Labels, group boxes and panels use the second size and CONCOLOR2. Checkboxes use the
            ' first size with CONCOLOR4, and buttons use the third size with CONCOLOR3.
            If control.GetType.Name = "Label" Or control.GetType.Name = "GroupBox" Or control.GetType.Name = "Panel" Then
                control.Font = New Font("Microsoft Sans Serif", TAM1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(CType(sentFuncion.ColorRed(Proveedores.Principal.CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Proveedores.Principal.CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Proveedores.Principal.CONCOLOR2), Byte), Integer))
            End If
            If control.GetType.Name = "CheckBox" Then
                control.Font = New Font("Microsoft Sans Serif", TAM, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(CType(sentFuncion.ColorRed(Proveedores.Principal.CONCOLOR4), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Proveedores.Principal.CONCOLOR4), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Proveedores.Principal.CONCOLOR4), Byte), Integer))
            End If
            If control.GetType.Name = "Button" Then
                control.Font = New Font("Microsoft Sans Serif", TAM2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(CType(sentFuncion.ColorRed(Proveedores.Principal.CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Proveedores.Principal.CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Proveedores.Principal.CONCOLOR3), Byte), Integer))
            End If
        Next
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Character code 27 is Escape. Pressing it in any hooked control closes the form without
        ' saving.
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the form to an empty new-supplier state. The two account boxes are cleared through
    ''' their Reset property, their description labels (Label31 and Label17) are blanked, and the
    ''' validity date defaults to today in the short date format.
    ''' </summary>
    Sub limpiar()
        Me.TextBox1.Tag = 0
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.TxtConta1.Reset = True
        Me.TxtConta2.Reset = True
        Me.Label31.Text = ""
        Me.Label17.Text = ""
        Me.Fecha1.Text = Today.ToShortDateString
        Me.CheckBox1.Checked = False
    End Sub

    Private Sub Texto()
        Me.Label1.Text = "Código"
        Me.Label2.Text = "Razón Social"
        Me.Label3.Text = "RUC"
        Me.Label4.Text = "Dirección"
        Me.Label5.Text = "Teléfono"
        Me.Label6.Text = "Nro. Timbrado"
        Me.Label7.Text = "Fecha validez"
        Me.Label16.Text = "Cuenta Contable*"
        Me.Label15.Text = "Cta. Proveed. CH difer.*"
        Me.CheckBox1.Text = "Exento de Retención"
    End Sub

    ''' <summary>
    ''' The setup order is: style controls, clear fields, set captions, then apply the saved window
    ''' state. Focus then goes to the code box.
    ''' </summary>
    Private Sub DebitosProveedores_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)
        Call limpiar()
        Call Texto()
        Call Configuraciones()
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Builds today's date as two-digit day, two-digit month and four-digit year, separated by
    ''' slashes, from three separate reads of Now.
    ''' </summary>
    Private Function funFecha() As String
        Dim Fecha As String
        Fecha = Format(Now, "dd")
        Fecha = Fecha & "/" & Format(Now, "MM")
        Fecha = Fecha & "/" & Format(Now, "yyyy")
        funFecha = Fecha
    End Function

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()

    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Cancelar()

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: code, business name, first account, second account, then a
    ''' duplicate-code lookup. The first failure shows a message, moves focus to that field and
    ''' stops. Only a true result from InsertarSimple closes the form; on false the entered data
    ''' stays so the user can retry.
    ''' </summary>
    Private Sub Grabar()
        If Me.TextBox1.Text.Trim = "" Then
            MsgBox("Debe ingresar el Código de proveedor.", MsgBoxStyle.Critical, "ATENCIÓN")
            Me.TextBox1.Focus()
            Exit Sub
        End If
        If Me.TextBox2.Text.Trim = "" Then
            MsgBox("Debe ingresar la Razón Social del proveedor.", MsgBoxStyle.Critical, "ATENCIÓN")
            Me.TextBox2.Focus()
            Exit Sub
        End If
        If Me.CheckBox1.Checked Then
            esExento = 1
        Else : esExento = 0
        End If
        ' The Tag holds the account key chosen by search or by TxtConta1_Validated. A Tag of 0
        ' means no valid account is assigned.
        If Me.TxtConta1.Tag = 0 Then
            MsgBox("Debe asignar la cuenta contable correspondiente", MsgBoxStyle.Critical, "ATENCIÓN")
            Me.TxtConta1.Focus()
            Exit Sub
        End If
        If Me.TxtConta2.Tag = 0 Then
            MsgBox("Debe asignar la cuenta contable correspondiente", MsgBoxStyle.Critical, "ATENCIÓN")
            Me.TxtConta2.Focus()
            Exit Sub
        End If


        ' The duplicate-code lookup runs only while the save button's caption is exactly
        ' "&Grabar". With any other caption, the insert goes ahead without this check.
        If Me.cmdGrabar.Text = "&Grabar" Then
            ' Validar_Tabla is used throughout as a key lookup, where a result greater than 0
            ' means a matching row exists for this company. This repeats the check in
            ' TextBox1_Validated, in case the code was typed without leaving the box.
            If (sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox1.Text, Principal.EmpCodigo) > 0) Then
                Principal.Mensaje("Verifique... Codigo ya Existe", Nothing)
                Me.TextBox1.Focus()
                Exit Sub
            End If
        End If

        ' The date is converted from Fecha1.FechaCadena with CDate. Text that cannot be parsed as
        ' a date throws InvalidCastException before anything is inserted.
        If sentProveedor.InsertarSimple(Me.TextBox1.Text, Me.TextBox2.Text, Me.TextBox3.Text, Me.TextBox4.Text, Me.TextBox5.Text, Me.TextBox6.Text, CDate(Me.Fecha1.FechaCadena), Me.TxtConta1.Tag, Me.TxtConta2.Tag, esExento, Principal.UsuCodigo, Principal.EmpCodigo) = True Then
            MsgBox("Proveedor grabado correctamente.", MsgBoxStyle.Information, "PROVEEDOR NUEVO")
            Me.Close()
        Else
            MsgBox("No se ha registrado el proveedor.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "VERIFIQUE")
        End If
    End Sub

    ''' <summary>
    ''' Clears the fields, then closes the form without saving.
    ''' </summary>
    Private Sub Cancelar()
        Me.limpiar()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter (code 13) moves focus to the next field in the chain: TextBox1 → TextBox2 → … →
    ''' TextBox6 → Fecha1 → TxtConta1 → TxtConta2 → CheckBox1 → cmdGrabar. Only a NUL character is
    ''' marked handled, so every other key, Enter included, still reaches the control.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 13 Then
            Me.TextBox2.Focus()
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 13 Then
            Me.TextBox3.Focus()
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 13 Then
            Me.TextBox4.Focus()
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 13 Then
            Me.TextBox5.Focus()
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 13 Then
            Me.TextBox6.Focus()
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 13 Then
            Me.Fecha1.Focus()
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 13 Then
            Me.TxtConta1.Focus()
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' From the checkbox, Enter jumps straight to the save button, so a second Enter there triggers
    ''' the save.
    ''' </summary>
    Private Sub CheckBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox1.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If Key = 13 Then
            Me.cmdGrabar.Focus()
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Validated fires after focus has already left, so neither message keeps the user in the box.
    ''' A duplicate code is simply erased, and an empty code only produces a warning. Grabar rejects
    ''' an empty code again later.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If Me.TextBox1.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox1.Text.Trim, Principal.EmpCodigo) > 0 Then
                MsgBox("Ya existe un proveedor con ese código.", MsgBoxStyle.Information, "CÓDIGO EXISTENTE")
                Me.TextBox1.Text = ""
                Exit Sub
            End If
        Else
            MsgBox("Debe ingresar el código del Proveedor.", MsgBoxStyle.Exclamation, "ATENCIÓN")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The RUC is optional: an empty value skips the lookup and produces no message.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If Me.TextBox3.Text.Trim.Length > 0 Then
            ' Same lookup as the code check, on the RUC column. A hit clears the box.
            If sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "RUC", Me.TextBox3.Text.Trim, Principal.EmpCodigo) > 0 Then
                MsgBox("Ya existe un proveedor con ese RUC", MsgBoxStyle.Information, "RUC EXISTENTE")
                Me.TextBox3.Text = ""
                Exit Sub
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Up and Down walk the same chain as Enter, but in both directions. Up from the first field
    ''' goes to cmdCancelar. Setting Handled stops the control from also acting on the arrow key
    ''' itself.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.cmdCancelar.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TxtConta1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up from the checkbox returns to the second account box, and Down goes to the save button,
    ''' matching the Enter chain.
    ''' </summary>
    Private Sub CheckBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CheckBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtConta2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.cmdGrabar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtConta1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.TextChanged
    End Sub

    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TxtConta2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Only characters found in Principal.StringCadena reach the account box; every other keystroke
    ''' is swallowed. Enter and '*' (code 42) are acted on only if they are also in that set.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(Key)) = 0 Then
            Key = 0
        Else
            If Key = 13 Then
                Me.TxtConta2.Focus()
            End If
            If Key = 42 Then
                ' '*' opens a search limited to accounts with ASENTABLE = 1 in the current
                ' company. A nonzero returned key fills the Tag, the displayed number and the
                ' description label. The '*' itself is then swallowed so it never appears in the
                ' box.
                MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                    Me.TxtConta1.Tag = MdBuscador.Campo_clave_tablas
                    Me.TxtConta1.SetText(MdBuscador.Campo_numero_tablas)
                    Me.Label31.Text = MdBuscador.Campo_descripcion_tablas
                End If
                Key = 0
            End If

        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the Tag from the account number shown in the box each time focus leaves it, so a
    ''' key set by the '*' search is looked up again here. This lookup does not apply the ASENTABLE
    ''' filter that the search uses.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        Me.TxtConta1.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", Me.TxtConta1.Cuenta, Principal.EmpCodigo)
        ' The reset and the description refresh happen only while the save button is enabled. With
        ' it disabled, the Tag is still updated, but the text and label are left as they were.
        If Me.cmdGrabar.Enabled Then
            ' Example: typing an account number that is not in PLANCUENTAS for this company gives
            ' a Tag of 0. The box is reset, Label31 is cleared and "Código no existe" is shown,
            ' and Grabar will refuse to save until a valid account is chosen.
            If Me.TxtConta1.Tag = 0 Then
                Me.TxtConta1.Reset = True
                Me.Label31.Text = ""
                Principal.Mensaje("Código no existe", Nothing)
            Else
                Me.TxtConta1.SetText(Me.TxtConta1.Cuenta)
                Me.Label31.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Me.TxtConta1.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub

    Private Sub TxtConta2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.TextChanged
    End Sub

    Private Sub TxtConta2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtConta1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.CheckBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Same filtering and '*' search as TxtConta1_KeyPress, but this one writes to TxtConta2 and
    ''' Label17, and Enter moves on to the exemption checkbox.
    ''' </summary>
    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(Key)) = 0 Then
            Key = 0
        Else
            If Key = 13 Then
                Me.CheckBox1.Focus()
            End If
            If Key = 42 Then
                MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                    Me.TxtConta2.Tag = MdBuscador.Campo_clave_tablas
                    Me.TxtConta2.SetText(MdBuscador.Campo_numero_tablas)
                    Me.Label17.Text = MdBuscador.Campo_descripcion_tablas
                End If
                Key = 0
            End If
        End If
        If Key = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same recomputation and reset as TxtConta1_Validated, applied to the second account box and
    ''' its Label17 description.
    ''' </summary>
    Private Sub TxtConta2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated
        Me.TxtConta2.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", Me.TxtConta2.Cuenta, Principal.EmpCodigo)
        If Me.cmdGrabar.Enabled Then
            If Me.TxtConta2.Tag = 0 Then
                Me.TxtConta2.Reset = True
                Me.Label17.Text = ""
                Principal.Mensaje("Código no existe", Nothing)
            Else
                Me.TxtConta2.SetText(Me.TxtConta2.Cuenta)
                Me.Label17.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Me.TxtConta2.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub
End Class
