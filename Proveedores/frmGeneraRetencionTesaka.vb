' Collects a date range, a supplier-number range and a currency from keyboard-driven fields,
' checks them, and writes the matching supplier-payment withholdings to one text file. Both action
' buttons run the same sequence: Validaciones must pass, then ArmarCondicion rebuilds the shared
' condiciones SQL fragment, and only then does the query or report run, so the fragment always
' matches the fields on screen. The currency field keeps the currency code in TextBox7.Tag, and
' the rate, decimals and symbol lookups all read that Tag. Window state and gradient colours are
' read from ElriVo.xml on Load and written back to it on Closing.
Imports System.Xml
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

''' <summary>
''' Screen that gathers the withholdings on supplier payments for a date and supplier range and
''' writes them to one text file. Window state and gradient colours are kept in ElriVo.xml between
''' sessions.
''' </summary>
Public Class frmGeneraRetencionTesaka

    Dim SentInformes As New Global.SentInformes.Informes
    Dim sentFuncion As New Funcion.Funcion
    Dim ann As New Funcion.Sistema
    Dim ds, DsMover As New DataSet
    ''' <summary>
    ''' Colour names set only by ColorChanged; the Closing handler writes them back under the two
    ''' colour keys.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' SQL fragment appended after the base WHERE clause; every clause starts with AND, and an
    ''' empty string means no extra filter.
    ''' </summary>
    Dim condiciones As String = ""
    ''' <summary>
    ''' Set by DecimalMoneda to 0 when the currency's DECIMALES column is "0", otherwise to
    ''' CANDECIMALESIMPORTE.
    ''' </summary>
    Dim canDecimales As Integer
    Dim simbolo As String

