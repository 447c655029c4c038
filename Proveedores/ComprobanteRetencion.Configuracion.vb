' Manages the withholding-receipt form's look and startup state: a two-colour diagonal gradient
' background, fonts and text colours for direct child controls, Escape to close, button modes,
' clearing the fields and amount decimals. The two gradient colours are read from ElriVo.xml, next
' to the running assembly, by Configuraciones when the form loads. ColorChanged keeps their names
' in color1 and color2, and the Closing handler writes them back to the same file. The Load
' handler fixes the order of the setup calls.
Imports Funcion.Funcion
Imports BD.Datos
Imports System.IO
Imports LaMarvin.Windows.Forms

Partial Class ComprobanteRetencion
	Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

#Region "Configuracion"

	''' <summary>
	''' The colour names saved here are what the Closing handler writes to the settings file and
	''' what Configuraciones reads back through LeerColor.
	''' </summary>
	Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
		' Repaints first so the new gradient shows at once, then stores the colour names that the
		' Closing handler will save.
		Refresh() ' Redibuja el Formulario 
		color1 = TopLeftColor.Color.Name.ToString
		color2 = BottomRightColor.Color.Name.ToString
	End Sub

	''' <summary>
	''' Replaces the default background with a gradient over the whole client area, running from
	''' TopLeftColor at the top-left to BottomRightColor at the bottom-right.
	''' </summary>
	Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
		Dim SoloBrocha As Brush
		' A zero-size client area, such as a minimised form, makes the gradient brush constructor
		' throw, and the empty Catch lets that paint pass quietly.
		Try
			SoloBrocha = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color(), BottomRightColor.Color(), Drawing2D.LinearGradientMode.ForwardDiagonal)
			e.Graphics.FillRectangle(SoloBrocha, ClientRectangle)
		Catch
		Finally
			If Not SoloBrocha Is Nothing Then SoloBrocha.Dispose()
		End Try
	End Sub

	''' <summary>
	''' The gradient is built from ClientRectangle, so any size change needs a full repaint or the
	''' old gradient would be stretched or partly redrawn.
	''' </summary>
	Private Sub ComprobanteRetencion_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		Refresh()
	End Sub

	''' <summary>
	''' Loads ElriVo.xml from the assembly's folder, so a missing file makes Load throw here. Then
	''' it walks the children of configuration/Usuario and applies the two colour entries whose key
	''' matches.
	''' </summary>
	Public Sub Configuraciones()
		Dim currentAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
		Dim currentLocation As String = currentAssembly.Location
		Dim Archivo As String
		Archivo = currentLocation
		Archivo = System.IO.Path.GetDirectoryName(currentLocation)
		Dim file As New System.IO.FileInfo(Archivo + "\ElriVo.xml")
		Dim document As New System.Xml.XmlDocument
		document.Load(file.FullName)

		Dim node As System.Xml.XmlNode
		For Each node In document("configuration")("Usuario")
			' Only "add" elements are checked, so comments or other nodes under Usuario are
			' skipped. An add element without a key or value attribute would fail on the .Value
			' access.
			If node.Name = "add" Then
				If node.Attributes.GetNamedItem("key").Value = "ComprobanteReten" Then
				End If
				If node.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then
					TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
				End If
				If node.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then
					BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Runs on every close, Escape included, and rewrites the whole settings file with the current
	''' colour names. Other entries are left as they were.
	''' </summary>
	Private Sub ComprobanteRetencion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		Dim currentAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
		Dim currentLocation As String = currentAssembly.Location

		Dim Archivo As String
		Archivo = currentLocation
		Archivo = System.IO.Path.GetDirectoryName(currentLocation)
		Dim file As New System.IO.FileInfo(Archivo + "\ElriVo.xml")
		Dim document As New System.Xml.XmlDocument
		document.Load(file.FullName)
		Dim node As System.Xml.XmlNode
		For Each node In document("configuration")("Usuario")
			If node.Name = "add" Then
				If node.Attributes.GetNamedItem("key").Value = "ComprobanteReten" Then
				End If
				If node.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then
					node.Attributes.GetNamedItem("value").Value = color1
				End If
				If node.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then
					node.Attributes.GetNamedItem("value").Value = color2
				End If
			End If

		Next
		' Save is what persists the edits. Without it the attribute changes stay only in the
		' in-memory document.
		document.Save(file.FullName)
	End Sub
#End Region

	''' <summary>
	''' Handles only the direct children of elControl; controls inside a GroupBox or Panel are not
	''' visited. Types are matched by exact class name, so a subclass with another name gets no
	''' styling.
	''' </summary>
	Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
		Dim Funcion As New Funcion.Funcion()
		Dim unControl As System.Windows.Forms.Control
		Dim TAMANO1, TAMANO2, TAMANO3, TAMANO4 As Single
		' Each size is the shared size plus a quarter point, for example 8 becomes 8.25 points.
		TAMANO1 = Principal.TAMANO1 + 0.25
		TAMANO2 = Principal.TAMANO2 + 0.25
		TAMANO3 = Principal.TAMANO3 + 0.25
		TAMANO4 = Principal.TAMANO4 + 0.25

		' Every direct child, styled or not, gets the Escape handler, so Escape closes the form
		' from any of them.
		For Each unControl In elControl.Controls ''recorremos la colecci?n de controles del formulario
			AddHandler unControl.KeyPress, AddressOf Salir
			''preguntamos si el control es un cuadro de texto
			If unControl.GetType().Name = "TextBox" _
			Or unControl.GetType().Name = "RadioButton" _
			Or unControl.GetType().Name = "TxtConta" _
			Or unControl.GetType().Name = "TxtMoneda" _
			Or unControl.GetType().Name = "ComboBox" _
			Or unControl.GetType().Name = "GroupBox" _
			Or unControl.GetType().Name = "Panel" _
			Then
				unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMANO1, _
										   System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
				' Each colour channel goes through CType(…, Byte), so a channel outside 0–255
				' raises an overflow instead of being clamped.
				unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(Funcion.ColorRed(CONCOLOR1), Byte), Integer), CType(CType(Funcion.ColorGreen(CONCOLOR1), Byte), Integer), CType(CType(Funcion.ColorBlue(CONCOLOR1), Byte), Integer))

			End If

			' GroupBox is in both lists, so it ends up with the second size and colour, because
			' this block runs after the first one.
			If unControl.GetType().Name = "Label" _
			Or unControl.GetType().Name = "GroupBox" _
			Then
				unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMANO2, _
										   System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
				unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(Funcion.ColorRed(CONCOLOR2), Byte), Integer), CType(CType(Funcion.ColorGreen(CONCOLOR2), Byte), Integer), CType(CType(Funcion.ColorBlue(CONCOLOR2), Byte), Integer))

			End If

			If unControl.GetType().Name = "CheckBox" Then
				unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMANO1, _
										   System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
				unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(Funcion.ColorRed(CONCOLOR4), Byte), Integer), CType(CType(Funcion.ColorGreen(CONCOLOR4), Byte), Integer), CType(CType(Funcion.ColorBlue(CONCOLOR4), Byte), Integer))

			End If

			If unControl.GetType().Name = "Button" Then
				unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMANO3, _
										   System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
				unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(Funcion.ColorRed(CONCOLOR3), Byte), Integer), CType(CType(Funcion.ColorGreen(CONCOLOR3), Byte), Integer), CType(CType(Funcion.ColorBlue(CONCOLOR3), Byte), Integer))

			End If

		Next

	End Sub

	''' <summary>
	''' 27 is the ASCII Escape code, which closes the form and so triggers the Closing handler that
	''' saves the colours.
	''' </summary>
	Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		Dim KeyAscii As Short
		KeyAscii = Asc(e.KeyChar)
		If KeyAscii = 27 Then
			Me.Close()
		End If
	End Sub

	''' <summary>
	''' Browse mode: navigation, search, new and delete are on, and save and cancel are off. Modify
	''' is off in both this mode and edit mode.
	''' </summary>
	Public Sub HabilitarBotones()
		cmdNuevo.Enabled = True
		cmdModificar.Enabled = False
		cmdGrabar.Enabled = False
		cmdCancelar.Enabled = False
		cmdEliminar.Enabled = True
		cmdbuscar.Enabled = True
		cmdPrimero.Enabled = True
		cmdAnterior.Enabled = True
		cmdSiguiente.Enabled = True
		cmdUltimo.Enabled = True
	End Sub

	''' <summary>
	''' Edit mode, the reverse of HabilitarBotones: only save and cancel stay enabled, so the user
	''' must finish or abandon the record before navigating.
	''' </summary>
	Public Sub DeshabilitarBotones()
		cmdNuevo.Enabled = False
		cmdModificar.Enabled = False
		cmdGrabar.Enabled = True
		cmdCancelar.Enabled = True
		cmdEliminar.Enabled = False
		cmdbuscar.Enabled = False
		cmdPrimero.Enabled = False
		cmdAnterior.Enabled = False
		cmdSiguiente.Enabled = False
		cmdUltimo.Enabled = False
	End Sub

	Public Sub Mensaje(ByVal mensaje_desplegar As String)
		' The string "0" means "no message", so callers can pass a status result through without a
		' popup appearing.
		If mensaje_desplegar <> "0" Then
			WinPopup1.WinPopupTitulo = "ElriVo"
			WinPopup1.WinPopupMensaje = mensaje_desplegar
			WinPopup1.WinPopupAutoHide = True
			WinPopup1.WinPopupGosthSpeed = 25
			WinPopup1.WinPopupAutoShow = True
			WinPopup1.WinPopupGosth = True
		End If
	End Sub

	''' <summary>
	''' Reloads the code list only when CargarDatos asks for it, then clears the flag so later calls
	''' do nothing until it is set again.
	''' </summary>
	Public Sub VerificarDatos()
		If CargarDatos = True Then
			dtCodigo.Rows.Clear()
			dtCodigo = sentRetencion.DsRecorrerCodigo(EmpCodigo)
			AsignarDataBinds()
			CargarDatos = False
		End If
	End Sub

	''' <summary>
	''' Tags on the lookup text boxes hold their selected codes, so each is reset to 0 along with
	''' the visible text.
	''' </summary>
	Public Sub Limpiar()
		Label1.Text = ""
		TextBox2.Text = ""
		TextBox5.Tag = 0
		TextBox5.Text = ""
		TextBox7.Text = ""
		TextBox9.Text = ""
		TextBox10.Tag = 0
		TextBox10.Text = ""
		TextBox11.Text = ""
		Fecha1.ResetText()
		Fecha1.Text = Today.ToShortDateString
		Fecha2.ResetText()
		TextBox17.Text = ""
		TextBox17.Tag = 0
		TextBox18.Tag = 0
		TextBox18.Text = ""
		TxtMoneda1.Text = ""
		TxtMoneda2.Text = ""
		TxtMoneda3.Text = ""
		TxtMoneda4.Text = ""
		TxtMoneda5.Text = ""
		TxtMoneda10.Text = ""
		TxtMoneda11.Text = ""
		TxtMoneda14.Text = ""
		TxtMoneda17.Text = ""
		TxtMoneda18.Text = ""
		TxtMoneda19.Text = ""
		TxtMoneda20.Text = ""
		TxtMoneda21.Text = ""
		TxtMoneda27.Text = ""
		TxtMoneda28.Text = ""
		TxtMoneda29.Text = ""
		TxtMoneda30.Text = ""
		TxtMoneda31.Text = ""

		TxtMoneda6.Text = ""
		TxtMoneda7.Text = ""
		TxtMoneda8.Text = ""
		TxtMoneda12.Text = ""
		TextBox13.Text = ""
		TextBox14.Text = ""

		Label39.Text = ""
		TextBox6.Text = ""
		TextBox6.Tag = 0
		Label43.Text = ""

		dgCompras.DataSource = Nothing
		dgPagoRetenNc.DataSource = Nothing

		' Both grids are unbound before dtCompras is cleared, so the grid is not tied to the table
		' while its rows are removed.
		PorcentajePredeterminado()

		dtCompras.Clear()
		estado = 1
		MonedaPredeterminada()
		EstadoDetalle = 0
		ceros = ""
		CheckBox1.Checked = False
		CheckBox1.Tag = 0
		' The branch fields are refilled from the current branch code: number and description are
		' both looked up in SUCURSAL by CODSUCURSAL within the company.
		TextBox6.Tag = SucCodigo
		TextBox6.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Val(TextBox6.Tag), EmpCodigo)
		Label43.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Val(TextBox6.Tag), EmpCodigo)
	End Sub

	''' <summary>
	''' Creates dtCodigo and dtDescripcion, so it must run before VerificarDatos, which clears
	''' dtCodigo's rows.
	''' </summary>
	Public Sub texto()
		dtCodigo = New DataTable("CODIGO")
		dtDescripcion = New DataTable("DESCRIPCION")

		Label1.Text = "Sr/(es):"
		Label2.Text = "RUC"
		Label28.Text = "Número"
		Label5.Text = "Fecha"
		Label37.Text = "Moneda*"
		Label7.Text = "Factura Nº*"
		Label8.Text = "Fecha"
		Label9.Text = "Total Factura"
		Label10.Text = "% Renta"
		Label12.Text = "IVA"
		Label14.Text = "IVA Retenido"
		Label34.Text = "Concepto"

		Label2.Text = "RUC"
		Label27.Text = "Proveedor*"
		Label15.Text = "Responsable"
		Label16.Text = " RUC/C.I. Nº"
		Label38.Text = "Comprobante*"
		Label33.Text = "Sucursal*"

		Label22.Text = "Gravada"
		Label23.Text = "IVA"
		Label26.Text = "Exenta"
		Label21.Text = "Total Factura"
		Label24.Text = "Total Retención IVA"

		MakeTablePagoRetenNc()
		MakeStylePagoRetenNc()
		dgCompras.ReadOnly = False
		cmdNuevo.Text = "&Nuevo"
		cmdModificar.Text = "&Modificar"
		' HabilitarBotones runs after this during Load and turns Modify off again.
		cmdModificar.Enabled = True
		dgPagoRetenNc.Visible = False
		cmdGrabar.Text = "&Grabar"
		cmdCancelar.Text = "&Cancelar"
		cmdEliminar.Text = "&Eliminar"
		cmdbuscar.Text = "&Buscar"
		cmdPrimero.Text = "&Primero"
		cmdAnterior.Text = "&Anterior"
		cmdSiguiente.Text = "&Siguiente"
		cmdUltimo.Text = "&Ultimo"

		TxtMoneda19.TxtMonedaDecimales = CANDECIMALESIMPORTE
		TxtMoneda7.TxtMonedaDecimales = 0
		TxtMoneda8.TxtMonedaDecimales = 2
		TxtMoneda9.TxtMonedaDecimales = 0

		Label28.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
		TextBox5.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
		TextBox5.ForeColor = Color.IndianRed
		Label21.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
		TxtMoneda2.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
		TxtMoneda2.ForeColor = Color.IndianRed
		Label22.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
		TxtMoneda10.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
		TxtMoneda10.ForeColor = Color.IndianRed
		Label24.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
		TxtMoneda3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
		TxtMoneda3.ForeColor = Color.IndianRed

		Label23.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
		TxtMoneda4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
		TxtMoneda4.ForeColor = Color.IndianRed
		Label26.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
		TxtMoneda5.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
		TxtMoneda5.ForeColor = Color.IndianRed
		Label32.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
		TxtMoneda31.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
		TxtMoneda31.ForeColor = Color.IndianRed
	End Sub

	''' <summary>
	''' TextBox18 must hold the currency number before calling. A currency with 0 decimals sets the
	''' amount boxes to 0 places, and any other value gives them CANDECIMALESIMPORTE.
	''' </summary>
	Public Sub decimalmoneda()
		decimales = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
		If decimales = 0 Then
			candecimales = 0
		Else
			candecimales = CANDECIMALESIMPORTE
		End If

		TxtMoneda2.TxtMonedaDecimales = candecimales
		TxtMoneda3.TxtMonedaDecimales = candecimales
		TxtMoneda4.TxtMonedaDecimales = candecimales
		TxtMoneda5.TxtMonedaDecimales = candecimales
		TxtMoneda10.TxtMonedaDecimales = candecimales
		TxtMoneda17.TxtMonedaDecimales = candecimales
		TxtMoneda18.TxtMonedaDecimales = candecimales
		TxtMoneda11.TxtMonedaDecimales = candecimales
		TxtMoneda30.TxtMonedaDecimales = candecimales
		' These two boxes keep 2 decimals whatever the currency.
		TxtMoneda19.TxtMonedaDecimales = 2
		TxtMoneda29.TxtMonedaDecimales = 2
		TxtMoneda1.TxtMonedaDecimales = candecimales
		TxtMoneda14.TxtMonedaDecimales = candecimales
		TxtMoneda27.TxtMonedaDecimales = candecimales
		TxtMoneda28.TxtMonedaDecimales = candecimales
		TxtMoneda12.TxtMonedaDecimales = candecimales
	End Sub

	''' <summary>
	''' The order matters. Styling is applied before clearing. Limpiar blanks Label1 and texto then
	''' sets its caption. texto creates the tables that VerificarDatos uses. Configuraciones loads
	''' the saved colours last, just before focus goes to New.
	''' </summary>
	Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		AsignarEventos(Me)
		Limpiar()
		texto()
		HabilitarBotones()
		Configuraciones()
		VerificarDatos()
		cmdNuevo.Focus()
	End Sub

End Class
