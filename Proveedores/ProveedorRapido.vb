' Quick supplier entry form: it gathers code, name, surname, DNI, RUC, address, timbrado number
' and validity date, checks them, and inserts the record through sentProveedor, closing with
' DialogResult OK on success. Load sets labels and handlers, clears the fields and reads the
' gradient colours from ElriVo.xml; closing writes the colours chosen during the session back to
' that file. KeyPress handlers drop characters not found in StringCadena and move focus on Enter,
' KeyDown handlers cycle focus with the arrow keys, and Validated handlers fill RUC data from a
' lookup table and reject numbers already held by another supplier.
Imports System.IO
Imports System.Xml
Public Class ProveedorRapido
    ''' <summary>
    ''' Data access object whose InsertarRapido performs the actual insert in Grabar.
    ''' </summary>
    Private ReadOnly sentProveedor As New SentProiveedor.Proveedor
    ''' <summary>
    ''' Passed to every Mensaje call as the popup to show messages in.
    ''' </summary>
    Public win As WinPopup.WinPopup
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Colour names captured in ColorChanged and written to ElriVo.xml by _Closing.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    Private codZona As Long
    ''' <summary>
    ''' Shared helper for the table lookups used by Grabar and the Validated handlers.
    ''' </summary>
    Private funcion As New Funcion.Funcion



    ''' <summary>
    ''' Both colour pickers share this handler, so a change to either one stores both names, keeping
    ''' Color1 and Color2 in step with what is painted.
    ''' </summary>
    Private Sub ColorChanged(sender As System.Object, e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Repaint at once so OnPaintBackground draws the gradient with the new colour.
        Refresh()

        ' Color.Name gives the known colour name, or the ARGB hex digits for a custom colour; this
        ' text is what later lands in the XML "value" attribute.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub


    ''' <summary>
    ''' Paints the client area as a diagonal gradient from TopLeftColor to BottomRightColor instead
    ''' of a flat background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Drawing.Brush = Nothing
        Try
            ' LinearGradientBrush throws on a zero-sized rectangle, such as when the form is
            ' minimised; the empty Catch skips painting for that frame rather than failing.
            Try
                brush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(brush, ClientRectangle)
            Catch
            End Try
        Finally
            ' The brush is a GDI+ resource, so it is released in Finally whether or not painting
            ' succeeded.
            If brush IsNot Nothing Then brush.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' A gradient drawn for the old size would be stretched wrongly, so any resize forces a full
    ''' repaint.
    ''' </summary>
    Private Sub _Resize(sender As System.Object, e As System.EventArgs) Handles MyBase.Resize

        Refresh()
    End Sub
    ''' <summary>
    ''' Reads this form's gradient colours from ElriVo.xml beside the executing assembly. Keys are
    ''' the form name plus "Color1" or "Color2", e.g. "ProveedorRapidoColor1", under
    ''' configuration/Usuario.
    ''' </summary>
    Private Sub Configuraciones()
        ' The file is looked up in the folder of the executing assembly, not the current
        ' directory.
        Dim myAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim fullPath As String = myAssembly.Location
        Dim Assemblyfiles = fullPath
        Assemblyfiles = Path.GetDirectoryName(fullPath)

        Dim ConfigFile As New FileInfo(Assemblyfiles & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        ' A missing file, or a missing configuration or Usuario element, ends in an exception here
        ' or in the loop, which stops the rest of _Load.
        xmlDoc.Load(ConfigFile.FullName)

        Dim myNode As XmlNode
        For Each myNode In xmlDoc("configuration")("Usuario")
            If myNode.Name = "add" Then
                ' An "add" node without a "key" attribute would fail on .Value; each node may
                ' match Color1, Color2 or neither.
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = LeerColor(myNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = LeerColor(myNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rewrites ElriVo.xml on every close, Cancel and Esc included. Only existing "add" entries
    ''' with this form's keys are updated; a missing key is not added.
    ''' </summary>
    Private Sub _Closing(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Same path lookup as Configuraciones, so reading and writing use one file.
        Dim myAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim fullPath As String = myAssembly.Location
        Dim Assemblyfiles = fullPath
        Assemblyfiles = Path.GetDirectoryName(fullPath)

        Dim ConfigFile As New FileInfo(Assemblyfiles & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(ConfigFile.FullName)

        Dim myNode As XmlNode
        For Each myNode In xmlDoc("configuration")("Usuario")
            If myNode.Name = "add" Then
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Color1 and Color2 hold whatever ColorChanged last stored during this
                    ' session.
                    myNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    myNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is saved back, keeping any other entries under Usuario unchanged.
        xmlDoc.Save(ConfigFile.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; character code 27 matches Keys.Escape, so Esc
    ''' closes the form with no explicit DialogResult.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If tecla = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' TextBox1 is cleared only when already blank, so a code typed earlier survives; resetting its
    ''' Tag to 0 is what the TextBox4 and TextBox5 checks read as the supplier to exclude.
    ''' </summary>
    Private Sub Limpiar()
        If TextBox1.Text.Trim = "" Then
            TextBox1.Tag = 0
            TextBox1.Text = ""
        End If
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox17.Text = ""
        TextBox6.Text = ""
        ' The date field starts at today's date in short format.
        Fecha1.Text = Now.ToShortDateString
    End Sub


    ''' <summary>
    ''' Sets the visible captions, button fonts and tooltips in code; the ampersand makes Alt+G and
    ''' Alt+C trigger the buttons.
    ''' </summary>
    Private Sub Texto()
        Me.Label1.Text = "Código"
        Me.Label2.Text = "Nombre"
        Me.Label3.Text = "Apellido (Razón Social)"
        Me.Label4.Text = "DNI"
        Me.Label5.Text = "RUC"
        Me.Label7.Text = "Dirección actual"
        Me.Label8.Text = "Validez Timbrado"
        Me.Label6.Text = "Nro Timbrado"

        cmdGrabar.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        cmdGrabar.ForeColor = Color.SteelBlue
        cmdCancelar.Font = New Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Bold)
        cmdCancelar.ForeColor = Color.SteelBlue


        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"


        ToolTip1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        ToolTip1.SetToolTip(cmdCancelar, "Cancela la acción actual")

        ' (ESC) Cancelar Operación
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Order matters: handlers and captions are set first, then the fields are cleared, colours
    ''' come from the XML file, and Nuevo clears once more and puts the cursor in the code box.
    ''' </summary>
    Private Sub _Load(sender As Object, e As EventArgs) Handles MyBase.Load

        AsignarEventos(Me)
        Texto()
        Limpiar()


        Configuraciones()

        Nuevo()


    End Sub

    Private Sub cmdGrabar_Click(sender As Object, e As EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub Nuevo()

        Limpiar()
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure with focus on the offending box: code
    ''' required, then name or surname, then DNI or RUC. For example, an empty name and surname with
    ''' a DNI filled in stops at the second check.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código", win)
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox2.Text.Trim = "" And TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese un Nombre o un Apellido", win)
            TextBox2.Focus()
            Exit Sub
        End If

        If TextBox4.Text.Trim = "" And TextBox5.Text.Trim = "" Then
            Mensaje("Ingrese un DNI o un RUC", win)
            TextBox4.Focus()
            Exit Sub
        End If

        ' Looks up the code of the "CAP" zone for the current company and keeps it in codZona.
        codZona = funcion.Validar_Tabla("CODZONA", "ZONA", "NUMZONA", "CAP", EmpCodigo)

        ' TextBox3 is passed before TextBox2, the two empty strings fill the remaining text
        ' parameters, and the date goes as Fecha1.FechaCadena rather than its Text.
        If sentProveedor.InsertarRapido(TextBox1.Text, TextBox3.Text, TextBox2.Text, TextBox4.Text, TextBox5.Text, TextBox17.Text, "", "", UsuCodigo, EmpCodigo, TextBox6.Text, Fecha1.FechaCadena) = True Then
            Mensaje("Registro guardado correctamente", win)
        Else
            Mensaje("El registro no se ha guardado", win)
            ' On failure the form stays open with the entered data so the user can correct and
            ' retry.
            Exit Sub
        End If
        ' DialogResult OK tells the caller that a supplier was saved.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancelar()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    '------------------------------------------------------------
    '   Rutinas que manejan los eventos generados por los 
    '   diferentes controles del formulario
    '------------------------------------------------------------
#Region "Eventos Formulario"

    ''' <summary>
    ''' Any character absent from StringCadena makes InStr return 0, which equals Nothing for a
    ''' number, so the key is swallowed; an allowed Enter (code 13, equal to Keys.Enter) moves on to
    ''' TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If InStr(StringCadena, Chr(tecla)) = Nothing Then
            tecla = Nothing
        ElseIf tecla = Keys.Enter Then
            TextBox2.Focus()
        End If

        If tecla = Nothing Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If InStr(StringCadena, Chr(tecla)) = Nothing Then
            tecla = Nothing
        ElseIf tecla = Keys.Enter Then
            TextBox3.Focus()
        End If

        If tecla = Nothing Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves to TextBox4.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If InStr(StringCadena, Chr(tecla)) = Nothing Then
            tecla = Nothing
        ElseIf tecla = Keys.Enter Then
            TextBox4.Focus()
        End If

        If tecla = Nothing Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter; Enter moves to TextBox5.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If InStr(StringCadena, Chr(tecla)) = Nothing Then
            tecla = Nothing
        ElseIf tecla = Keys.Enter Then
            TextBox5.Focus()
        End If

        If tecla = Nothing Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves to TextBox17.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If InStr(StringCadena, Chr(tecla)) = Nothing Then
            tecla = Nothing
        ElseIf tecla = Keys.Enter Then
            TextBox17.Focus()
        End If

        If tecla = Nothing Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves to TextBox6.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress

        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If InStr(StringCadena, Chr(tecla)) = Nothing Then
            tecla = Nothing
        ElseIf tecla = Keys.Enter Then
            TextBox6.Focus()
        End If

        If tecla = Nothing Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys move focus through TextBox1, 2, 3, 4, 5, 17 and 6 and wrap; Up from here goes to
    ''' TextBox17, and Handled stops the arrow reaching the box itself.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
            Case Else
        End Select

    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
            Case Else
        End Select

    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
            Case Else
        End Select

    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
            Case Else
        End Select

    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox17.Focus()
                e.Handled = True
            Case Else
        End Select

    End Sub
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Looks the code up as a RUC and, when found, fills DNI, RUC and name from the RUC list.
    ''' </summary>
    Private Sub TextBox1_Validated(sender As Object, e As EventArgs) Handles TextBox1.Validated
        Dim resp As String
        Dim resp1 As String
        Dim x As Integer = 0
        Dim dato As DataTable
        If Me.TextBox1.Text.Trim <> "" Then

            ' A trailing check digit after the last dash is dropped: "80012345-6" gives x = 8 and
            ' resp = "80012345". With no dash, or one only at position 0, the untrimmed text is
            ' used whole.
            x = Me.TextBox1.Text.Trim.LastIndexOf("-")

            If x > 0 Then
                resp = Me.TextBox1.Text.Trim.Substring(0, x)
            Else
                resp = Me.TextBox1.Text
            End If
            If funcion.Validar_Tabla("NUMRUC", "LISTARUC", "NUMRUC", resp, EmpCodigo) <> 0 Then
                ' Only the first row is read; the existence check above is what makes Rows(0)
                ' expected to be present.
                dato = funcion.TraerDatoRUC(resp)
                ' The RUC box gets the number plus "-" and CODIGO, while the DNI box gets the bare
                ' number.
                Me.TextBox5.Text = dato.Rows(0).Item("NUMRUC").ToString & "-" & dato.Rows(0).Item("CODIGO").ToString
                Me.TextBox4.Text = dato.Rows(0).Item("NUMRUC").ToString
                Me.TextBox2.Text = dato.Rows(0).Item("DENOMINACION").ToString
                Me.TextBox5.Focus()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs only while saving is enabled. The filter fragment becomes, for a new record with Tag 0,
    ''' "CODPROVEEDOR &lt;&gt; 0 AND NUMCEDULA", so any other supplier holding the same DNI counts
    ''' as a clash.
    ''' </summary>
    Private Sub TextBox4_Validated(sender As Object, e As EventArgs) Handles TextBox4.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Me.TextBox4.Text <> "" Then
                If funcion.Validar_Tabla_cod_string("CODPROVEEDOR", "PROVEEDOR",
                                            "CODPROVEEDOR <> " & Val(Me.TextBox1.Tag) & " AND NUMCEDULA", Me.TextBox4.Text, EmpCodigo) Then
                    Mensaje("Esta Cédula pertenece a otro Proveedor", win)
                    ' The duplicate value is cleared and focus returns here so it cannot be saved
                    ' unnoticed.
                    Me.TextBox4.Text = ""
                    Me.TextBox4.Focus()
                    Exit Sub
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same duplicate check as TextBox4_Validated, but against the RUC column.
    ''' </summary>
    Private Sub TextBox5_Validated(sender As Object, e As EventArgs) Handles TextBox5.Validated
        If Me.cmdGrabar.Enabled = True Then
            If Me.TextBox5.Text <> "" Then
                If funcion.Validar_Tabla_cod_string("CODPROVEEDOR", "PROVEEDOR",
                                            "CODPROVEEDOR <> " & Val(Me.TextBox1.Tag) & " AND RUC", Me.TextBox5.Text, EmpCodigo) Then
                    Mensaje("Este RUC pertenece a otro Proveedor", win)
                    Me.TextBox5.Text = ""
                    Me.TextBox5.Focus()
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the arrow-key cycle: Up goes back to TextBox17, Down wraps to TextBox1.
    ''' </summary>
    Private Sub TextBox6_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
            Case Else
        End Select

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
    End Sub
    Private Sub TextBox6_TextChanged(sender As Object, e As EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub Fecha1_TextChanged(sender As Object, e As EventArgs) Handles Fecha1.TextChanged

    End Sub


    ''' <summary>
    ''' Same filter; Enter moves to the date field.
    ''' </summary>
    Private Sub TextBox6_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If InStr(StringCadena, Chr(tecla)) = Nothing Then
            tecla = Nothing
        ElseIf tecla = Keys.Enter Then
            Fecha1.Focus()
        End If

        If tecla = Nothing Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter; Enter moves to the save button, so a second Enter can save.
    ''' </summary>
    Private Sub Fecha1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short
        tecla = Strings.Asc(e.KeyChar)

        If InStr(StringCadena, Chr(tecla)) = Nothing Then
            tecla = Nothing
        ElseIf tecla = Keys.Enter Then
            cmdGrabar.Focus()
        End If

        If tecla = Nothing Then
            e.Handled = True
        End If
    End Sub
#End Region

End Class