#Region "propiedades del menu deslizable"

    ''' <summary>
    ''' Shared by both colour pickers; Refresh repaints through OnPaintBackground, so the gradient
    ''' follows the new colour at once.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        ' Names are kept for the closing handler to write back, so Configuraciones can restore
        ' them with LeerColor.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints a diagonal gradient from TopLeftColor to BottomRightColor over the whole client area.
    ''' A zero-width or zero-height rectangle, as when the form is minimized, makes the
    ''' LinearGradientBrush constructor throw, and the empty Catch then leaves the background
    ''' unpainted. Finally disposes the brush on both paths.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim pincel As Brush = Nothing
        Try
            pincel = New LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(pincel, Me.ClientRectangle)
        Catch
        Finally
            If Not pincel Is Nothing Then
                pincel.Dispose()
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The gradient is sized to the client rectangle, so the whole surface is repainted on resize
    ''' rather than only the newly exposed strip.
    ''' </summary>
    Private Sub RangoRetenciones_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Me.Refresh()

    End Sub


    ''' <summary>
    ''' Finds ElriVo.xml beside the executing assembly and applies the three RangoRetenciones keys.
    ''' It runs last in Load, so the saved window state and colours override whatever the designer
    ''' set.
    ''' </summary>
    Sub Configuraciones()
        Dim oAssembly As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim mPath As String = oAssembly.Location
        Dim ubi As String = mPath
        ubi = Path.GetDirectoryName(mPath)

        Dim fl As FileInfo = New FileInfo(ubi + "\ElriVo.xml")
        Dim loadDoc As XmlDocument = New XmlDocument
        loadDoc.Load(fl.FullName)

        ' Every add element under configuration/Usuario must carry key and value attributes, or
        ' this loop throws. Loading also throws if ElriVo.xml is absent from the assembly folder.
        For Each nodo As XmlNode In loadDoc.Item("configuration").Item("Usuario")

            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = "RangoRetenciones" Then
                    ' Only the exact text "1" maximizes; "0", an empty value or anything else
                    ' gives a normal window.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "RangoRetencionesColor1" Then
                    ' Colours are stored by name, or by hex ARGB for a custom colour.
                    Me.TopLeftColor.Color = LeerColor(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "RangoRetencionesColor2" Then
                    Me.BottomRightColor.Color = LeerColor(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: it updates the same three keys in place and saves the whole
    ''' document. It only changes add nodes that already exist, so a key missing from the file is
    ''' never created.
    ''' </summary>
    Private Sub RangoRetenciones_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim oAssembly As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim mPath As String = oAssembly.Location
        Dim ubi As String = mPath
        ubi = Path.GetDirectoryName(mPath)

        Dim fl As FileInfo = New FileInfo(ubi + "\ElriVo.xml")
        Dim loadDoc As XmlDocument = New XmlDocument
        loadDoc.Load(fl.FullName)

        For Each nodo As XmlNode In loadDoc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoRetenciones" Then
                    ' A minimized window is not Maximized, so it is stored as "0" and reopens in
                    ' the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoRetencionesColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoRetencionesColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next

        ' Save overwrites ElriVo.xml. A save failure, such as a read-only file, is not caught and
        ' surfaces from the Closing handler.
        loadDoc.Save(fl.FullName)

    End Sub

    ''' <summary>
    ''' Attached by AsignarEventos to the KeyPress of each direct child, so Escape (character 27)
    ''' closes the form from any of those controls.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds the Escape handler and applies font and colour by control kind, but only to the direct
    ''' children of elControl; controls nested inside a container are not visited. Matching is by
    ''' the runtime class name, so a subclass with a different name is skipped. Each size is its
    ''' setting plus a quarter point, so a TAMANO1 of 8 gives 8.25 pt.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim colores As New Funcion.Funcion
        Dim tam1 As Single = CDbl(TAMANO1) + 0.25!
        Dim tam2 As Single = CDbl(TAMANO2) + 0.25!
        Dim tam3 As Single = CDbl(TAMANO3) + 0.25!
        Dim tam4 As Single = CDbl(TAMANO4) + 0.25!

        For Each ctrl As Control In elControl.Controls
            AddHandler ctrl.KeyPress, AddressOf Salir
            If ctrl.GetType.Name = "TextBox" Or ctrl.GetType.Name = "RadioButton" Or _
            ctrl.GetType.Name = "TxtConta" Or ctrl.GetType.Name = "FlatComboBox" Or _
            ctrl.GetType.Name = "CheckedListBox" Or ctrl.GetType.Name = "TxtMoneda" _
            Then
                ctrl.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The colour is rebuilt from its red, green and blue parts as returned by
                ' ColorRed, ColorGreen and ColorBlue for the CONCOLOR setting.
                ctrl.ForeColor = System.Drawing.Color.FromArgb(colores.ColorRed(CONCOLOR1), colores.ColorGreen(CONCOLOR1), colores.ColorBlue(CONCOLOR1))
            End If
            If ctrl.GetType.Name = "Label" Or ctrl.GetType.Name = "GroupBox" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tam2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = System.Drawing.Color.FromArgb(colores.ColorRed(CONCOLOR2), colores.ColorGreen(CONCOLOR2), colores.ColorBlue(CONCOLOR2))
            End If
            If ctrl.GetType.Name = "CheckBox" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tam1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = System.Drawing.Color.FromArgb(colores.ColorRed(CONCOLOR4), colores.ColorGreen(CONCOLOR4), colores.ColorBlue(CONCOLOR4))
            End If
            If ctrl.GetType.Name = "Button" Then
                ctrl.Font = New Font("Microsoft Sans Serif", tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = System.Drawing.Color.FromArgb(colores.ColorRed(CONCOLOR3), colores.ColorGreen(CONCOLOR3), colores.ColorBlue(CONCOLOR3))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Shows text in the WinPopup2 notice with a fixed title, auto-show and auto-hide. Every
    ''' message this form shows goes through here.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup2.WinPopupTitulo = "ElriVo"
        WinPopup2.WinPopupMensaje = mensaje_desplegar
        WinPopup2.WinPopupAutoHide = True
        WinPopup2.WinPopupGosthSpeed = 25
        WinPopup2.WinPopupAutoShow = True
        WinPopup2.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' Leaves Fecha1 empty and Fecha2 set to today, so the default range has no lower bound and
    ''' ends today. The rate in TxtMoneda1 is not cleared.
    ''' </summary>
    Sub limpiar()
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox7.Text = ""
        Fecha1.Text = ""
        Fecha2.Text = ""

        Label7.Text = ""
        Label17.Text = ""
        Label15.Text = ""

        Fecha2.Text = funFecha()
        Fecha1.Focus()
    End Sub

    Public Sub Texto()
        Label16.Text = "Desde Fecha"
        Label14.Text = "Hasta Fecha"
        Label3.Text = "Desde Proveedor"
        Label4.Text = "Hasta Proveedor"
        Label11.Text = "Moneda"
        Label12.Text = "Cotización"

        CheckBox1.Text = "&Todos"

        Tool.SetToolTip(Me.cmdMostrar, "Muestra el Informe")
        Tool.SetToolTip(Me.cmdLimpiar, "Limpia todos los criterios de seleccion")
    End Sub

    ''' <summary>
    ''' Styling runs first, then limpiar fills the default end date, and Configuraciones comes last
    ''' so the saved window state wins.
    ''' </summary>
    Private Sub RangoRetencionesLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        limpiar()
        Texto()
        Configuraciones()

        Fecha1.Focus()

    End Sub

    ''' <summary>
    ''' Same validate, build and run order as btnGenerar; InformeMovimientosRegistrados runs only
    ''' after condiciones has been rebuilt from the current fields.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            InformeMovimientosRegistrados()
        End If
    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    ''' <summary>
    ''' Passes the search through the shared globals to a modal BuscarCodigo dialog.
    ''' Campo_clave_tablas is reset to 0 first, so a cancelled dialog leaves 0, which callers treat
    ''' as no selection.
    ''' </summary>
    Public Sub Buscar(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0)
        Dim BuscarCodigo As New BuscarCodigo
        Dim sentFuncion As New Funcion.Funcion

        Campo_clave_tablas = 0
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        BuscarCodigo.Text = nombre_tabla

        BuscarCodigo.ShowDialog()

        If BuscarCodigo.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim p As Parametros = BuscarCodigo.ResultadoBusqueda
            Campo_clave_tablas = p.CodBuscar
        End If
        BuscarCodigo.Dispose()
    End Sub

    ''' <summary>
    ''' Only the listed letters, digits, symbols, backspace, Enter, space and "*" get through; any
    ''' other key is swallowed through e.Handled. Enter moves to the upper-bound supplier, and "*"
    ''' opens the supplier search.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Acepta As Object

        Acepta = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " _
       & "*"
        ' InStr returns 0 when the character is absent, so a key such as "-" sets KeyAscii to 0
        ' and is discarded at the end. "*" is in the list on purpose, so it reaches the search
        ' branch below.
        If InStr(Acepta, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
        End If

        If KeyAscii = 42 Then 'si preiona "*"
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "", "", "", "", "", "", "", "", "")
            ' The key is compared with the text "0", the value Buscar leaves when nothing was
            ' chosen.
            If Campo_clave_tablas = "0" Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label7.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                ' Text gets the supplier number because Validaciones and ArmarCondicion compare
                ' NUMPROVEEDOR, while Tag keeps CODPROVEEDOR.
                TextBox3.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Label7.Text = sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            ' Zeroing the key stops the "*" itself from being typed into the box.
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Upper-bound counterpart of TextBox3; Enter moves on to btnGenerar.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Acepta As Object

        Acepta = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " " _
       & "*"

        If InStr(Acepta, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                btnGenerar.Focus()
            End If
        End If

        If KeyAscii = 42 Then 'si preiona "*"
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = "0" Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Label17.Text = ""
            Else
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Label17.Text = sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Currency field with no character filter. "*" fills the number and description from
    ''' Campo_numero_tablas and Campo_descripcion_tablas after the search.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            TxtMoneda1.Focus()
        End If

        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = "0" Then
                TextBox7.Tag = 0
                TextBox7.Text = ""
                Label15.Text = ""
            Else
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = Campo_numero_tablas
                Label15.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' "*" puts today's date, from funFecha, into the lower bound and swallows the key.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Fecha1.Text = funFecha()
            Mensaje("Fecha del Dia fijada como DESDE....")
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' "*" puts today's date into the upper bound; Enter moves to the first supplier field.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If

        If KeyAscii = 42 Then
            Fecha2.Text = funFecha()
            Mensaje("Fecha de Hoy fijada como HASTA...")

            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Up and Down arrows walk a loop: Fecha1, Fecha2, TextBox3, TextBox4, btnGenerar, btnLimpiar
    ''' and back to Fecha1. TextBox7 and TxtMoneda1 step between TextBox4 and Fecha1.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                btnGenerar.Focus()
        End Select

    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select

    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                Fecha2.Focus()
        End Select

    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select

    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Looks the typed text up by NUMPROVEEDOR and shows the supplier name. Tag is left alone,
    ''' because ArmarCondicion reads only Text. An unknown number stays in the box and only the name
    ''' label is cleared.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla_cod_string("NUMPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo) = 0 Then
                Label7.Text = ""
                Mensaje("Proveedor no esta definido")
            Else
                Label7.Text = sentFuncion.Descripcion_Tabla("(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
            End If
        Else
            Label7.Text = ""
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla_cod_string("NUMPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EmpCodigo) = 0 Then
                Label17.Text = ""
                Mensaje("Cliente no esta definido")
            Else
                Label17.Text = sentFuncion.Descripcion_Tabla("(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EmpCodigo)
            End If
        Else
            Label17.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' An unknown currency is cleared and replaced by the default one, a known one sets Tag to its
    ''' CODMONEDA and reloads the rate, and an empty box falls back to the default. DecimalMoneda
    ''' runs last on every path because it reads the Tag the branches just set.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated

        If TextBox7.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo) = 0 Then
                Label15.Text = ""
                Mensaje("Moneda no esta definida")
                SeleccionaTexto(TextBox7)
                TextBox7.Text = ""
                Label15.Text = ""
                MonedaPredeterminada()
                MonedaCotizacion()
            Else
                TextBox7.Tag = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                Label15.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                MonedaCotizacion()
            End If
        Else
            TextBox7.Text = ""
            Label15.Text = ""
            MonedaPredeterminada()
            MonedaCotizacion()
        End If
        DecimalMoneda()
    End Sub
    ''' <summary>
    ''' A valid date is rewritten through CDate, so Text takes the current culture's short-date
    ''' form. An invalid one stays in the box for Validaciones to reject.
    ''' </summary>
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated

        If Fecha1.Text.Trim.Length > 0 Then
            If Not IsDate(Fecha1.Text) Then
                Mensaje("Fecha no Valida...Verifique!!!")
                SeleccionaTexto(Fecha1)
            Else
                Fecha1.Text = CDate(Fecha1.Text)
            End If
        End If
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated

        If Fecha2.Text.Trim.Length > 0 Then
            If Not IsDate(Fecha2.Text) Then
                Mensaje("Fecha no Valida...Verifique!!!")
                SeleccionaTexto(Fecha2)
            Else
                Fecha2.Text = CDate(Fecha2.Text)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Loads the default currency when none is chosen and refetches the rate only when the rate box
    ''' is empty, so a typed rate is kept.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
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

    ''' <summary>
    ''' Builds day/month/year with literal slashes from Now whatever the culture. It is the default
    ''' end date, the "*" shortcut and the date used for rate lookups.
    ''' </summary>
    Private Function funFecha() As String
        Dim fecha_pantalla As String
        fecha_pantalla = Format(Now, "dd")
        fecha_pantalla = fecha_pantalla + "/" + Format(Now, "MM")
        fecha_pantalla = fecha_pantalla + "/" + Format(Now, "yyyy")
        Return fecha_pantalla
    End Function

    ''' <summary>
    ''' Binds the currency number, code and description to the first table of the dataset
    ''' Predeterminado returns. Existing bindings are cleared first because a second binding on the
    ''' same property throws. The fallo flag keeps an exception from also raising the
    ''' missing-default prompt.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim fallo As Boolean = False
        Try
            Dim ds As New DataSet
            ds = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox7.DataBindings.Clear()
            Label15.DataBindings.Clear()
            Label15.DataBindings.Add(New Binding("Text", ds, "Table.DESMONEDA"))
            TextBox7.DataBindings.Add(New Binding("Text", ds, "Table.NUMMONEDA"))
            TextBox7.DataBindings.Add(New Binding("Tag", ds, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch ex As Exception
            fallo = True
            Mensaje(ex.Message)
        Finally
            ' Also runs after an exception, which is shown above, so the prompt is only for a lookup
            ' that found no default currency.
            If Not fallo AndAlso TextBox7.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fetches the selling rate for the currency in TextBox7.Tag as of today's date, not the chosen
    ''' range. The value passes through a binding that is removed right away. The Decimal conversion
    ''' throws on empty or non-numeric text, the empty Catch absorbs it, and Finally prompts only
    ''' when the box is empty.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Try
            Dim ds As New DataSet
            ds = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox7.Tag, funFecha)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New Binding("Text", ds, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            Dim resultado As Decimal
            resultado = CType(TxtMoneda1.Text, Decimal)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
        Finally
            If TxtMoneda1.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & funFecha() & " , por favor ingrese una")
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Descripcion_Tabla returns text, so only an exact "0" means no decimals.
    ''' </summary>
    Private Sub DecimalMoneda()

        If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole text and focuses the box, so the user can retype a rejected value at once.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    ''' <summary>
    ''' Returns False and shows a message on an invalid date, a reversed date range or a reversed
    ''' supplier range. An empty field skips its range check, leaving that bound open.
    ''' </summary>
    Function Validaciones()
        ' A date the Validated handlers rejected is still in its box; it is reported here before any cast.
        If (Fecha1.Text.Trim.Length > 0 And Not IsDate(Fecha1.Text.Trim)) Or (Fecha2.Text.Trim.Length > 0 And Not IsDate(Fecha2.Text.Trim)) Then
            Mensaje("Fecha no Valida...Verifique!!!")
            Return False
        End If
        If Not Fecha1.Text.Trim.Length = 0 And Not Fecha2.Text.Trim.Length = 0 Then
            If (CType(Fecha1.Text.Trim, Date) > CType(Fecha2.Text.Trim, Date)) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(Fecha2)
                Return False
            End If
        End If

        If Not TextBox3.Text.Trim.Length = 0 And Not TextBox4.Text.Trim.Length = 0 Then
            ' Both numbers are left-padded with zeros to 10 characters so the text comparison
            ' follows numeric order. For example, 25 and 100 become 0000000025 and 0000000100,
            ' which compare correctly, while plain text would put "25" after "100".
            If TextBox3.Text.Trim.PadLeft(10, "0"c) > TextBox4.Text.Trim.PadLeft(10, "0"c) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox4)
                Return False
            End If
        End If

        If IsDate(Fecha1.Text.Trim) And IsDate(Fecha2.Text.Trim) Then
            If CDate(Fecha2.Text) < CDate(Fecha1.Text) Then
                Mensaje("La fecha desde debe ser Menor")
                SeleccionaTexto(Fecha1)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value stays inside its SQL literal; ab'c becomes ab''c.
    ''' </summary>
    Private Function EscaparSql(ByVal texto As String) As String
        Return texto.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Rebuilds condiciones from scratch on each call. The dates give four cases (both, only from,
    ''' only to, neither), and so do the supplier numbers, each adding inclusive bounds. PR refers
    ''' to PAGORETENCION and P to PROVEEDOR, the aliases used by the generator query.
    ''' </summary>
    Public Sub ArmarCondicion()
        condiciones = ""

        If Not Fecha1.Text.Trim.Length = 0 And Not Fecha2.Text.Trim.Length = 0 Then
            ' PR.FECHA is cast as well, so both sides compare as datetimes rather than as text.
            condiciones = condiciones & " AND CAST(PR.FECHA AS DATETIME) >= CAST('" + EscaparSql(Fecha1.Text.Trim) + "' AS DATETIME) AND CAST(PR.FECHA AS DATETIME) <= CAST('" + EscaparSql(Fecha2.Text.Trim) + "' AS DATETIME) "
        End If

        If Not Fecha1.Text.Trim.Length = 0 And Fecha2.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND CAST(PR.FECHA AS DATETIME) >= CAST('" + EscaparSql(Fecha1.Text.Trim) + "' AS DATETIME) "
        End If

        If Fecha1.Text.Trim.Length = 0 And Not Fecha2.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND CAST(PR.FECHA AS DATETIME) <= CAST('" + EscaparSql(Fecha2.Text.Trim) + "' AS DATETIME) "
        End If

        If Not TextBox3.Text.Trim.Length = 0 And Not TextBox4.Text.Trim.Length = 0 Then
            ' The SQL pads the same way as Validaciones: for 25, replicate('0',8) plus '25' gives
            ' '0000000025'. The space placed inside ltrim is removed by ltrim, so the padded value
            ' stays 10 characters long.
            condiciones = condiciones & " AND replicate('0',10-len(P.NUMPROVEEDOR))+ltrim(rtrim(P.NUMPROVEEDOR)) >= replicate('0',10-len('" + EscaparSql(TextBox3.Text.Trim) + "'))+ltrim(rtrim(' " + EscaparSql(TextBox3.Text.Trim) + "')) AND replicate('0',10-len(P.NUMPROVEEDOR))+ltrim(rtrim(P.NUMPROVEEDOR)) <= replicate('0',10-len('" + EscaparSql(TextBox4.Text.Trim) + "'))+ltrim(rtrim(' " + EscaparSql(TextBox4.Text.Trim) + "'))"
        End If

        If Not TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND replicate('0',10-len(P.NUMPROVEEDOR))+ltrim(rtrim(P.NUMPROVEEDOR)) >= replicate('0',10-len('" + EscaparSql(TextBox3.Text.Trim) + "'))+ltrim(rtrim(' " + EscaparSql(TextBox3.Text.Trim) + "')) "
        End If

        If TextBox3.Text.Trim.Length = 0 And Not TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND replicate('0',10-len(P.NUMPROVEEDOR))+ltrim(rtrim(P.NUMPROVEEDOR)) <= replicate('0',10-len('" + EscaparSql(TextBox4.Text.Trim) + "'))+ltrim(rtrim(' " + EscaparSql(TextBox4.Text.Trim) + "')) AND replicate('0',10-len(P.NUMPROVEEDOR))+ltrim(rtrim(P.NUMPROVEEDOR)) <= replicate('0',10-len('" + EscaparSql(TextBox4.Text.Trim) + "'))+ltrim(rtrim(' " + EscaparSql(TextBox4.Text.Trim) + "'))"
        End If


    End Sub

    ''' <summary>
    ''' Reads the symbol of the currency in TextBox7.Tag into the simbolo field.
    ''' </summary>
    Private Sub simbolomoneda()
        simbolo = sentFuncion.Descripcion_Tabla("SIMBOLO", "MONEDA", "CODMONEDA", TextBox7.Tag, EmpCodigo)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLimpiar.Click
        limpiar()
    End Sub

    ''' <summary>
    ''' Validation must pass before condiciones is rebuilt, so the file never uses a fragment built
    ''' from rejected input.
    ''' </summary>
    Private Sub btnGenerar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            GenerarTXTparaTesakaMasivo()
        End If
    End Sub

    ''' <summary>
    ''' Selects the withholding codes of the current company, narrowed by condiciones and ordered by
    ''' NUMRETEN descending. It appends the block that ObtenerStringTesaka returns for each code, in
    ''' that order. The file goes to an application-folder Retenciones directory unless the user
    ''' picks another folder.
    ''' </summary>
    Private Sub GenerarTXTparaTesakaMasivo()
        Dim stringParaTesaka As String = ""

        Dim consulta As String = " SELECT PR.CODRETEN AS CODRETENCION " & _
                             " FROM PROVEEDOR P, PAGORETENCION PR " & _
                             " WHERE P.CODPROVEEDOR = PR.CODPROVEEDOR" & _
                             " AND PR.CODEMPRESA = " & EmpCodigo & " "
        If condiciones <> "" Then
            consulta += condiciones
        End If
        consulta += " ORDER BY NUMRETEN DESC "
        Dim dr As DataTable
        dr = sentFuncion.GetDataTable(consulta)

        For Each row As DataRow In dr.Rows
            ' The DataRow lookup matches "codretencion" to the CODRETENCION alias because
            ' column-name lookup ignores case when there is no exact match.
            stringParaTesaka += sentFuncion.ObtenerStringTesaka(row("codretencion"))
        Next

        ' Reached both when the query returns no rows and when every returned block is empty; no
        ' file is written and no folder dialog appears.
        If stringParaTesaka = "" Then
            Mensaje("No hay retenciones en este rango")
            Exit Sub
        End If

        Dim appPath As String
        Dim fullPath As String
        appPath = System.AppDomain.CurrentDomain.BaseDirectory
        fullPath = appPath & "Retenciones"

        ' Cancelling the dialog keeps the default Retenciones folder under the application base
        ' directory.
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fullPath = FolderBrowserDialog1.SelectedPath
        End If

        ' Only the default folder can be missing here, since the dialog returns an existing path.
        If Not System.IO.Directory.Exists(fullPath) Then
            System.IO.Directory.CreateDirectory(fullPath)
        End If

        ' The culture-formatted timestamp has its slashes, colons and spaces turned into
        ' underscores, since "/" and ":" cannot appear in a Windows file name. Two runs in the
        ' same second produce the same name.
        fullPath += "\Retencion_" + System.DateTime.Now.ToString().Replace("/", "_").Replace(":", "_").Replace(" ", "_") + ".txt"

        Try

            ' Both branches create or overwrite the file, because StreamWriter does not append by
            ' default, so a same-second name replaces the earlier file. Either way the text is
            ' written as UTF-8.
            If File.Exists(fullPath) Then
                Dim sw As New StreamWriter(fullPath)
                sw.Write(stringParaTesaka)
                sw.Close()
            Else
                Dim sw As New StreamWriter(fullPath, False)
                sw.Write(stringParaTesaka)
                sw.Close()
            End If
            Mensaje("Archivo para Tesaka Generado Correctamente")
        Catch ex As Exception
            ' The exception detail is dropped; the user sees only this generic message.
            Mensaje("Se produjo un error al intentar generar el archivo para Tesaka")
        End Try


    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    ''' <summary>
    ''' Continues the arrow loop from the generate button to the clear button.
    ''' </summary>
    Private Sub btnGenerar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnGenerar.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                btnLimpiar.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Closes the arrow loop by wrapping from the clear button back to Fecha1.
    ''' </summary>
    Private Sub btnLimpiar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnLimpiar.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                btnGenerar.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select
    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
End Class
