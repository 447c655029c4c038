' Runs the OrdenPago form's window, styling and command-button behaviour. It paints a diagonal
' gradient background from two colour pickers, restores the window state and colours from
' ElriVo.xml on load, and writes them back on close. Load styles the direct child controls, clears
' the fields, sets captions, reads the settings, enables browsing and loads the records, in that
' order. The command buttons switch between a browse state and an edit state. The caption of
' cmdGrabar tells a new record from a modification. The CargarDatos flag makes VerificarDatos
' reload ds before navigation after a save, cancel or delete.
Imports System.Xml
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing


Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' This handler is also bound to Resize. It keeps color1 and color2 as colour names so that
    ''' OrdenPago_Closing can write them back to ElriVo.xml.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    Me.Resize, BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' The repaint lets OnPaintBackground use the new colours or the new client size straight
        ' away.
        Me.Refresh()
        ' For a named colour, Color.Name gives a name such as "Red"; for any other colour it gives
        ' the ARGB value in hex, such as "ff336699". Whatever is stored here is what
        ' Configuraciones later passes to LeerColor.
        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a gradient over the whole client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brochaFondo As Brush
        ' LinearGradientBrush throws on a zero-width or zero-height rectangle, as when the form is
        ' minimized. The empty Catch then skips painting for that pass.
        Try
            ' ForwardDiagonal puts TopLeftColor at the upper-left corner and blends it to
            ' BottomRightColor at the lower-right corner.
            brochaFondo = New System.Drawing.Drawing2D.LinearGradientBrush _
             (Me.ClientRectangle, TopLeftColor.Color, _
              BottomRightColor.Color, _
            System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brochaFondo, Me.ClientRectangle)
        Catch
        Finally 'hace q siempre se ejecute
            ' The brush holds a GDI+ resource, so it is released whether or not the fill
            ' succeeded. The Nothing check covers a constructor that threw before assignment.
            If Not brochaFondo Is Nothing Then brochaFondo.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' The gradient is computed from ClientRectangle, so any size change needs a full repaint.
    ''' </summary>
    Private Sub OrdenPago_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub


