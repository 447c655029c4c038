' A Windows form that collects the filters for a report of supplier payments: supplier, branch and
' currency ranges, a payment date range, and a required report currency with its exchange rate. On
' load it clears the fields, sets the captions, loads the default currency and its rate for today,
' and restores the window state and gradient colours from ElriVo.xml, which it writes back on
' closing. Enter and the arrow keys move through the fields in a fixed cycle, and '*' opens a
' lookup in the code fields. The Mostrar button runs Validaciones, then ArmarCondicion builds the
' SQL filter in condiciones, and then infPagoFecha runs.
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Imports System.Reflection
Public Class RangoPagoProveedor

    Dim SentInformes As New SentInformes.Informes
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' SQL filter text made only of " and ..." pieces. ArmarCondicion rebuilds it from scratch on
    ''' each Mostrar click.
    ''' </summary>
    Dim condiciones As String = ""
    Dim orden As String = ""
    Dim existencia As Long = 0
    Dim costo As Long = 0
    Dim moneda_informe As Long = 0
    Dim fechadesde As String = "01/01/"
    Dim fechahasta As String = "31/12/"
    Dim ann As New Funcion.Sistema
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet


    ''' <summary>
    ''' Names of the two gradient colours. ColorChanged sets them and the Closing handler writes
    ''' them to ElriVo.xml. They stay unset until a ColorChanged event has fired.
    ''' </summary>
    Dim Color1, Color2 As String
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' The repaint makes OnPaintBackground draw the gradient with the new colour straight away.
        Me.Refresh()
        ' Color.Name gives a known colour's name or a custom colour's hex ARGB, which LeerColor
        ' reads back in Configuraciones.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints the client area with a diagonal gradient from TopLeftColor to BottomRightColor in
    ''' place of the plain back colour.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim _br As Brush = Nothing
        ' LinearGradientBrush throws on a zero-width or zero-height rectangle, for example when
        ' the form is minimised. The empty Catch skips painting in that case, and Finally still
        ' releases the brush.
        Try
            _br = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(_br, Me.ClientRectangle)

        Catch
        Finally
            If Not _br Is Nothing Then _br.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' A gradient depends on the client size, so the whole form is repainted after each resize.
    ''' </summary>
    Private Sub RangoPagoFecha_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Applies saved user settings from ElriVo.xml in the assembly's folder. Each "add" child of
    ''' configuration/Usuario must carry key and value attributes, because GetNamedItem is
    ''' dereferenced without a null check. Only the three RangoPagoFecha keys are read.
    ''' </summary>
    Public Sub Configuraciones()
        Dim Asm As System.Reflection.Assembly
        Asm = System.Reflection.Assembly.GetExecutingAssembly()
        Dim strCurrentDirectory = Asm.Location
        Dim pstrPath As String = strCurrentDirectory
        pstrPath = Path.GetDirectoryName(strCurrentDirectory)
        Dim fReader As System.IO.FileInfo
        fReader = New System.IO.FileInfo((pstrPath & "\ElriVo.xml"))

        Dim doc As New XmlDocument()
        ' With no resolver, Load does not fetch external DTDs or entities named in the file.
        doc.XmlResolver = Nothing
        doc.Load(fReader.FullName)
        Dim dc As XmlNode
        For Each dc In doc("configuration")("Usuario")
            If dc.Name = "add" Then
                If dc.Attributes.GetNamedItem("key").Value = "RangoPagoFecha" Then
                    ' "1" means maximised. Any other value, including an empty one, gives a normal
                    ' window.
                    If dc.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If dc.Attributes.GetNamedItem("key").Value = "RangoPagoFechaColor1" Then
                    TopLeftColor.Color = LeerColor(dc.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If dc.Attributes.GetNamedItem("key").Value = "RangoPagoFechaColor2" Then
                    BottomRightColor.Color = LeerColor(dc.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones. It saves the window state as "1" or "0" and both colour names
    ''' into the same keys, then saves the file. It only overwrites entries that already exist: a
    ''' key missing from the file is not added, so nothing about it is stored.
    ''' </summary>
    Private Sub RangoPagoFecha_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Asm As System.Reflection.Assembly
        Asm = System.Reflection.Assembly.GetExecutingAssembly()
        Dim strCurrentDirectory = Asm.Location
        Dim pstrPath As String = strCurrentDirectory
        pstrPath = Path.GetDirectoryName(strCurrentDirectory)
        Dim fReader As System.IO.FileInfo
        fReader = New System.IO.FileInfo((pstrPath & "\ElriVo.xml"))

        Dim doc As New XmlDocument()
        doc.XmlResolver = Nothing
        doc.Load(fReader.FullName)
        Dim dc As XmlNode
        For Each dc In doc("configuration")("Usuario")
            If dc.Name = "add" Then
                If dc.Attributes.GetNamedItem("key").Value = "RangoPagoFecha" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        dc.Attributes.GetNamedItem("value").Value = "1"
                    Else : dc.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If dc.Attributes.GetNamedItem("key").Value = "RangoPagoFechaColor1" Then
                    dc.Attributes.GetNamedItem("value").Value = Color1
                End If
                If dc.Attributes.GetNamedItem("key").Value = "RangoPagoFechaColor2" Then
                    dc.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If

        Next
        doc.Save(fReader.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form when Esc (ASCII 27) is pressed. It has no Handles clause and is attached by
    ''' texto.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resets every filter field and its description label. It then puts today's date in Fecha2
    ''' before calling MonedaPredeterminada, because the rate lookup inside it uses Fecha2.Text as
    ''' the date.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        Fecha1.Text = ""
        Fecha2.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label10.Text = ""
        Label11.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        Label23.Text = ""
        Label24.Text = ""

        ' Sets the rate box's decimal places for the default currency. DecimalMoneda is not called
        ' here, so this holds until TextBox5 is validated.
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Fecha2.Text = Now.ToShortDateString
        ' Shared lookup result. Zero means "nothing chosen", so stale keys from a previous search
        ' cannot leak into the next one.
        Campo_clave_tablas = 0

        MonedaPredeterminada()
        TextBox6.Focus()
    End Sub
    ''' <summary>
    ''' Sets captions and tooltips and attaches the Esc handler. Each call adds one more KeyPress
    ''' handler, so it should run once per form instance.
    ''' </summary>
    Public Sub texto()
        Label17.Text = "Desde Proveedor"
        Label14.Text = "Hasta Proveedor"
        Label1.Text = "Desde Sucursal"
        Label4.Text = "Hasta Sucursal"
        Label2.Text = "Desde Moneda"
        Label12.Text = "Hasta Moneda"
        Label8.Text = "Desde Fecha"
        Label13.Text = "Hasta Fecha"
        Label5.Text = "Moneda"
        Label3.Text = "Cotizacion"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")
        Tool.SetToolTip(cmdMostrar, "Muestra el Informe")

        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Order matters here. Limpiar needs its fields ready and fills the default currency and rate.
    ''' Configuraciones runs last, so the saved window state and colours override the designer
    ''' values.
    ''' </summary>
    Private Sub RangoPagoFecha_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
    End Sub
    ''' <summary>
    ''' On activation, focus moves to the active control, then to its next sibling in the parent's
    ''' Controls (skipping one hidden sibling), and back again. This gives the active control a
    ''' fresh focus. Any failure is swallowed: no active control, no parent, or an index past the
    ''' end of Controls.
    ''' </summary>
    Private Sub Responsable_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim ctrl As Control
        ctrl = Me.ActiveControl
        Try
            ctrl.Focus()
            Dim st As String = ctrl.Name
            Dim cp As Control = ctrl.Parent
            st = cp.Name
            Dim i As Integer = cp.Controls.IndexOf(ctrl) + 1
            Dim ctl As Control = cp.Controls.Item(i)
            If ctl.Visible = False Then
                i = cp.Controls.IndexOf(ctl) + 1
                ctl = cp.Controls.Item(i)
            End If
            st = ctl.Name
            ctl.Focus()
            ctrl.Focus()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' After the form validates with a button active, focus returns to TextBox6, the first field of
    ''' the Enter cycle. A Nothing ActiveControl is caught.
    ''' </summary>
    Private Sub Responsable_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        Try
            If Me.ActiveControl.GetType.Name = "Button" Then
                TextBox6.Select()
            End If
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Generic modal lookup. It passes the table and column names through the shared *Bus
    ''' variables, shows BuscarProducto, and on OK copies ResultadoBusqueda.CodBuscar into
    ''' Campo_clave_tablas. On cancel the key stays 0.
    ''' </summary>
    Public Sub buscar(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal ordenbusqueda As Long = 0)
        Dim BuscarProducto As New BuscarProducto
        Dim sentFuncion As New Funcion.Funcion
        Campo_clave_tablas = 0
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        BuscarProducto.Text = nombre_tabla
        BuscarProducto.ShowDialog()
        If BuscarProducto.DialogResult = DialogResult.OK Then
            Dim resultado As Parametros = BuscarProducto.ResultadoBusqueda
            Campo_clave_tablas = resultado.CodBuscar
        End If
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is released
        ' here.
        BuscarProducto.Dispose()
    End Sub
    ''' <summary>
    ''' Enter moves on to TextBox2. '*' (ASCII 42) runs the branch lookup: on a pick, Tag holds the
    ''' key, Text the branch number and Label6 its description; on a cancel all three are cleared.
    ''' Setting KeyAscii to 0 marks the key as handled, so the '*' is not typed into the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox1.Tag = 0
                TextBox1.Text = ""
                Label6.Text = ""
            Else
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
                Label6.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    
    ''' <summary>
    ''' Same as TextBox1 for the upper branch bound. Its result goes to Label7, and Enter moves on
    ''' to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox2.Tag = 0
                TextBox2.Text = ""
                Label7.Text = ""
            Else
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
                Label7.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Lower currency bound. '*' searches MONEDA, fills Tag, Text and Label10 (or clears them on
    ''' cancel), and Enter moves on to TextBox4.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label10.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label10.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper currency bound, with its description in Label11. Enter moves on to Fecha1, leaving the
    ''' range fields for the dates.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha1.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Label11.Text = ""
            Else
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label11.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Report currency field. Only letters (including ñ and accented vowels), digits, "/&amp;#@",
    ''' space, backspace, Enter and '*' get through. InStr returns 0 for any other character, for
    ''' example '%', which is then swallowed.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim StringCadena As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " *"
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter moves to the rate box. The rate itself is refreshed by TextBox5_Validated, not
            ' here.
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas = 0 Then
                    TextBox5.Tag = 0
                    TextBox5.Text = ""
                    Label9.Text = ""
                Else
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                    Label9.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Lower supplier bound, which also filters keystrokes through StringCadena. Unlike the branch
    ''' and currency fields, a cancelled lookup (key 0) leaves the existing number and description
    ''' unchanged.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
            If KeyAscii = 42 Then
                ' The description column is the trimmed surname and first name joined by a space.
                ' The number and description come back in Campo_numero_tablas and
                ' Campo_descripcion_tablas.
                Buscar_Tabla("PROVEEDOR", "ltrim(rtrim(APELLIDO) + ' ' + rtrim(NOMBRE))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label16.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper supplier bound, with its description in Label15. Enter wraps to TextBox1 and continues
    ''' the cycle into the branch fields.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox1.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("PROVEEDOR", "ltrim(rtrim(APELLIDO) + ' ' + rtrim(NOMBRE))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox7.Tag = Campo_clave_tablas
                    TextBox7.Text = Campo_numero_tablas
                    Label15.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Date field that only accepts digits, '/', space, backspace, Enter and '*'. Here '*' does not
    ''' search: it shows whatever message Fecha1 holds.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim StringCadena As Object = "/0123456789" & vbBack & vbCr & " *"
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha2.Focus()
            End If
            If KeyAscii = 42 Then
                Mensaje(Fecha1.Mensaje, Nothing)
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same as Fecha1, with Fecha2's message. Enter jumps to the report currency field TextBox5.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim StringCadena As Object = "/0123456789" & vbBack & vbCr & " *"
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                Mensaje(Fecha2.Mensaje, Nothing)
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves focus to the Mostrar button. The key is not marked handled, so TxtMoneda1 still
    ''' gets it.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys walk the same ring as Enter: TextBox6, TextBox7, TextBox1 to TextBox4,
    ''' Fecha1, Fecha2, TextBox5, TxtMoneda1 and back to TextBox6. Only the two supplier boxes set
    ''' Handled.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()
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
                Fecha2.Focus()
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Down closes the ring by wrapping from the rate box back to the first supplier field.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub


    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
    ''' <summary>
    ''' Validation must pass before ArmarCondicion runs. ArmarCondicion must then refresh
    ''' condiciones before infPagoFecha, so the report uses the current fields rather than the
    ''' previous click's filter.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            infPagoFecha()
        End If

    End Sub
    ''' <summary>
    ''' Each range gives one of three forms: both ends give "&gt;= and &lt;=", only the start gives
    ''' "&gt;=", and only the end gives "&lt;=". Two empty ends add nothing. Example: TextBox6 "100"
    ''' with TextBox7 empty gives " and P.NUMPROVEEDOR &gt;= '100'". Every piece starts with " and
    ''' ", so the pieces chain in any combination.
    ''' </summary>
    Private Sub ArmarCondicion()
        condiciones = ""
        If TextBox6.Text.Trim.Length <> 0 And TextBox7.Text.Trim.Length <> 0 Then
            ' Doubling single quotes keeps a value such as O'Brien inside its SQL string literal.
            condiciones &= " and P.NUMPROVEEDOR >= '" & TextBox6.Text.Trim.Replace("'", "''") & "' and P.NUMPROVEEDOR <= '" & TextBox7.Text.Trim.Replace("'", "''") & "'" & vbCrLf
        End If
        If TextBox6.Text.Trim.Length <> 0 And TextBox7.Text.Trim.Length = 0 Then
            condiciones &= " and P.NUMPROVEEDOR >= '" & TextBox6.Text.Trim.Replace("'", "''") & "'" & vbCrLf
        End If
        If TextBox6.Text.Trim.Length = 0 And TextBox7.Text.Trim.Length <> 0 Then
            condiciones &= " and P.NUMPROVEEDOR <= '" & TextBox7.Text.Trim.Replace("'", "''") & "'" & vbCrLf
        End If
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            condiciones &= " and S.NUMSUCURSAL >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' and S.NUMSUCURSAL <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length = 0 Then
            condiciones &= " and S.NUMSUCURSAL >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox1.Text.Trim.Length = 0 And TextBox2.Text.Trim.Length <> 0 Then
            condiciones &= " and S.NUMSUCURSAL <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones &= " and M.NUMMONEDA >= '" & TextBox3.Text.Trim.Replace("'", "''") & "' and M.NUMMONEDA <= '" & TextBox4.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones &= " and M.NUMMONEDA >= '" & TextBox3.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones &= " and M.NUMMONEDA <= '" & TextBox4.Text.Trim.Replace("'", "''") & "' "
        End If
        ' The dates go in as the FechaCadena strings of the date controls, quoted like the other
        ' values.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condiciones &= " and PA.FECHAPAGO >= '" & Fecha1.FechaCadena.Replace("'", "''") & "' and PA.FECHAPAGO <= '" & Fecha2.FechaCadena.Replace("'", "''") & "' "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condiciones &= " and PA.FECHAPAGO >= '" & Fecha1.FechaCadena.Replace("'", "''") & "' "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condiciones &= " and PA.FECHAPAGO <= '" & Fecha2.FechaCadena.Replace("'", "''") & "' "
        End If
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which shows a message, focuses
    ''' the offending field and returns False. The supplier, branch and currency bounds are compared
    ''' as untrimmed strings, not numbers. Only the report currency and the rate are mandatory.
    ''' </summary>
    Public Function Validaciones() As Boolean

        If TextBox6.Text.Trim.Length <> 0 And TextBox7.Text.Trim.Length <> 0 Then
            If TextBox6.Text > TextBox7.Text Then
                Mensaje("El Hasta no puede ser menor al Desde. Verifique.", Nothing)
                TextBox7.Focus()
                Return False
            End If
        End If

        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            If TextBox1.Text > TextBox2.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            If TextBox3.Text > TextBox4.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox4.Focus()
                Return False
            End If
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Comparison operators share one precedence level and bind left to right, so this
            ' reads as (Fecha2.FechaDate < Fecha1.FechaDate) = True.
            If Fecha2.FechaDate < Fecha1.FechaDate = True Then
                Mensaje("La fecha desde debe ser Menor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If

        If TextBox5.Text.Trim = "" Then
            Mensaje("Debe ingresar una moneda para el informe", Nothing)
            TextBox5.Focus()
            Return False
        Else
            If TxtMoneda1.Text.Trim = "" Then
                Mensaje("Debe ingresar una cotizacion", Nothing)
                TxtMoneda1.Focus()
                Return False
            Else
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' On leaving a range field, descripcion_rango refreshes its description label and
    ''' validacion_rango_informe re-checks the pair. Both results are passed to Mensaje. Each field
    ''' of a pair triggers the same pair check.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(sentFuncion.descripcion_rango(TextBox1, Label6, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
        Mensaje(sentFuncion.validacion_rango_informe(TextBox1, TextBox2))
    End Sub
    Private Sub TextBoX2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(sentFuncion.descripcion_rango(TextBox2, Label7, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
        Mensaje(sentFuncion.validacion_rango_informe(TextBox1, TextBox2))
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(sentFuncion.descripcion_rango(TextBox3, Label10, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
        Mensaje(sentFuncion.validacion_rango_informe(TextBox3, TextBox4))
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(sentFuncion.descripcion_rango(TextBox4, Label11, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
        Mensaje(sentFuncion.validacion_rango_informe(TextBox3, TextBox4))
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(sentFuncion.descripcion_rango(TextBox6, Label16, "NUMPROVEEDOR", "PROVEEDOR", "ltrim(rtrim(APELLIDO) + ' ' + rtrim(NOMBRE))", EmpCodigo))
        Mensaje(sentFuncion.validacion_rango_informe(TextBox6, TextBox7))
    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(sentFuncion.descripcion_rango(TextBox7, Label15, "NUMPROVEEDOR", "PROVEEDOR", "ltrim(rtrim(APELLIDO) + ' ' + rtrim(NOMBRE))", EmpCodigo))
        Mensaje(sentFuncion.validacion_rango_informe(TextBox6, TextBox7))
    End Sub
    ''' <summary>
    ''' Shows any message the date control holds after validation. Date order is only checked in
    ''' Validaciones.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
    End Sub
    ''' <summary>
    ''' After the currency code is checked, a non-blank code reloads the rate and the decimal count
    ''' for it, and a blank code empties the rate. MonedaCotizacion reads TextBox5.Tag, so the
    ''' currency key must already be in Tag here.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox5, Label9, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        If TextBox5.Text.Trim <> "" Then
            MonedaCotizacion()
            DecimalMoneda()
        Else : TxtMoneda1.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Binds TextBox5 (number and Tag) and Label9 to the first table of the dataset from
    ''' Predeterminado, then loads its rate. The binding paths need that table to be named "Table"
    ''' with the CODMONEDA, NUMMONEDA and DESMONEDA columns.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim fallo As Boolean = False
        Try
            Dim dsPredetreminado = New DataSet
            dsPredetreminado = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Binding the same property twice throws, so the old bindings are cleared before this
            ' method runs again from Limpiar.
            TextBox5.DataBindings.Clear()
            Label9.DataBindings.Clear()
            Label9.DataBindings.Add(New Binding("Text", dsPredetreminado, "Table.DESMONEDA"))
            TextBox5.DataBindings.Add(New Binding("Text", dsPredetreminado, "Table.NUMMONEDA"))
            ' Tag holds the currency key, and MonedaCotizacion passes it to Moneda_Cotizacion.
            TextBox5.DataBindings.Add(New Binding("Tag", dsPredetreminado, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch ex As Exception
            fallo = True
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
            ' This runs even when the lookup failed. A failure is shown above, so an empty
            ' TextBox5 here means no default currency was bound.
            If Not fallo AndAlso TextBox5.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads the selling rate for the currency in TextBox5.Tag on the date in Fecha2 into
    ''' TxtMoneda1. Any error is shown in a message box, and an empty rate box afterwards asks the
    ''' user to enter a rate.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim dsCotizacion = New DataSet
            dsCotizacion = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox5.Tag, Fecha2.Text)
            TxtMoneda1.DataBindings.Clear()
            ' Adding the binding copies Cotizacion1Venta into Text. Clearing it right away keeps
            ' that value without leaving the box tied to dsCotizacion.
            TxtMoneda1.DataBindings.Add(New Binding("Text", dsCotizacion, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            ' Converting an empty or non-numeric Text to Decimal throws. The Catch then reports
            ' the error and Finally adds the missing-rate message when the box is empty.
            Dim cotizacion As Decimal = TxtMoneda1.Text
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
            If TxtMoneda1.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.Text & " , por favor ingrese una", Nothing)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Decimal places for the report currency, set by DecimalMoneda.
    ''' </summary>
    Dim Candecimales As Integer
    ''' <summary>
    ''' A currency whose DECIMALES column reads exactly "0" gets 0 decimals. Any other value,
    ''' including an empty lookup, gets CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox5.Tag, EmpCodigo) = "0" Then
            Candecimales = 0
        Else
            Candecimales = CANDECIMALESIMPORTE
        End If
    End Sub

End Class
