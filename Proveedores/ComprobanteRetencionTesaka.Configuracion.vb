' Partial form that governs the look and basic state of a withholding-receipt screen. The
' background is a diagonal gradient between two colour pickers, whose colours are read from and
' written back to ElriVo.xml beside the running assembly. Child controls get fonts and colours
' from Principal settings, and Escape closes the form. HabilitarBotones and DeshabilitarBotones
' switch the toolbar between browse and edit modes. Limpiar, texto and decimalmoneda reset fields,
' set captions and fix decimals. The Load handler runs these in a set order.
Imports BD.BD.CLBaseDeDatos
Partial Public Class ComprobanteRetencionTesaka
    Inherits System.Windows.Forms.Form

#Region " Constantes y Variables Privadas "

#End Region

#Region " Codigo generado por el Diseñador de Windows Forms "
#End Region

#Region "PAINT FONDO"
    ''' <summary>
    ''' Refresh forces a full repaint, so OnPaintBackground redraws the gradient with the newly
    ''' picked colour straight away.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        ' The colour names are kept so Closing can write them to the settings file and
        ' Configuraciones can read them back through LeerColor.
        color1 = TopLeftColor.Color.Name.ToString()
        color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Does not call the base method, so the gradient is the whole background. It runs from
    ''' TopLeftColor at the top-left corner to BottomRightColor at the bottom-right. Any exception
    ''' while building or drawing the brush is swallowed, leaving that paint pass blank. One such
    ''' case is a zero-width or zero-height client area, which LinearGradientBrush rejects. Finally
    ''' disposes the brush on both paths.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pincel As System.Drawing.Brush = Nothing
        Try
            pincel = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(pincel, Me.ClientRectangle)
        Catch ex As Exception
        Finally
            If Not pincel Is Nothing Then pincel.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched over the whole client rectangle, so a resize changes every pixel.
    ''' Without a full refresh, only the newly exposed strip would repaint and the old gradient
    ''' would show seams.
    ''' </summary>
    Private Sub ComprobanteRetencion_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Reads the two saved gradient colours from ElriVo.xml in the folder of the executing
    ''' assembly. Nothing is caught, so the file must exist with a configuration/Usuario element.
    ''' Each add entry there needs key and value attributes; otherwise Load, the loop or
    ''' GetNamedItem raises an exception. Keys other than the two colour keys are ignored, and a
    ''' missing key leaves that picker's colour unchanged.
    ''' </summary>
    Public Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = ensamblado.Location
        Dim directorio As String = ruta
        directorio = System.IO.Path.GetDirectoryName(ruta)
        Dim archivo As New System.IO.FileInfo(directorio & "\ElriVo.xml")
        Dim documento As New System.Xml.XmlDocument()
        documento.Load(archivo.FullName)
        Dim nodo As System.Xml.XmlNode
        ' The XmlElement indexer returns the first child element with that name. The loop visits
        ' every child node of Usuario, comments included, which is why the Name check follows.
        For Each nodo In documento("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then TopLeftColor.Color = LeerColor(nodo.Attributes.GetNamedItem("value").Value.ToString())
                If nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then BottomRightColor.Color = LeerColor(nodo.Attributes.GetNamedItem("value").Value.ToString())
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on every close, including one started by Escape through Salir. It writes color1 and
    ''' color2 back into the same two entries that Configuraciones reads, then saves the whole file.
    ''' It only updates entries that already exist; a missing key is not added. Any load or save
    ''' failure propagates out of the close.
    ''' </summary>
    Private Sub ComprobanteRetencion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = ensamblado.Location
        Dim directorio As String = ruta
        directorio = System.IO.Path.GetDirectoryName(ruta)
        Dim archivo As New System.IO.FileInfo(directorio & "\ElriVo.xml")
        Dim documento As New System.Xml.XmlDocument()
        documento.Load(archivo.FullName)
        Dim nodo As System.Xml.XmlNode
        For Each nodo In documento("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then nodo.Attributes.GetNamedItem("value").Value = color1
                If nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then nodo.Attributes.GetNamedItem("value").Value = color2
            End If
        Next
        documento.Save(archivo.FullName)
    End Sub

    ''' <summary>
    ''' Only the direct children of elControl are visited, with no recursion. Load passes the form
    ''' itself, so controls inside a GroupBox or Panel get neither the Escape handler nor this
    ''' styling. Types are matched by exact runtime class name, so a subclass with another name
    ''' matches no branch and keeps its own font.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim funcionColor As New Funcion.Funcion()
        ' Each configured size is raised by a quarter point; a stored size of 8 becomes 8.25
        ' points.
        Dim tamanio1 As Single = CSng(CDbl(Principal.TAMANO1) + 0.25)
        Dim tamanio2 As Single = CSng(CDbl(Principal.TAMANO2) + 0.25)
        Dim tamanio3 As Single = CSng(CDbl(Principal.TAMANO3) + 0.25)
        Dim tamanio4 As Single = CSng(CDbl(Principal.TAMANO4) + 0.25)
        Dim control As System.Windows.Forms.Control
        For Each control In elControl.Controls
            AddHandler control.KeyPress, AddressOf Salir
            ' TxtConta and TxtMoneda are matched by their class names alongside the standard
            ' control types.
            If control.GetType().Name = "TextBox" Or control.GetType().Name = "RadioButton" Or control.GetType().Name = "TxtConta" Or control.GetType().Name = "TxtMoneda" Or control.GetType().Name = "ComboBox" Or control.GetType().Name = "GroupBox" Or control.GetType().Name = "Panel" Then
                control.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanio1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Each component passes through CByte, so a value outside 0 to 255 from the
                ' Funcion helpers raises an OverflowException.
                control.ForeColor = System.Drawing.Color.FromArgb(CByte(funcionColor.ColorRed(Principal.CONCOLOR1)), CByte(funcionColor.ColorGreen(Principal.CONCOLOR1)), CByte(funcionColor.ColorBlue(Principal.CONCOLOR1)))
            End If
            ' GroupBox also matches the earlier block, and this later assignment wins. A GroupBox
            ' therefore ends up with the tamanio2 size and the CONCOLOR2 colour.
            If control.GetType().Name = "Label" Or control.GetType().Name = "GroupBox" Then
                control.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanio2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = System.Drawing.Color.FromArgb(CByte(funcionColor.ColorRed(Principal.CONCOLOR2)), CByte(funcionColor.ColorGreen(Principal.CONCOLOR2)), CByte(funcionColor.ColorBlue(Principal.CONCOLOR2)))
            End If
            If control.GetType().Name = "CheckBox" Then
                control.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanio1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = System.Drawing.Color.FromArgb(CByte(funcionColor.ColorRed(Principal.CONCOLOR4)), CByte(funcionColor.ColorGreen(Principal.CONCOLOR4)), CByte(funcionColor.ColorBlue(Principal.CONCOLOR4)))
            End If
            If control.GetType().Name = "Button" Then
                control.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanio3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = System.Drawing.Color.FromArgb(CByte(funcionColor.ColorRed(Principal.CONCOLOR3)), CByte(funcionColor.ColorGreen(Principal.CONCOLOR3)), CByte(funcionColor.ColorBlue(Principal.CONCOLOR3)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Character code 27 is Escape. Closing here still raises the Closing event, so the colours are
    ''' saved.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If tecla = 27 Then Close()
    End Sub

    ''' <summary>
    ''' Browse mode: navigation, search, new, modify and delete are enabled, while save and cancel
    ''' stay off until editing starts.
    ''' </summary>
    Public Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdbuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub

    ''' <summary>
    ''' Edit mode is the exact inverse of HabilitarBotones. Only save and cancel are left enabled,
    ''' so the user cannot navigate away in the middle of an edit.
    ''' </summary>
    Public Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdbuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub

    ''' <summary>
    ''' The string "0" is treated as no message and leaves the popup untouched. Any other text
    ''' configures WinPopup1 with the title, auto-show, auto-hide and fading set.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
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
    ''' Reloads only while CargarDatos is set, then clears the flag so later calls do nothing until
    ''' something sets it again. It empties the current dtCodigo before replacing it with a fresh
    ''' result for the current company, then rebinds. dtCodigo must already exist; texto creates it,
    ''' and Load calls texto first.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentRetencion.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to a blank new-record state. Tags holding codes go back to 0, totals and
    ''' text are emptied, and both grids are unbound. Fecha1 defaults to today while Fecha2 stays
    ''' reset. The default percentage and currency are restored.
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
        Fecha1.Text = Today.ToShortDateString()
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
        PorcentajePredeterminado()
        dtCompras.Clear()
        estado = 1
        MonedaPredeterminada()
        EstadoDetalle = 0
        ceros = ""
        CheckBox1.Checked = False
        CheckBox1.Tag = 0
        ' This replaces the 0 assigned above, so a cleared form defaults to the user's current
        ' branch rather than to no branch.
        TextBox6.Tag = Principal.SucCodigo
        ' Val then CStr turns the Tag into a numeric string key. Number and description come from
        ' two separate SUCURSAL lookups for the current company.
        TextBox6.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Val(TextBox6.Tag)), Principal.EmpCodigo)
        Label43.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Val(TextBox6.Tag)), Principal.EmpCodigo)
    End Sub

    ''' <summary>
    ''' Creates the CODIGO and DESCRIPCION tables, sets captions and prepares the payment grid,
    ''' which starts hidden. The totals get bold captions and larger IndianRed figures.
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
        Me.cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdModificar.Enabled = True
        dgPagoRetenNc.Visible = False
        Me.cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdbuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
        TxtMoneda19.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda7.TxtMonedaDecimales = CStr(0)
        TxtMoneda8.TxtMonedaDecimales = CStr(2)
        TxtMoneda9.TxtMonedaDecimales = CStr(0)
        Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Bold)
        TextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Bold)
        TextBox5.ForeColor = System.Drawing.Color.IndianRed
        Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda2.ForeColor = System.Drawing.Color.IndianRed
        Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda10.ForeColor = System.Drawing.Color.IndianRed
        Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda3.ForeColor = System.Drawing.Color.IndianRed
        Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda4.ForeColor = System.Drawing.Color.IndianRed
        Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda5.ForeColor = System.Drawing.Color.IndianRed
        Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda31.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Bold)
        TxtMoneda31.ForeColor = System.Drawing.Color.IndianRed
    End Sub

    ''' <summary>
    ''' The currency code typed in TextBox18 selects the decimals. A currency whose DECIMALES is 0
    ''' shows whole amounts. Any other value uses the global CANDECIMALESIMPORTE rather than the
    ''' looked-up count. For example, DECIMALES of 2 with a global setting of 2 gives 2, while
    ''' DECIMALES of 0 gives 0.
    ''' </summary>
    Public Sub decimalmoneda()
        decimales = CInt(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox18.Text, Principal.EmpCodigo))
        If decimales = 0 Then
            candecimales = 0
        Else
            candecimales = CInt(Principal.CANDECIMALESIMPORTE)
        End If
        TxtMoneda2.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda3.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda4.TxtMonedaDecimales = CStr(candecimales)
        ' TxtMoneda5 and TxtMoneda11 always show 3 decimals, and TxtMoneda19 and TxtMoneda29
        ' always show 2, whatever the currency.
        TxtMoneda5.TxtMonedaDecimales = CStr(3)
        TxtMoneda10.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda17.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda18.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda11.TxtMonedaDecimales = CStr(3)
        TxtMoneda30.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda19.TxtMonedaDecimales = CStr(2)
        TxtMoneda29.TxtMonedaDecimales = CStr(2)
        TxtMoneda1.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda14.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda27.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda28.TxtMonedaDecimales = CStr(candecimales)
        TxtMoneda12.TxtMonedaDecimales = CStr(candecimales)
    End Sub

    ''' <summary>
    ''' The order matters. Styling runs first so later text keeps the assigned fonts. Limpiar sets
    ''' defaults before texto creates dtCodigo and the captions. Configuraciones restores the saved
    ''' gradient. VerificarDatos comes last because it clears dtCodigo, which texto must already
    ''' have created.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        texto()
        HabilitarBotones()
        Configuraciones()
        VerificarDatos()
        Me.cmdNuevo.Focus()
    End Sub
End Class
