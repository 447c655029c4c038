' Code-behind for a supplier withholding-voucher form that paints a two-colour diagonal gradient
' background, styles its controls and resets its fields. The two gradient colours are read from
' the user section of ElriVo.xml, next to the executable, when the form loads, and written back to
' that file when it closes. The _Load handler fixes the order of setup: generic control styling,
' field reset, captions and tables, browse-mode buttons, saved colours, then a one-time data load.
' The form-wide fields it uses are shared with the rest of the partial class: the tables, the mode
' flags, and the colour names color1 and color2.
Option Strict Off
Option Explicit On
Imports LaMarvin.Windows.Forms
Imports System.Xml

Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each colour picker change forces a full repaint, so the gradient drawn by OnPaintBackground
    ''' follows the new colour at once.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        ' The colour names kept here are what the Closing handler writes back. Configuraciones
        ' turns them into colours again, reading a custom colour's name as its hex ARGB value.
        color1 = Me.TopLeftColor.Color.Name.ToString
        color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a gradient from TopLeftColor in the top-left corner to
    ''' BottomRightColor in the bottom-right. The base method is not called, so the form's plain
    ''' BackColor is never drawn.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As Brush
        Try
            ' LinearGradientBrush throws for an empty rectangle, as when the form is minimised.
            ' The empty Catch lets the paint pass skip the fill instead of failing.
            brush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized from ClientRectangle, so a resize must repaint all of it; otherwise
    ''' stretched or stale bands would remain.
    ''' </summary>
    Private Sub ComprobanteRetencion_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Restores both gradient colours from the add entries under configuration/Usuario. It needs
    ''' ElriVo.xml to exist next to the running assembly and to hold that section. Keys other than
    ''' the two colour keys are ignored.
    ''' </summary>
    Sub Configuraciones()
        Dim Archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\ElriVo.xml")
        Dim Documento As New XmlDocument()
        Documento.Load(Archivo.FullName)
        Dim Cadena As String
        ' The XmlNode indexer returns the first child element with the given name, so only the
        ' first Usuario element is scanned.
        For Each Nodo As XmlNode In Documento("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteReten" Then
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then Me.TopLeftColor.Color = LeerColor(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then Me.BottomRightColor.Color = LeerColor(Nodo.Attributes.GetNamedItem("value").Value.ToString)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Saves both colours on close by loading the same file, overwriting the values of the two
    ''' colour entries and saving it again. Only existing add entries are updated; missing keys are
    ''' not created, so such a colour is simply not saved.
    ''' </summary>
    Private Sub ComprobanteRetencion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\ElriVo.xml")
        Dim Documento As New xmlDocument()
        Documento.Load(Archivo.FullName)
        Dim Cadena As String
        For Each Nodo As XmlNode In Documento("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteReten" Then
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then Nodo.Attributes.GetNamedItem("value").Value = color1
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then Nodo.Attributes.GetNamedItem("value").Value = color2
            End If
        Next
        ' Save rewrites the whole file in place, so every other setting in it is kept as it was
        ' loaded.
        Documento.Save(Archivo.FullName)
    End Sub

    ''' <summary>
    ''' Applies the user's font sizes and text colours by exact runtime type name, and hooks
    ''' Escape-to-close. It walks only the direct children of the control it is given, so controls
    ''' nested inside panels or group boxes are not styled or hooked.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim ctrol As System.Windows.Forms.Control
        Dim sentfuncion As New Funcion.Funcion
        'para el tipo fuente y el color fuente
        Dim mitamanofuente1 As Single = CDbl(TAMANO1) + 0.25
        Dim mitamanofuente2 As Single = CDbl(TAMANO2) + 0.25
        Dim mitamanofuente3 As Single = CDbl(TAMANO3) + 0.25
        Dim mitamanofuente4 As Single = CDbl(TAMANO4) + 0.25
        For Each ctrol In elControl.Controls
            ' Every direct child closes the form on Escape through Salir.
            AddHandler ctrol.KeyPress, AddressOf Salir
            'fuente de las cajas de texto
            If ctrol.GetType.Name = "TextBox" Or ctrol.GetType.Name = "RadioButton" Or ctrol.GetType.Name = "TxtConta" Or ctrol.GetType.Name = "TxtMoneda" Or ctrol.GetType.Name = "ComboBox" Or ctrol.GetType.Name = "GroupBox" Or ctrol.GetType.Name = "Panel" Then
                ctrol.Font = New System.Drawing.Font("Microsoft Sans Serif", mitamanofuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' Each CONCOLOR value is split into red, green and blue parts; FromArgb with three
                ' arguments gives an opaque colour.
                ctrol.ForeColor = System.Drawing.Color.FromArgb(sentfuncion.ColorRed(CONCOLOR1), sentfuncion.ColorGreen(CONCOLOR1), sentfuncion.ColorBlue(CONCOLOR1))
            End If
            'fuente de las etiquetas
            If ctrol.GetType.Name = "Label" Or ctrol.GetType.Name = "GroupBox" Then
                ctrol.Font = New System.Drawing.Font("Microsoft Sans Serif", mitamanofuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrol.ForeColor = System.Drawing.Color.FromArgb(sentfuncion.ColorRed(CONCOLOR2), sentfuncion.ColorGreen(CONCOLOR2), sentfuncion.ColorBlue(CONCOLOR2))
            End If

            'colores para los checkbox
            If ctrol.GetType.Name = "CheckBox" Then
                ctrol.Font = New System.Drawing.Font("Microsoft Sans Serif", mitamanofuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrol.ForeColor = System.Drawing.Color.FromArgb(sentfuncion.ColorRed(CONCOLOR4), sentfuncion.ColorGreen(CONCOLOR4), sentfuncion.ColorBlue(CONCOLOR4))
            End If
            'colores para los botones
            If ctrol.GetType.Name = "Button" Then
                ctrol.Font = New System.Drawing.Font("Microsoft Sans Serif", mitamanofuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrol.ForeColor = System.Drawing.Color.FromArgb(sentfuncion.ColorRed(CONCOLOR3), sentfuncion.ColorGreen(CONCOLOR3), sentfuncion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' KeyPress handler shared by all controls hooked in AsignarEventos. Character code 27 is
    ''' Escape, which closes the form and so raises the Closing handler that saves the colours.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Browse mode: creating, editing, deleting, searching and record navigation are enabled, while
    ''' Grabar and Cancelar stay off until an edit starts.
    ''' </summary>
    Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdbuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
    End Sub

    ''' <summary>
    ''' Edit mode: only Grabar, Cancelar and Modificar stay enabled, so the user can't navigate away
    ''' or start another record before saving or cancelling.
    ''' </summary>
    Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdbuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
    End Sub
    'esta funcion carga el contenido a mensaje para mostrar en el simulador win pop
    Sub Mensaje(ByVal mensaje_desplegar As String)
        ' The string "0" is treated as "nothing to show", so the popup is left untouched.
        If mensaje_desplegar <> "0" Then
            Me.WinPopup1.WinPopupTitulo = "OndaNet"
            Me.WinPopup1.WinPopupMensaje = mensaje_desplegar
            Me.WinPopup1.WinPopupAutoHide = True
            Me.WinPopup1.WinPopupGosthSpeed = 25
            Me.WinPopup1.WinPopupAutoShow = True
            Me.WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the code table only while the CargarDatos flag is set, then clears the flag, so later
    ''' calls don't query again. dtCodigo must already exist, which is why _Load runs texto before
    ''' this.
    ''' </summary>
    Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            ' The rows are cleared before the field is replaced, so anything still holding the old
            ' table sees it empty rather than stale.
            dtCodigo = sentRetencion.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the entry fields for a new voucher. Tag values of 0 mark the lookup boxes as having
    ''' no code chosen. Fecha1 defaults to today, while Fecha2 is left blank.
    ''' </summary>
    Sub Limpiar()
        Me.Label1.Text = ""
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox5.Tag = 0
        Me.TextBox5.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox9.Text = ""
        Me.TextBox10.Tag = 0
        Me.TextBox10.Text = ""
        Me.TextBox11.Text = ""
        Me.Fecha1.ResetText()
        Me.Fecha1.Text = System.DateTime.Today.ToShortDateString
        Me.Fecha2.ResetText()

        Me.TextBox17.Text = ""
        Me.TextBox17.Tag = 0
        Me.TextBox18.Tag = 0
        Me.TextBox18.Text = ""

        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TxtMoneda3.Text = ""
        Me.TxtMoneda4.Text = ""
        Me.TxtMoneda5.Text = ""
        Me.TxtMoneda10.Text = ""
        Me.TxtMoneda11.Text = ""
        Me.TxtMoneda14.Text = ""
        Me.TxtMoneda17.Text = ""
        Me.TxtMoneda18.Text = ""
        Me.TxtMoneda19.Text = ""
        Me.TxtMoneda20.Text = ""
        Me.TxtMoneda21.Text = ""
        Me.TxtMoneda27.Text = ""
        Me.TxtMoneda28.Text = ""
        Me.TxtMoneda29.Text = ""
        Me.TxtMoneda30.Text = ""
        Me.TxtMoneda31.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda8.Text = ""
        Me.TxtMoneda12.Text = ""
        Me.TextBox13.Text = ""
        Me.TextBox14.Text = ""

        Me.Label39.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox6.Tag = 0
        Me.Label43.Text = ""
        Me.dgCompras.DataSource = Nothing
        Me.dgPagoRetenNc.DataSource = Nothing

        PorcentajePredeterminado()

        ' dtCompras is cleared, not recreated, so it must already exist when Limpiar runs; _Load
        ' calls Limpiar before texto.
        dtCompras.Clear()
        estado = 1

        MonedaPredeterminada()
        EstadoDetalle = 0
        ceros = ""

        ' The branch box falls back to the current SucCodigo, and its branch number and
        ' description are looked up for the current EmpCodigo.
        Me.TextBox6.Tag = SucCodigo
        Me.TextBox6.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Val(Me.TextBox6.Tag), EmpCodigo)
        Me.Label43.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Val(Me.TextBox6.Tag), EmpCodigo)
    End Sub

    'asigna los titulos en los campos de texto en todas los formularios de maestro
    Sub texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Me.Label1.Text = "Sr/(es):"
        Me.Label2.Text = "RUC"
        Me.Label28.Text = "Número"
        Me.Label5.Text = "Fecha"
        Me.Label37.Text = "Moneda*"

        Me.Label7.Text = "Factura Nº*"
        Me.Label8.Text = "Fecha"
        Me.Label9.Text = "Total Factura"
        Me.Label10.Text = "% Renta"
        Me.Label12.Text = "IVA"
        Me.Label14.Text = "IVA Retenido"
        Me.Label34.Text = "Concepto"
        Me.Label2.Text = "RUC"
        Me.Label27.Text = "Proveedor*"
        Me.Label15.Text = "Responsable"
        Me.Label16.Text = " RUC/C.I. Nº"

        Me.Label38.Text = "Comprobante*"
        Me.Label33.Text = "Sucursal*"

        Me.Label22.Text = "Gravada"
        Me.Label23.Text = "IVA"
        Me.Label26.Text = "Exenta"
        Me.Label21.Text = "Total Factura"
        Me.Label24.Text = "Total Retención IVA"

        MakeTablePagoRetenNc()
        MakeStylePagoRetenNc()
        Me.dgCompras.ReadOnly = False


        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdModificar.Enabled = True
        Me.dgPagoRetenNc.Visible = False

        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdbuscar.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"

        ' This setting for TxtMoneda19 holds only until decimalmoneda runs, which sets it to 2.
        Me.TxtMoneda19.TxtMonedaDecimales = CANDECIMALESIMPORTE


        Me.TxtMoneda7.TxtMonedaDecimales = 0
        Me.TxtMoneda8.TxtMonedaDecimales = 2

        Me.TxtMoneda9.TxtMonedaDecimales = 0


        Me.Label28.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Me.TextBox5.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox5.ForeColor = Color.IndianRed

        Me.Label21.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Me.TxtMoneda2.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TxtMoneda2.ForeColor = Color.IndianRed


        Me.Label22.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Me.TxtMoneda10.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TxtMoneda10.ForeColor = Color.IndianRed
        Me.Label24.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Me.TxtMoneda3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TxtMoneda3.ForeColor = Color.IndianRed


        Me.Label23.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Me.TxtMoneda4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TxtMoneda4.ForeColor = Color.IndianRed
        Me.Label26.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Me.TxtMoneda5.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TxtMoneda5.ForeColor = Color.IndianRed

        Me.Label32.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Me.TxtMoneda31.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TxtMoneda31.ForeColor = Color.IndianRed

    End Sub

    ''' <summary>
    ''' Sets the decimal places of the amount fields from the currency whose number is in TextBox18.
    ''' A DECIMALES value of 0 gives whole-number amounts; any other value, for example 2 or 3,
    ''' gives CANDECIMALESIMPORTE rather than that count.
    ''' </summary>
    Sub decimalmoneda()
        ' CInt throws if the lookup result is empty or not numeric, so TextBox18 must hold a known
        ' currency number.
        decimales = CInt(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", Me.TextBox18.Text, EmpCodigo))
        If decimales = 0 Then
            candecimales = 0
        Else
            candecimales = CANDECIMALESIMPORTE
        End If

        Me.TxtMoneda2.TxtMonedaDecimales = candecimales
        Me.TxtMoneda3.TxtMonedaDecimales = candecimales
        Me.TxtMoneda4.TxtMonedaDecimales = candecimales
        Me.TxtMoneda5.TxtMonedaDecimales = candecimales
        Me.TxtMoneda10.TxtMonedaDecimales = candecimales
        Me.TxtMoneda17.TxtMonedaDecimales = candecimales
        Me.TxtMoneda18.TxtMonedaDecimales = candecimales
        Me.TxtMoneda11.TxtMonedaDecimales = candecimales
        Me.TxtMoneda30.TxtMonedaDecimales = candecimales

        ' These two fields always keep two decimals, whatever the currency.
        Me.TxtMoneda19.TxtMonedaDecimales = 2
        Me.TxtMoneda29.TxtMonedaDecimales = 2


        Me.TxtMoneda1.TxtMonedaDecimales = candecimales
        Me.TxtMoneda14.TxtMonedaDecimales = candecimales

        Me.TxtMoneda27.TxtMonedaDecimales = candecimales
        Me.TxtMoneda28.TxtMonedaDecimales = candecimales

        Me.TxtMoneda12.TxtMonedaDecimales = candecimales

    End Sub

    ''' <summary>
    ''' The order matters: styling before captions lets texto's fonts win, texto creates dtCodigo
    ''' before VerificarDatos uses it, and Configuraciones restores the colours before the form is
    ''' first shown.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        texto()
        HabilitarBotones()
        Configuraciones()
        VerificarDatos()
        Me.cmdNuevo.Focus()
    End Sub

End Class
