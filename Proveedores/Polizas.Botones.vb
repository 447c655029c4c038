' Drives the policy form's look, saved settings and button states. On load, AsignarEventos sets
' fonts, colours and an Esc-to-close handler on the direct children of the form, GroupBox1 and
' Panel1. Texto then adds captions, tooltips and highlighted fonts. The form then enters either
' browse mode or renewal mode (Tag = 1), and Configuraciones finally applies the window state and
' gradient colours stored in ElriVo.xml beside the assembly. The Closing handler writes the same
' three keys back to that file, and ColorChanged keeps Color1 and Color2 in step with the colour
' pickers. HabilitarBotones and DeshabilitarBotones switch the toolbar between browsing and
' editing.
Imports System.Xml
Imports System.IO

Partial Public Class Polizas
    Inherits System.Windows.Forms.Form

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, _
    BottomRightColor.ColorChanged
        ' The gradient is read straight from the pickers in OnPaintBackground, so a repaint is all
        ' that is needed to show the new colours.
        Me.Refresh()
        ' Color1 and Color2 are assigned only here, and these are the values written back on
        ' close. They are kept as colour names so Configuraciones can read them with
        ' LeerColor.
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub
    ''' <summary>
    ''' Replaces the default background with a diagonal gradient over the whole client area.
    ''' LinearGradientBrush throws for a zero-width or zero-height rectangle, for example when the
    ''' form is minimised. Any such exception is swallowed, and that paint pass leaves the
    ''' background unfilled.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As _
    System.Windows.Forms.PaintEventArgs)
        Dim drbr As System.Drawing.Brush

        Try
            ' El color del fondo del formulario se hará con un efecto 
            ' de degradado, desde el color superior izquierdo, hasta 
            ' el color inferior derecho.
            drbr = New System.Drawing.Drawing2D.LinearGradientBrush _
            (Me.ClientRectangle, Me.TopLeftColor.Color, _
            Me.BottomRightColor.Color, _
            System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(drbr, Me.ClientRectangle)
        Catch
        Finally
            ' drbr stays Nothing when the brush constructor throws, so the check keeps Finally
            ' from raising a second exception.
            If Not drbr Is Nothing Then
                drbr.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The gradient depends on ClientRectangle, so the whole form is repainted on resize. Otherwise
    ''' only newly exposed strips would be drawn, against the old size.
    ''' </summary>
    Private Sub DebitosProveedores_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads the add entries under configuration/Usuario and applies only the keys Polizas,
    ''' PolizasColor1 and PolizasColor2. Keys that are absent leave the current window state or
    ''' colour unchanged. A missing file makes Load throw, and a missing configuration or Usuario
    ''' element makes the For Each throw.
    ''' </summary>
    Sub Configuraciones()
        '---instancio un oejto cobros del tipo assembly
        Dim AsPolizas As System.Reflection.Assembly

        '---asigno el asembly de la instancia anterior a la ejecucion
        AsPolizas = System.Reflection.Assembly.GetExecutingAssembly()
        '---obtengo la locacion de la dll
        Dim Ruta As String = AsPolizas.Location

        '--asigno la ruta de la dll a una variable sin el objeto xml file
        Dim RutaDir As String
        RutaDir = System.IO.Path.GetDirectoryName(Ruta)
        ' The path is joined with a literal backslash, so the file must sit in the same folder as
        ' the running assembly.
        Dim FInfo As New FileInfo(RutaDir + "\ElriVo.xml")

        '-asigno el info file anterior al documento nuevo
        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(FInfo.FullName)
        Dim oXmlNode As XmlNode

        ' GetNamedItem returns Nothing for an add element without a key or value attribute, and
        ' the following .Value access then throws.
        For Each oXmlNode In xmlDoc.Item("configuration").Item("Usuario")
            'verifico que solo verifique la category add
            If oXmlNode.Name = "add" Then
                If oXmlNode.Attributes.GetNamedItem("key").Value = "Polizas" Then
                    ' Only the exact string "1" maximises the window; any other value, including
                    ' an empty one, gives Normal.
                    If oXmlNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If oXmlNode.Attributes.GetNamedItem("key").Value = "PolizasColor1" Then
                    Me.TopLeftColor.Color = LeerColor(oXmlNode.Attributes.GetNamedItem("value").Value.ToString())
                End If

                If oXmlNode.Attributes.GetNamedItem("key").Value = "PolizasColor2" Then
                    Me.BottomRightColor.Color = LeerColor(oXmlNode.Attributes.GetNamedItem("value").Value.ToString())
                End If

            End If
        Next


    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones over the same file. It updates only add entries that already exist,
    ''' so a key missing from the file is never created. Every other node is saved back unchanged.
    ''' </summary>
    Private Sub Polizas_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '---instancio un objeto assembly
        Dim AsPolizas As System.Reflection.Assembly

        '---asigno el objeto assembly
        AsPolizas = System.Reflection.Assembly.GetExecutingAssembly()
        '---allo la locacion de la dll en la pc
        Dim Ruta As String = AsPolizas.Location

        '--asigno la ruta de la dll a una variable del objeto xml file
        Dim RutaDir As String
        RutaDir = System.IO.Path.GetDirectoryName(Ruta)
        Dim FInfo As New FileInfo(RutaDir + "\ElriVo.xml")

        '-asigno el info file anterior al documento nuevo
        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(FInfo.FullName)
        Dim oXmlNode As XmlNode

        For Each oXmlNode In xmlDoc.Item("configuration").Item("Usuario")
            'verifico que solo verifique la category add
            If oXmlNode.Name = "add" Then
                If oXmlNode.Attributes.GetNamedItem("key").Value = "Polizas" Then
                    ' Minimized is not Maximized, so closing a minimised form stores "0".
                    If Me.WindowState = FormWindowState.Maximized Then
                        oXmlNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        oXmlNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If oXmlNode.Attributes.GetNamedItem("key").Value = "PolizasColor1" Then

                    oXmlNode.Attributes.GetNamedItem("value").Value = Color1
                End If

                If oXmlNode.Attributes.GetNamedItem("key").Value = "PolizasColor2" Then

                    oXmlNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole file, overwriting it in place.
        xmlDoc.Save(FInfo.FullName)

    End Sub

    ''' <summary>
    ''' Handles only the direct children of elControl, which is why Load calls it separately for the
    ''' form, GroupBox1 and Panel1. The font group is chosen by an exact type-name match, so a
    ''' derived control is styled only if its own type name is listed here. Each size is the
    ''' Principal value plus 0.25; for example, a TAMANO1 of 8 gives 8.25 points.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim ClaseFuncion As New Funcion.Funcion
        Dim Tamano As Single
        Dim Tamano2 As Single
        Dim Tamano3 As Single
        Dim Tamano4 As Single
        Dim Cont As System.Windows.Forms.Control

        Tamano = CDbl(Principal.TAMANO1) + 0.25
        Tamano2 = CDbl(Principal.TAMANO2) + 0.25
        Tamano3 = CDbl(Principal.TAMANO3) + 0.25
        Tamano4 = CDbl(Principal.TAMANO4) + 0.25

        For Each Cont In elControl.Controls
            ' Every child gets the Esc handler, whether or not its type matches one of the styling
            ' groups below.
            AddHandler Cont.KeyPress, AddressOf Salir
            If Cont.GetType.Name = "TextBox" Or Cont.GetType.Name = "RadioButton" Or Cont.GetType.Name = _
                        "TxtConta" Or Cont.GetType.Name = "ComboBox" Or _
                        Cont.GetType.Name = "TxtMoneda" Then
                Cont.Font = New Font("Microsoft Sans Serif", Tamano, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' The colour is rebuilt from Principal.CONCOLOR1 using the red, green and blue
                ' parts returned by Funcion.
                Cont.ForeColor = System.Drawing.Color.FromArgb(ClaseFuncion.ColorRed(Principal.CONCOLOR1), ClaseFuncion.ColorGreen(Principal.CONCOLOR1), ClaseFuncion.ColorBlue(Principal.CONCOLOR1))

            End If
            ' GroupBox1 and Panel1 themselves fall into this group when the form's own children
            ' are processed, and their contents are styled by the later calls.
            If Cont.GetType.Name = "Label" Or Cont.GetType.Name = "GroupBox" Or Cont.GetType.Name = "Panel" Then
                Cont.Font = New Font("Microsoft Sans Serif", Tamano2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Cont.ForeColor = System.Drawing.Color.FromArgb(ClaseFuncion.ColorRed(Principal.CONCOLOR2), ClaseFuncion.ColorGreen(Principal.CONCOLOR2), ClaseFuncion.ColorBlue(Principal.CONCOLOR2))

            End If
            ' CheckBoxes share the text-box size (Tamano) but take their own colour, CONCOLOR4.
            If Cont.GetType.Name = "CheckBox" Then
                Cont.Font = New Font("Microsoft Sans Serif", Tamano, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Cont.ForeColor = System.Drawing.Color.FromArgb(ClaseFuncion.ColorRed(Principal.CONCOLOR4), ClaseFuncion.ColorGreen(Principal.CONCOLOR4), ClaseFuncion.ColorBlue(Principal.CONCOLOR4))

            End If
            If Cont.GetType.Name = "Button" Then
                Cont.Font = New Font("Microsoft Sans Serif", Tamano3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Cont.ForeColor = System.Drawing.Color.FromArgb(ClaseFuncion.ColorRed(Principal.CONCOLOR3), ClaseFuncion.ColorGreen(Principal.CONCOLOR3), ClaseFuncion.ColorBlue(Principal.CONCOLOR3))

            End If
        Next
    End Sub

    ''' <summary>
    ''' 27 is the Escape character, so Esc in any wired control closes the form and raises the
    ''' Closing handler that saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse mode: everything except Grabar and Cancelar is enabled.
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


    End Sub
    ''' <summary>
    ''' Edit mode, the exact inverse of HabilitarBotones: only Grabar and Cancelar stay enabled, so
    ''' navigation and search cannot leave a record being edited.
    ''' </summary>
    Sub DeshabilitarBotones()

        cmdNuevo.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdModificar.Enabled = False
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False


    End Sub

    ''' <summary>
    ''' Resets the form for a new record. Fecha1 becomes today, CheckBox1 is checked, and
    ''' RadioButton2 and RadioButton4 are selected. NumericUpDown1 becomes 1, and TextBox13 is
    ''' locked again. The detcobranza rows are removed and DgCuotas is unbound and unstyled.
    ''' </summary>
    Sub limpiar()

        TextBox17.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox6.Text = ""
        TextBox5.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox1.Text = ""
        TextBox7.Text = ""
        Label37.Text = ""
        TextBox12.Text = ""
        TextBox10.Text = ""
        TextBox13.Text = ""
        TextBox13.ReadOnly = True
        Fecha1.Text = Today.ToShortDateString
        Fecha2.Text = ""
        Fecha3.Text = ""
        Label9.Text = ""
        Label10.Text = ""
        Label11.Text = ""
        Label16.Text = ""
        Label17.Text = ""
        Label19.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda16.Text = ""
        TxtMoneda13.Text = ""
        TextBox25.Text = ""
        TxtMoneda14.Text = ""
        CheckBox1.Checked = True
        RadioButton1.Checked = False
        RadioButton2.Checked = True
        RadioButton4.Checked = True
        NumericUpDown1.Value = 1
        TextBox22.Text = ""
        cmdNuevo.Focus()
        detcobranza.Rows.Clear()
        DgCuotas.TableStyles.Clear()
        DgCuotas.DataSource = Nothing

    End Sub
    ''' <summary>
    ''' Lighter reset used for renewals. TextBox1–6, 8, 9, 13 and 17, the dates, Labels 9–19 and
    ''' TxtMoneda1 are kept, so the carried-over policy data survives while amounts and instalment
    ''' details are cleared. RadioButton3 and RadioButton4 are not touched, so the Renovado choice
    ''' set in Load remains.
    ''' </summary>
    Sub limpiarrenovacion()


        TextBox7.Text = ""
        Label37.Text = ""
        TextBox12.Text = ""
        TextBox10.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda16.Text = ""
        TxtMoneda13.Text = ""
        TextBox25.Text = ""
        TxtMoneda14.Text = ""
        NumericUpDown1.Value = 1
        TextBox22.Text = ""
        CheckBox1.Checked = True
        RadioButton2.Checked = True
        detcobranza.Rows.Clear()
        DgCuotas.TableStyles.Clear()
        DgCuotas.DataSource = Nothing
    End Sub


    ''' <summary>
    ''' Creates fresh, empty dtCodigo and dtDescripcion tables. Load runs this after AsignarEventos,
    ''' so the bold 12-point IndianRed fonts set here override the generic sizes.
    ''' </summary>
    Private Sub Texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        RadioButton1.Text = "Contado"
        RadioButton2.Text = "Crédito"
        RadioButton4.Text = "Nuevo"
        RadioButton3.Text = "Renovado"
        RadioButton5.Text = "Cancelado"
        Tool.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(Me.cmdModificar, "Modifica un registro")
        Tool.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(Me.cmdBuscar, "Busca registros")
        Label6.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        TextBox6.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        TextBox6.ForeColor = System.Drawing.Color.IndianRed
        Label33.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        TxtMoneda10.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        TxtMoneda10.ForeColor = System.Drawing.Color.IndianRed

    End Sub
    ''' <summary>
    ''' Does work only while CargarDatos is True. It reloads the codes for Principal.EmpCodigo,
    ''' rebinds the controls and clears the flag, so further calls do nothing until the flag is set
    ''' again.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            ' This clears the rows of the table that is about to be replaced; the next line swaps
            ' in a new table object.
            dtCodigo.Rows.Clear()

            dtCodigo = sentpolizas.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If

    End Sub

    Private Sub Polizas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        AsignarEventos(GroupBox1)
        AsignarEventos(Panel1)

        Texto()
        ' A Tag of 1 opens the form in renewal mode. Any other value, including Nothing (compared
        ' as 0), gives normal browse mode.
        If Me.Tag <> 1 Then
            limpiar()

            VerificarDatos()
            HabilitarBotones()
            ' The second call has an effect only if CargarDatos became True again during
            ' AsignarDataBinds or HabilitarBotones.
            VerificarDatos()
        Else
            ' Renewal starts directly in edit mode with Cancelar disabled as well, so Grabar is
            ' the only enabled toolbar button.
            DeshabilitarBotones()
            cmdCancelar.Enabled = False
            MakeDataStyleCobranza()
            cmdGrabar.Text = "&Grabar"
            RadioButton3.Checked = True
            limpiarrenovacion()
            ' TextBox13 is not cleared on this path, so it still holds whatever the caller put
            ' there before showing the form.
            DatosInsertarRenovacion(TextBox13.Text)
        End If
        ' Called last so the saved window state and colours win over anything set during setup.
        Configuraciones()
    End Sub

    ''' <summary>
    ''' Each toolbar handler only forwards to the routine of the same name, so behaviour changes
    ''' belong in those routines.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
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

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    ''Implementación de las funciones

    Private Sub Nuevo()
        limpiar()
        TextBox2.Focus()
        ' TextBox17 shows the branch number looked up for Principal.SucCodigo, while its Tag keeps
        ' the code itself for later use.
        Me.TextBox17.Text = Principal.sentfuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Principal.SucCodigo, Principal.EmpCodigo)
        Me.TextBox17.Tag = Principal.SucCodigo
        Me.Label9.Text = Principal.SucDescripcion
        Me.TextBox7.ReadOnly = False
        Me.TextBox22.ReadOnly = False
        Me.NumericUpDown1.ReadOnly = False
        Me.TxtMoneda11.ReadOnly = False
        Me.TxtMoneda2.ReadOnly = False
        Me.TxtMoneda3.ReadOnly = False
        Me.TxtMoneda4.ReadOnly = False
        Me.TxtMoneda5.ReadOnly = False
        Me.TxtMoneda8.ReadOnly = False

        Me.NumericUpDown1.Text = 1
        MakeTableFpago()
        MakeDataStyleCobranza()

        ' The DataSet is created with a name but no tables, so Tables("detCobranzas") returns
        ' Nothing and the grid starts unbound.
        myDataSet = New DataSet("detCobranzas")
        Me.DgCuotas.DataSource = myDataSet.tables("detCobranzas")
        textfocus2.Text = "agregarcuotas()"


        DeshabilitarBotones()

        cmdGrabar.Text = "&Grabar"

        DecimalMoneda()

        ' MonedaPredeterminada runs only if TextBox2 is still empty after DecimalMoneda.
        If TextBox2.Text = "" Then
            MonedaPredeterminada()
        End If

        Fecha1.Text = Today.ToShortDateString
        Fecha2.Text = Today.ToShortDateString
        ' TextBox13 becomes editable only when Renovado or Cancelado is selected. After limpiar,
        ' RadioButton4 is selected, so it normally stays read-only.
        If RadioButton3.Checked = True Or RadioButton5.Checked = True Then
            TextBox13.ReadOnly = False
        Else
            TextBox13.ReadOnly = True
        End If
        TextBox2.Focus()
    End Sub
    ''' <summary>
    ''' If TextBox10 or TextBox12 holds a value, the user is warned and DeshabilitarParaModificar
    ''' narrows what can be edited. In every case TextBox6 and TextBox7 are locked and the form
    ''' switches to edit mode.
    ''' </summary>
    Private Sub Modificar()
        If Me.TextBox10.Text.Trim() <> "" Then
            Principal.Mensaje("Esta Poliza ya genero facturas, solo puede modificar el bien asegurado", Me.WinPopup1)
            Me.TextBox1.Focus()
            Me.DeshabilitarParaModificar()
        ElseIf Me.TextBox12.Text.Trim() <> "" Then
            Principal.Mensaje("Esta Poliza ya genero facturas, solo puede modificar el bien asegurado", Me.WinPopup1)
            Me.TextBox1.Focus()
            Me.DeshabilitarParaModificar()

        End If
        TextBox6.ReadOnly = True
        TextBox7.ReadOnly = True
        DeshabilitarBotones()

        ' Nuevo uses the caption "&Grabar" instead, so the caption shows whether the save is an
        ' update or an insert. The ampersand keeps Alt+G as the shortcut.
        cmdGrabar.Text = "&Grabar Mod."
    End Sub


End Class