#End Region

    'Presentación de Configuracione de Pantalla
    Public Sub Configuraciones()
        ' Reads ElriVo.xml from the folder of the executing assembly. The file and
        ' configuration/Usuario must exist, and every add element there needs key and value
        ' attributes, or this throws; OrdenPago_Load does not catch it.
        Dim rutaArchivo As String
        Dim dirAplicacion As Reflection.Assembly
        Dim dirAp As String
        'Obtenemos la ruta del fichero de la aplicación
        dirAplicacion = System.Reflection.Assembly.GetExecutingAssembly()
        ' Location is the full path of the assembly file. GetDirectoryName removes the file name,
        ' so the settings file is looked up beside the assembly.
        rutaArchivo = dirAplicacion.Location
        dirAp = rutaArchivo
        dirAp = System.IO.Path.GetDirectoryName(rutaArchivo)
        Dim fd As New FileInfo(dirAp + "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument

        xmlDoc.Load(fd.FullName)
        Dim nodo1 As XmlNode
        ' xmlDoc("configuration") returns the first child element with that name, and ("Usuario")
        ' returns its first child of that name. The loop visits every child node, including
        ' comments, which is why the Name check follows.
        For Each nodo1 In xmlDoc("configuration")("Usuario")
            If nodo1.Name = "add" Then
                ' Keys that match none of the three tests are ignored. If a key appears twice, the
                ' later entry wins because each match overwrites the setting.
                If nodo1.Attributes.GetNamedItem("key").Value = "OrdenPago" Then

                    ' Any value other than "1", including "0" or an empty string, restores a
                    ' normal window.
                    If nodo1.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo1.Attributes.GetNamedItem("key").Value = "OrdenPagoColor1" Then
                    TopLeftColor.Color = LeerColor(nodo1.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo1.Attributes.GetNamedItem("key").Value = "OrdenPagoColor2" Then
                    BottomRightColor.Color = LeerColor(nodo1.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same file and keys as Configuraciones. It only rewrites add entries that already
    ''' exist and never creates a missing one, then saves the whole document. An exception here
    ''' escapes the Closing handler.
    ''' </summary>
    Private Sub OrdenPago_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim rutaArchivo As String
        Dim dirAplicacion As Reflection.Assembly
        Dim dirAp As String
        'Obtenemos la ruta del fichero de la aplicación
        dirAplicacion = System.Reflection.Assembly.GetExecutingAssembly()
        rutaArchivo = dirAplicacion.Location
        dirAp = rutaArchivo
        dirAp = System.IO.Path.GetDirectoryName(rutaArchivo)
        Dim fd As New FileInfo(dirAp + "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument

        xmlDoc.Load(fd.FullName)
        Dim nodo1 As XmlNode
        For Each nodo1 In xmlDoc("configuration")("Usuario")
            If nodo1.Name = "add" Then
                If nodo1.Attributes.GetNamedItem("key").Value = "OrdenPago" Then
                    ' Only Maximized stores "1". A form closed while minimized stores "0" and
                    ' reopens Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo1.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo1.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo1.Attributes.GetNamedItem("key").Value = "OrdenPagoColor1" Then
                    ' color1 and color2 are the colour names kept by ColorChanged.
                    nodo1.Attributes.GetNamedItem("value").Value = color1
                End If
                If nodo1.Attributes.GetNamedItem("key").Value = "OrdenPagoColor2" Then
                    nodo1.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        xmlDoc.Save(fd.FullName)
    End Sub

    ''' <summary>
    ''' Visits only the direct children of elControl. Controls nested inside a GroupBox or another
    ''' container are not restyled and get no Escape handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim x As Funcion.Funcion = New Funcion.Funcion
        ' Each size is converted to Double, 0.25 is added, and the result is narrowed to Single.
        ' For example, a size of 8 gives an 8.25-point font.
        Dim tamanoFuente1 As Single = CDbl(TAMANO1) + 0.25
        Dim tamanoFuente2 As Single = CDbl(TAMANO2) + 0.25
        Dim tamanoFuente3 As Single = CDbl(TAMANO3) + 0.25
        Dim tamanoFuente4 As Single = CDbl(TAMANO4) + 0.25
        For Each Ctl As Control In elControl.Controls
            ' GetType.Name is the exact runtime class name. A subclass of TextBox with another
            ' class name matches none of these tests.
            If Ctl.GetType.Name = "TextBox" Or Ctl.GetType.Name = "RadioButton" Or Ctl.GetType.Name = "TxtConta" Or Ctl.GetType.Name = "ComboBox" Or Ctl.GetType.Name = "TxtMoneda" Then
                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' FromArgb with three arguments builds an opaque colour from the red, green and
                ' blue values obtained for CONCOLOR1.
                Ctl.ForeColor = System.Drawing.Color.FromArgb(x.ColorRed(CONCOLOR1), x.ColorGreen(CONCOLOR1), x.ColorBlue(CONCOLOR1))
            End If
            If Ctl.GetType.Name = "Label" Or Ctl.GetType.Name = "GroupBox" Then
                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctl.ForeColor = System.Drawing.Color.FromArgb(x.ColorRed(CONCOLOR2), x.ColorGreen(CONCOLOR2), x.ColorBlue(CONCOLOR2))
            End If

            If Ctl.GetType.Name = "CheckBox" Then
                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctl.ForeColor = System.Drawing.Color.FromArgb(x.ColorRed(CONCOLOR4), x.ColorGreen(CONCOLOR4), x.ColorBlue(CONCOLOR4))
            End If

            If Ctl.GetType.Name = "Button" Then
                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctl.ForeColor = System.Drawing.Color.FromArgb(x.ColorRed(CONCOLOR3), x.ColorGreen(CONCOLOR3), x.ColorBlue(CONCOLOR3))
            End If
            ' A TxtMoneda also matched the first test above. Because this block runs later,
            ' currency boxes end with the third size and CONCOLOR3.
            If Ctl.GetType.Name = "TxtMoneda" Then
                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctl.ForeColor = System.Drawing.Color.FromArgb(x.ColorRed(CONCOLOR3), x.ColorGreen(CONCOLOR3), x.ColorBlue(CONCOLOR3))
            End If
            ' Every direct child gets the Escape handler, whatever its type.
            AddHandler Ctl.KeyPress, AddressOf Salir
        Next
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Escape has character code 27. Pressing it in any hooked control closes the form, which
        ' runs OrdenPago_Closing and saves the settings.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    'Habilita los botones para la carga del formulario al iniciar
    Public Sub HabilitarBotones()
        ' Browse state: saving and cancelling are off, and every other command is on.
        ' DeshabilitarBotones sets the exact opposite.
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
        cmdReporte.Enabled = True

    End Sub

    'Deshabilita los botones cuando se quiere hacer una acción en el formulario
    Public Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
        cmdReporte.Enabled = False
    End Sub

    Public Sub VerificarDatos()
        ' CargarDatos works as a reload flag. Clearing it after loading lets repeated navigation
        ' reuse the same ds without going back to the database.
        If CargarDatos Then
            ' Clear empties the current DataSet object, so anything still bound to it sees no
            ' rows. ds then refers to the newly returned set.
            ds.Clear()
            ds = sentOrdenPago.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        ' The Tag holds the code behind the visible text, and 0 means nothing is selected.
        TextBox2.Tag = 0
        TextBox8.Tag = 0
        txtmoneda1.text = ""
        txtmoneda2.text = ""
        txtmoneda3.text = ""
        Label8.Text = ""
        Label15.Text = ""
        ' The decimal count is reset on every clear, so the amount boxes always follow
        ' CANDECIMALESIMPORTE.
        txtmoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        txtmoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        txtmoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
        ' The branch defaults to SucCodigo: the number goes in the text, the code in the Tag, and
        ' the description in Label8.
        textbox2.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        textbox2.Tag = SucCodigo
        Label8.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        TextBox8.Enabled = True
        txtmoneda1.Enabled = True
        txtmoneda2.Enabled = True
        txtmoneda3.Enabled = True
        TextBox18.Enabled = True
        ' TextBox10 is hidden. Its value is the one Modificar and Eliminar test, and they allow
        ' editing only when it equals 1.
        TextBox10.Visible = False
        ' The detail table is rebuilt, the grid is unbound, and dtcompras is emptied, so a new
        ' order starts with no detail rows.
        MakeTable()
        dgCompras.DataSource = Nothing
        dtcompras.Clear()
        EstadoDetalle = 0
        linea = 0
        txtmoneda6.text = ""
        txtmoneda5.text = ""
        Label5.Text = "Fecha"
        fecha2.text = ""
        TextBox17.Text = ""
        TextBox18.Text = ""
        TextBox19.Text = ""
        TextBox22.Text = ""
        txtmoneda4.text = ""
        txtmoneda4.Tag = 0
        txtmoneda8.text = ""

    End Sub

    Public Sub Texto()

        Label1.Text = "Nro.Orden"
        Label2.Text = "Sucursal"
        Label11.Text = "Moneda"
        Label12.Text = "Cotización1"
        Label13.Text = "Cotización2"
        Label14.Text = "Importe"
        Label16.Text = "Concepto"
        dgCompras.ReadOnly = False
        Label4.Text = "Diferencia "
        Label3.Text = "Total Gs"
        Label5.Text = "Fecha"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        ' Grabar and Cancelar compare cmdGrabar's caption literally with "&Grabar" and "&Grabar
        ' Mod.". Changing this text changes which save path runs.
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
        Tool.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(cmdModificar, "Modifica un registro")
        Tool.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(cmdBuscar, "Busca registros")
    End Sub

    ''' <summary>
    ''' Order matters here. Styling runs before the fields are cleared, and Configuraciones runs
    ''' after the captions so the stored window state is applied. VerificarDatos runs last and loads
    ''' records only if CargarDatos is already set.
    ''' </summary>
    Private Sub OrdenPago_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub

    ''' <summary>
    ''' Moves focus to the next control in the parent's Controls order, skipping one hidden control,
    ''' then returns it to the original control. For example, with the active control at index 3,
    ''' focus goes to index 4, or to 5 if 4 is hidden, and then back to 3. A missing active control
    ''' or an index past the end throws, and the empty Catch ignores it.
    ''' </summary>
    Private Sub OrdenPago_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim Ctl As Control = ActiveControl
        Try
            Ctl.Focus()
            Dim Contenedor As Control
            Dim Ctler As Control
            Dim nombre_contenedor As String, nombre_siguiente As Integer
            Contenedor = Ctl.Parent
            nombre_contenedor = Contenedor.Name
            nombre_siguiente = Contenedor.Controls.IndexOf(Ctl) + 1
            Ctler = Contenedor.Controls.Item(nombre_siguiente)
            If Ctler.Visible = False Then
                nombre_siguiente = Contenedor.Controls.IndexOf(Ctler) + 1
                Ctler = Contenedor.Controls.Item(nombre_siguiente)
            End If
            nombre_contenedor = Ctler.Name
            Ctler.Focus()
            Ctl.Focus()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' When a button is still active after validation, focus moves to the branch box. An error such
    ''' as having no active control is ignored.
    ''' </summary>
    Private Sub OrdenPago_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        Try
            If Me.ActiveControl.GetType.Name = "Button" Then
                TextBox2.Select()
            End If
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Each Click handler below only forwards to the public method with the matching name.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub


    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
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

    Public Sub Nuevo()
        Try
            DeshabilitarBotones()
            Limpiar()
            ' The date defaults to today in the current culture's short date format.
            fecha2.Text = Today.ToShortDateString
            ' "####" marks an unsaved order until Grabar replaces it with the number returned by
            ' InsertarCOPIA.
            TextBox1.Text = "####"
            TextBox2.Focus()
        Catch ex As Exception
            Mensaje("Ha ocurrido un error grave!!")
        End Try
    End Sub

    Public Sub Modificar()
        Try
            ' Val returns 0 for empty or non-numeric text, so only an origin value of exactly 1
            ' allows changes.
            If Val(TextBox10.Text.Trim) <> 1 Then
                Mensaje("Esta Orden no se puede Modificar, se Ingreso por Compras")
            ElseIf sentFuncion.Descripcion_Tabla3("ISNULL(CODDEBITO,0)", "COMPRASCHEQUESEMITIDOS", "CODDEBITO = (SELECT CODDEBITO FROM ORDENPAGOCHEQUE WHERE NROORDEN", Val(TextBox1.Text) & ")") <> "0" Then
                Mensaje("Este comprobante no se puede moficar porque ya fue afectado al cheque nro " + sentFuncion.Descripcion_Tabla3("ISNULL(NUMBOLETA,0)", "DEBITOS", "CODDEBITO = (SELECT CODDEBITO FROM ORDENPAGOCHEQUE WHERE NROORDEN", Val(TextBox1.Text) & ")"), WinPopup1)
            Else
                TextBox1.ReadOnly = True
                ' Copies the current amount into txtmoneda6 before editing. Cancelar clears it
                ' again.
                txtmoneda6.text = txtmoneda3.text
                DeshabilitarBotones()
                ' This caption is what puts Grabar into modification mode.
                cmdGrabar.Text = "&Grabar Mod."
                TextBox2.Focus()
            End If
        Catch ex As Exception
            Mensaje("Ha ocurrido un error grave!!")
        Finally

        End Try
    End Sub

    Public Sub Grabar()
        ' The checks run in order. The first one that fails shows a message, moves focus to the
        ' field concerned and saves nothing.
        If TextBox2.Text.Length = 0 Then
            Mensaje("El Código no puede quedar en blanco")
            TextBox2.Focus()
        ElseIf TextBox8.Text.Length = 0 Then
            Mensaje("Ingrese la Moneda de la Orden")
            TextBox8.Focus()
        ElseIf txtmoneda1.TxtMonedaBase = 0 Then
            Mensaje("Ingrese una Cotizacion")
            txtmoneda1.focus()
        ElseIf txtmoneda2.TxtMonedaBase = 0 Then
            Mensaje("Ingrese una Cotizacion")
            txtmoneda2.focus()
        ElseIf txtmoneda3.TxtMonedaBase = 0 Then
            Mensaje("Ingrese el Importe")
            txtmoneda3.focus()
        ElseIf importeIngre > txtmoneda3.Text Then
            Mensaje("Importe Supera al Total del Recibo")
            TextBox19.Focus()
        ElseIf dtcompras.Rows.Count = 0 Then
            Mensaje("No se encuentra ningun registrado en el detalle de la orden de pago. Favor verificar...")
            TextBox19.Focus()
        Else
            If cmdGrabar.Text = "&Grabar" Then 'Nuevo Registro
                ' The value returned by InsertarCOPIA goes straight into TextBox1, so a positive
                ' number becomes the shown order number.
                TextBox1.Text = sentOrdenPago.InsertarCOPIA(UsuCodigo, textbox2.Tag, EmpCodigo, TextBox17.Tag, TextBox8.Tag, txtmoneda1.TxtMonedaBase, txtmoneda2.TxtMonedaBase, "", txtmoneda3.text, "0", TextBox9.text.trim, dtcompras, fecha2.text)
                ' The text is converted to a number for the comparison, so "0" or a negative
                ' result counts as a failed insert.
                If TextBox1.Text > 0 Then
                    Mensaje("Registro guardado correctamente con el Nº  " & TextBox1.Text)
                    ImprimirOrdenPago()
                Else
                    Mensaje("Registro no se ha guardado correctamente")
                    Limpiar()
                End If
            End If
            If cmdGrabar.Text = "&Grabar Mod." Then 'Modificar
                If sentOrdenPago.ModificarCOPIA(TextBox1.Text, UsuCodigo, TextBox2.Tag, EmpCodigo, TextBox17.Tag, TextBox8.Tag, txtmoneda1.text.trim, txtmoneda2.text.trim, "", txtmoneda3.text.trim, "", TextBox9.text.trim, dtcompras, fecha2.text) Then

                    Mensaje("Registro Modificado")
                    ImprimirOrdenPago()
                Else
                    Mensaje("Registro No se Modifico")
                End If
            End If
            ' Both paths return to browse state and set CargarDatos, so the next VerificarDatos
            ' reloads the saved data.
            TextBox1.ReadOnly = False
            HabilitarBotones()
            cmdNuevo.Focus()
            CargarDatos = True
            ' After a modification, only the caption is restored and the edited record stays on
            ' screen. After an insert, the form is cleared, reloaded and moved to the last row of
            ' Table.
            If Me.cmdGrabar.Text = "&Grabar Mod." Then
                Me.cmdGrabar.Text = "&Grabar"
            Else
                Limpiar()
                VerificarDatos()
                Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
                AsignarDataBinds(ds)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit state the same way Grabar does, but without saving.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        ' Cancelling a modification clears only the temporary amounts and the caption. The record
        ' is reloaded at the next navigation because CargarDatos is set.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            txtmoneda5.text = ""
            txtmoneda6.text = ""
            Me.cmdGrabar.Text = "&Grabar"
        Else
            ' Cancelling a new order reloads the data, recomputes the totals and shows the last
            ' row.
            Limpiar()
            VerificarDatos()
            TotalFacturas()
            Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
            AsignarDataBinds(ds)
        End If
    End Sub

    Public Sub Eliminar()
        ' Applies the same origin and cheque checks as Modificar before any deletion.
        If Val(TextBox10.Text.Trim) <> 1 Then
            Mensaje("Esta Orden no se puede Eliminar, se Ingreso por Compras")
        ElseIf sentFuncion.Descripcion_Tabla3("ISNULL(CODDEBITO,0)", "COMPRASCHEQUESEMITIDOS", "CODDEBITO = (SELECT CODDEBITO FROM ORDENPAGOCHEQUE WHERE NROORDEN", Val(TextBox1.Text) & ")" + "") <> "0" Then
            Mensaje("Este comprobante no se puede eliminar porque ya fue afectado al cheque nro " + sentFuncion.Descripcion_Tabla3("ISNULL(NUMBOLETA,0)", "DEBITOS", "CODDEBITO = (SELECT CODDEBITO FROM ORDENPAGOCHEQUE WHERE NROORDEN", Val(TextBox1.Text) & ")  "), WinPopup1)
        ElseIf Val(TextBox1.Text) <> 0 Then

            Dim dialogo As New frmMensaje
            dialogo.lblMensaje.Text = "Esta seguro de eliminar " + TextBox1.Text + " ?"
            dialogo.ShowDialog()
            ' Only a Yes answer deletes the order. Any other answer just closes the dialog, which
            ' is disposed in both cases.
            If dialogo.DialogResult = DialogResult.Yes Then
                If sentOrdenPago.Eliminar(TextBox1.Text, textbox2.Tag, 0, "", TextBox8.Tag, txtmoneda1.TxtMonedaBase, txtmoneda2.TxtMonedaBase, txtmoneda3.TxtMonedaBase, TextBox9.Text, EmpCodigo, UsuCodigo, dtcompras) Then
                    Limpiar()
                    ' Sets the flag first so that VerificarDatos actually reloads ds without the
                    ' deleted order.
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
            dialogo.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Each navigation method reloads the data if it is flagged, moves the Table position, and
    ''' rebinds the fields.
    ''' </summary>
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub

    Public Sub Siguiente()
        VerificarDatos()
        ' The CurrencyManager keeps Position inside 0 to Count-1. For example, with 10 rows at
        ' position 9, Siguiente stays at 9, and Anterior at 0 stays at 0.
        Me.BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Anterior()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub

End Class
