' Windows form that collects filter ranges and payment settings for a supplier payment run, checks
' them, and turns the filters into an SQL condition fragment. On load it clears the inputs and
' sets captions and defaults. It then applies a window state and two gradient colors read from
' ElriVo.xml beside the executing assembly, and on closing it writes those values back into the
' same entries. Supplier boxes accept only a fixed character set, open a lookup dialog on '*', and
' are checked against the PROVEEDOR table when they lose focus. The Show button runs Validaciones
' first; only when that passes does ArmarCondicion rebuild the condiciones field before the report
' step reads it.
Imports System.IO

Partial Public Class SupplierPaymentForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Color names stored by ColorChanged; the Closing handler writes them into the
	''' RangoResumenFacturasColor1 and RangoResumenFacturasColor2 entries of ElriVo.xml.
	''' </summary>
	Private Color1 As String
	Private Color2 As String
	''' <summary>
	''' WHERE fragment that ArmarCondicion rebuilds from scratch on every Show click. Each clause
	''' starts with AND, so the fragment is appended after an existing condition.
	''' </summary>
	Dim condiciones As String
	''' <summary>
	''' Cleared together with the grid binding by limpiar.
	''' </summary>
	Dim dtNew As DataTable
	Dim orden As String
	Dim _database As BD.ConnectionManager

    ''' <summary>
    ''' Filter inputs as ArmarCondicion uses them: TextBox3/TextBox4 are the from/to supplier
    ''' number, TextBox2/TextBox1 the from/to supplier type, Fecha3/Fecha2 the from/to purchase
    ''' date, TextBox11/TextBox12 the from/to purchase number, and TextBox13/TextBox15 the from/to
    ''' order number. TextBox5, TextBox8, TextBox9 and Fecha1 are checked by Validaciones but are
    ''' not part of the condition.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents FlatRadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents FlatRadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents FlatRadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents FlatRadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdMostrar As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents cmdLimpiar As System.Windows.Forms.Button
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FlatRadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents FlatRadioButton2 As System.Windows.Forms.RadioButton

	''' <summary>
	''' Refresh repaints synchronously, so OnPaintBackground uses the new picker colors at once. The
	''' names are then kept for saving on close. Color.Name gives a known color name or, for a
	''' custom color, its ARGB hex digits.
	''' </summary>
	Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
		Refresh()
		Color1 = TopLeftColor.Color.Name.ToString
		Color2 = BottomRightColor.Color.Name.ToString
	End Sub

	''' <summary>
	''' Paints the client area with a diagonal gradient from TopLeftColor at the top-left to
	''' BottomRightColor at the bottom-right. The base method is not called, so nothing else is
	''' drawn underneath.
	''' </summary>
	Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As System.Drawing.Brush = Nothing
        Try
            ' LinearGradientBrush throws when the rectangle has zero width or height, as when the
            ' form is minimized. The empty Catch then leaves the background unpainted instead of
            ' raising.
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' Disposal runs whether or not painting succeeded; brush stays Nothing if the
            ' constructor threw.
            If (Not (brush) Is Nothing) Then
                brush.Dispose()
            End If
        End Try

	End Sub
	''' <summary>
	''' The gradient is sized to ClientRectangle, so every size change forces a full repaint.
	''' </summary>
	Private Sub RangoDocIngresadosProv_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		Refresh()
	End Sub

	''' <summary>
	''' Reads ElriVo.xml beside the executing assembly. A missing file, a missing
	''' configuration/Usuario node or an "add" element without key or value throws here.
	''' </summary>
	Sub Configuraciones()
        ' The settings file is located through the folder of the executing assembly, not the
        ' current working directory.
        Dim Ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim RutaEnsamblado As String = Ensamblado.Location
        Dim Directorio As String = RutaEnsamblado
        Directorio = System.IO.Path.GetDirectoryName(RutaEnsamblado)

        Dim ArchivoXML As New FileInfo(Directorio & "\ElriVo.xml")
        Dim xmldoc As New Xml.XmlDocument()
        xmldoc.Load(ArchivoXML.FullName)
        Dim Ele As Xml.XmlNode
        ' Only add elements under configuration/Usuario are read, and the three keys may appear in
        ' any order; other keys are ignored.
        For Each Ele In xmldoc("configuration")("Usuario")
            If Ele.Name = "add" Then
                If Ele.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    ' Only the exact text "1" maximizes the form; any other value, including "0",
                    ' gives a normal window.
                    If Ele.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Ele.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    Me.TopLeftColor.Color = LeerColor(Ele.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Ele.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    Me.BottomRightColor.Color = LeerColor(Ele.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
	End Sub
	''' <summary>
	''' Writes the window state and colors back into ElriVo.xml. Only "add" entries that already
	''' exist are updated; none are created.
	''' </summary>
	Private Sub RangoDocIngresadosProv_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim RutaEnsamblado As String = Ensamblado.Location
        Dim Directorio As String = RutaEnsamblado
        Directorio = System.IO.Path.GetDirectoryName(RutaEnsamblado)

        Dim ArchivoXML As New FileInfo(Directorio & "\ElriVo.xml")
        Dim xmldoc As New Xml.XmlDocument()
        xmldoc.Load(ArchivoXML.FullName)
        Dim Ele As Xml.XmlNode
        For Each Ele In xmldoc("configuration")("Usuario")
            If Ele.Name = "add" Then
                If Ele.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    ' Maximized is stored as "1" and any other state, minimized included, as "0",
                    ' which Configuraciones reads back as a normal window.
                    If Me.WindowState = FormWindowState.Maximized Then
                        Ele.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Ele.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Ele.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    ' Color1 and Color2 hold whatever ColorChanged last stored.
                    Ele.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Ele.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    Ele.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The file was loaded again at closing instead of reusing the load-time document, so the
        ' save keeps the file's current content and changes only these three values.
        xmldoc.Save(ArchivoXML.FullName)
	End Sub
	''' <summary>
	''' Esc (character 27) closes the form; Texto attaches this handler to the form's own KeyPress
	''' event.
	''' </summary>
	Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = Asc(e.KeyChar)
		If KeyAscii = 27 Then Me.Close()
	End Sub
	''' <summary>
	''' Sets captions, tooltips and fixed starting values. In Load it must run after limpiar, which
	''' would otherwise blank the label text set here. Each call adds one more Salir subscription to
	''' KeyPress.
	''' </summary>
	Sub Texto()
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
		' TextBox14 receives a fixed tag and text that limpiar never resets.
		TextBox14.Tag = 7
		TextBox14.Text = "17"
		Label8.Text = "ITAU"
		Tool.SetToolTip(cmdMostrar, "Muestra el Informe")
		Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")
		AddHandler KeyPress, AddressOf Salir
	End Sub
	''' <summary>
	''' Blanks every filter and payment field, sets the amount boxes to 0, and restores the radio
	''' defaults. With FlatRadioButton6 checked, ArmarCondicion filters on currency code 1. Label8
	''' is blanked too, and only the Load sequence sets it again through Texto.
	''' </summary>
	Sub limpiar()
		TextBox1.Text = ""
		TextBox2.Text = ""
		TextBox3.Text = ""
		TextBox4.Text = ""
		TextBox5.Text = ""
		TextBox6.Text = ""
		TextBox7.Text = ""
		Fecha1.Text = ""
		TextBox8.Text = ""
		TextBox9.Text = ""
		TextBox13.Text = ""
		TextBox15.Text = ""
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
		FlatRadioButton2.Checked = True
        FlatRadioButton4.Checked = True
        FlatRadioButton6.Checked = True
		' Empties dtNew and unbinds the grid so no earlier result stays on screen.
		dtNew.Clear()
		DataGridView1.DataSource = Nothing
	End Sub
	''' <summary>
	''' Selects all the text and focuses the box so the user can retype a rejected value directly.
	''' </summary>
	Private Sub SeleccionaTexto(ByRef caja As TextBox)
		caja.SelectionStart = 0
		caja.SelectionLength = Len(caja.Text)
		caja.Focus()
	End Sub
	''' <summary>
	''' Order matters: limpiar resets values, Texto sets captions and defaults, and Configuraciones
	''' applies the saved window state and colors last. A missing or malformed ElriVo.xml makes
	''' Configuraciones throw here, before TextBox3 gets focus.
	''' </summary>
	Private Sub RangoDocIngresadosProv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
		limpiar()
		Texto()
		Configuraciones()
		TextBox3.Focus()
	End Sub
	''' <summary>
	''' Validaciones stops at the first failing rule and shows its message. condiciones is rebuilt
	''' only after a full pass, so the report never reads a condition left from an earlier click.
	''' </summary>
	Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
		If Validaciones() = True Then
			ArmarCondicion()
			InfomeDocumentosIngresados()
		Else
			Exit Sub
		End If
	End Sub
	''' <summary>
	''' Clearing also re-enables the Show button.
	''' </summary>
	Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
		limpiar()
		cmdMostrar.Enabled = True
	End Sub
	''' <summary>
	''' Filters keystrokes in the from-supplier box. A character outside the allowed set sets
	''' KeyAscii to 0, and the final check turns that into e.Handled so the key is dropped. Enter
	''' moves to TextBox4 and '*' opens the supplier lookup.
	''' </summary>
	Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		Dim Numeros As Object
		Numeros = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " & "*"
		If InStr(Numeros, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If (KeyAscii = Keys.Enter) Then
				TextBox4.Focus()
			End If
		End If
		If KeyAscii = 42 Then 'Para el Asterisco
            ' The lookup leaves its choice in the shared Campo_clave_tablas; 0 means nothing was
            ' chosen.
            MdBuscador.Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
			If Campo_clave_tablas = 0 Then
				TextBox3.Tag = 0
				TextBox3.Text = ""
				Label7.Text = ""
			Else
				' Tag keeps the internal CODPROVEEDOR. The box shows the NUMPROVEEDOR and the
				' label the supplier name, both looked up for the company in EmpCodigo.
				' ArmarCondicion filters on the box text, not on the Tag.
				TextBox3.Tag = Campo_clave_tablas
				TextBox3.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
				Label7.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
			End If
			' The asterisk is always swallowed, so it never appears in the box.
			KeyAscii = 0
		End If

		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
    ''' <summary>
    ''' Loads the table and column names into shared search variables, which the dialog reads, then
    ''' shows BuscarCodigo modally. Campo_clave_tablas is reset to 0 first, so closing the dialog
    ''' with anything but OK leaves 0 for callers to test.
    ''' </summary>
    Sub Buscar(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0)
		Dim PopupNew As BuscarCodigo = New BuscarCodigo
		Dim sentencia As New Funcion.Funcion
		Campo_clave_tablas = 0

		CodigoBus = nombre_campo_codigo
		NumCodigoBus = nombre_campo_numcodigo
		DescripcionBus = nombre_campo_descripcion
		NombreTablaBus = nombre_tabla

		PopupNew.Text = nombre_tabla
		PopupNew.ShowDialog()
		If PopupNew.DialogResult = Windows.Forms.DialogResult.OK Then

			Dim intIndex As Parametros

			intIndex = PopupNew.ResultadoBusqueda
			Campo_clave_tablas = intIndex.CodBuscar

		End If
		PopupNew.Dispose()

	End Sub
	''' <summary>
	''' Same filtering and lookup as TextBox3_KeyPress, for the to-supplier box and Label17; Enter
	''' moves on to Fecha1.
	''' </summary>
	Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		Dim Numeros As Object
		Numeros = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " & "*"
		If InStr(Numeros, Chr(KeyAscii)) = 0 Then
			KeyAscii = 0
		Else
			If (KeyAscii = Keys.Enter) Then
				Fecha1.Focus()
			End If
		End If
		If KeyAscii = 42 Then 'Para el Asterisco
            MdBuscador.Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
			If Campo_clave_tablas = 0 Then
				TextBox4.Tag = 0
				TextBox4.Text = ""
				Label17.Text = ""
			Else
				TextBox4.Tag = Campo_clave_tablas
				TextBox4.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
				Label17.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
			End If
			KeyAscii = 0
		End If

		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' Enter moves to TextBox2; '*' passes the date control's own message to Mensaje.
	''' </summary>
	Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		If KeyAscii = 13 Then
			TextBox2.Focus()
		End If
		If KeyAscii = 42 Then 'Para el Asterisco
            Mensaje(Fecha1.Mensaje, Nothing)
		End If

	End Sub
	''' <summary>
	''' Enter moves focus straight to the Show button.
	''' </summary>
	Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short = Asc(e.KeyChar)
		If KeyAscii = 13 Then
			cmdMostrar.Focus()
		End If
		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' Arrow keys move between fields: Up goes to TextBox1 and Down to TextBox8. With the next two
	''' handlers, Down runs TextBox4, Fecha1, TextBox2, the same path Enter follows from TextBox3.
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
	''' When focus leaves, a typed supplier number is checked against PROVEEDOR for the current
	''' company. A result of 0 from Validar_Tabla means no match, so the box is emptied and
	''' refocused. A blank box only clears the name label. The Tag set by an earlier lookup is left
	''' as it was.
	''' </summary>
	Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
		If TextBox3.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, CStr(EmpCodigo)) = 0 Then
                Label7.Text = ""
                Mensaje("Proveedor no esta definido", Nothing)
                TextBox3.Text = ""
                TextBox3.Focus()
            Else
                Label7.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
            End If
        Else
            Label7.Text = ""
        End If
    End Sub
	''' <summary>
	''' Same check for the to-supplier box, writing the name into Label17.
	''' </summary>
	Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
		If TextBox4.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, CStr(EmpCodigo)) = 0 Then
                Label17.Text = ""
                Mensaje("Proveedor no esta definido", Nothing)
                TextBox4.Text = ""
                TextBox4.Focus()
            Else
                Label17.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EmpCodigo)
            End If
        Else
            Label17.Text = ""
        End If
	End Sub
	''' <summary>
	''' Shows the date control's message each time the control loses focus.
	''' </summary>
	Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
		Mensaje(Fecha1.Mensaje, Nothing)
	End Sub
	''' <summary>
	''' Runs the checks in a fixed order and returns False at the first failure, after showing a
	''' message and focusing a field. It returns True only when all pass. Range checks run only when
	''' both ends are filled and compare trimmed text, not numbers: from "9" and to "10" is rejected
	''' because "9" sorts after "10".
	''' </summary>
	Function Validaciones()
		'--------------------------------------------
		'Objetivo:Validar el ingreso de datos
		'--------------------------------------------
		If Not TextBox3.Text.Trim.Length = 0 And Not TextBox4.Text.Trim.Length = 0 Then
			If TextBox3.Text.Trim > TextBox4.Text.Trim Then
				Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
				SeleccionaTexto(TextBox4)
				Return False
			End If
		End If
		If Not TextBox2.Text.Trim.Length = 0 And Not TextBox1.Text.Trim.Length = 0 Then
			If TextBox1.Text.Trim > TextBox2.Text.Trim Then
				Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
				SeleccionaTexto(TextBox1)
				Return False
			End If
		End If
		' The debit account is required and may hold at most 10 characters after trimming; an
		' 11-character value such as "12345678901" fails.
		If TextBox5.Text.Trim.Length = 0 Then
			Mensaje("Debe tener una cuenta a ser debitada. Favor Verifique....", Nothing)
			SeleccionaTexto(TextBox5)
			Return False
		Else
			If TextBox5.Text.Trim.Length > 10 Then
				Mensaje("El numero de caracteres de la cuenta debe ser igual o menor a 10, Favor Verifique....", Nothing)
				SeleccionaTexto(TextBox5)
				Return False
			Else
                ' The payment date must not be empty. It is compared as a date with today's date.
                If Fecha1.FechaCadena = "" OrElse Fecha1.FechaDate < DateTime.Today Then
                    ' A date equal to today is accepted; only strictly earlier dates fail.
                    Mensaje("Ingrese Fecha valida, Favor Verifique....", Nothing)
                    SeleccionaTexto(TextBox5)
                    Return False
                Else
                    ' TextBox9 and TextBox8 are tested untrimmed, so a single space passes.
                    If TextBox9.Text = "" Then
                        Mensaje("Ingrese Nombre para el Archivo Favor Verifique....", Nothing)
                        SeleccionaTexto(TextBox9)
                        Return False
                    Else
                        If TextBox8.Text = "" Then
                            Mensaje("Ingrese Direccion Favor Verifique....", Nothing)
                            SeleccionaTexto(TextBox8)
                            Return False
                        Else
                            ' Fecha3 is the lower purchase-date bound and Fecha2 the upper one;
                            ' equal dates pass.
                            If Fecha3.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
                                If Fecha2.FechaDate < Fecha3.FechaDate Then
                                    Mensaje("La fecha desde debe ser Menor", Nothing)
                                    Fecha2.Focus()
                                    Return False
                                End If
                            End If
                            If Not TextBox11.Text.Trim.Length = 0 And Not TextBox12.Text.Trim.Length = 0 Then
                                If TextBox11.Text.Trim > TextBox12.Text.Trim Then
                                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                                    SeleccionaTexto(TextBox11)
                                    Return False
                                End If
                            End If
                            If Not TextBox13.Text.Trim.Length = 0 And Not TextBox15.Text.Trim.Length = 0 Then
                                If TextBox13.Text.Trim > TextBox15.Text.Trim Then
                                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                                    SeleccionaTexto(TextBox13)
                                    Return False
                                End If
                            End If
                            ' Reached only after every earlier rule has passed.
                            Return True
                        End If
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside an SQL string literal; O'Brien becomes
    ''' O''Brien.
    ''' </summary>
    Private Function SqlTexto(ByVal valor As String) As String
        Return valor.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Rebuilds condiciones from the filters. Each from/to pair adds a closed range when both ends
    ''' are filled, a single bound when only one is, and nothing when both are blank. Example:
    ''' TextBox3 = "100" with TextBox4 blank adds " AND P.NUMPROVEEDOR &gt;= '100' ". Every fragment
    ''' refers to the aliases P, tpr, C and cp.
    ''' </summary>
    Sub ArmarCondicion()
        condiciones = ""
        If Not TextBox3.Text.Trim.Length = 0 And Not TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND P.NUMPROVEEDOR >= '" & SqlTexto(TextBox3.Text.Trim) & "' AND P.NUMPROVEEDOR <= '" & SqlTexto(TextBox4.Text.Trim) & "' "
        End If
        If Not TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND P.NUMPROVEEDOR >= '" & SqlTexto(TextBox3.Text.Trim) & "' "
        End If
        If TextBox3.Text.Trim.Length = 0 And Not TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND P.NUMPROVEEDOR <= '" & SqlTexto(TextBox4.Text.Trim) & "' "
        End If
        ' For supplier type, TextBox2 gives the lower bound and TextBox1 the upper bound.
        If Not TextBox2.Text.Trim.Length = 0 And Not TextBox1.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND tpr.NUMtipoproveedor >= '" & SqlTexto(TextBox2.Text.Trim) & "' AND tpr.NUMtipoproveedor  <= '" & SqlTexto(TextBox1.Text.Trim) & "' "
        End If
        If Not TextBox2.Text.Trim.Length = 0 And TextBox1.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND tpr.NUMtipoproveedor >= '" & SqlTexto(TextBox2.Text.Trim) & "' "
        End If
        If TextBox2.Text.Trim.Length = 0 And Not TextBox1.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND tpr.NUMtipoproveedor <= '" & SqlTexto(TextBox1.Text.Trim) & "' "
        End If
        ' Currency is always filtered: with FlatRadioButton6 checked, both C and cp must have code
        ' 1; any other choice gives code 2.
        If FlatRadioButton6.Checked Then
            condiciones = condiciones + " AND C.CODMONEDA = 1 and cp.CODMONEDA = 1 "
        Else
            condiciones = condiciones + " AND C.CODMONEDA = 2  and cp.CODMONEDA = 2  "
        End If
        If Fecha3.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' BETWEEN includes both end dates; the date text is escaped before it is cast on the
            ' server.
            condiciones = condiciones + " AND C.FECHACOMPRA BETWEEN CAST('" & SqlTexto(Fecha3.FechaCadena) & "' AS DATETIME) AND CAST('" & SqlTexto(Fecha2.FechaCadena) & "' AS DATETIME) "
        End If
        If Fecha3.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condiciones = condiciones + " AND C.FECHACOMPRA >= CAST('" & SqlTexto(Fecha3.FechaCadena) & "' AS DATETIME) "
        End If
        If Fecha3.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condiciones = condiciones + " AND C.FECHACOMPRA <= CAST('" & SqlTexto(Fecha2.FechaCadena) & "' AS DATETIME) "
        End If
        If Not TextBox11.Text.Trim.Length = 0 And Not TextBox12.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND C.NUMCOMPRA >= '" & SqlTexto(TextBox11.Text.Trim) & "' AND C.NUMCOMPRA <= '" & SqlTexto(TextBox12.Text.Trim) & "' "
        End If
        If Not TextBox11.Text.Trim.Length = 0 And TextBox12.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND C.NUMCOMPRA >= '" & SqlTexto(TextBox11.Text.Trim) & "' "
        End If
        If TextBox11.Text.Trim.Length = 0 And Not TextBox12.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND C.NUMCOMPRA <= '" & SqlTexto(TextBox12.Text.Trim) & "' "
        End If
        ' Order numbers follow the same three-way pattern, with TextBox13 as the lower bound and
        ' TextBox15 as the upper bound.
        If Not TextBox13.Text.Trim.Length = 0 And Not TextBox15.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND C.NROORDEN >= '" & SqlTexto(TextBox13.Text.Trim) & "' AND C.NROORDEN <= '" & SqlTexto(TextBox15.Text.Trim) & "' "
        End If
        If Not TextBox13.Text.Trim.Length = 0 And TextBox15.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND C.NROORDEN >= '" & SqlTexto(TextBox13.Text.Trim) & "' "
        End If
        If TextBox13.Text.Trim.Length = 0 And Not TextBox15.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND C.NROORDEN <= '" & SqlTexto(TextBox15.Text.Trim) & "' "
        End If
    End Sub
End Class
