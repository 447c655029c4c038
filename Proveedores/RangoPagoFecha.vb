' A Windows Forms dialog that collects the filters for a payments report: a branch range, a
' currency range, a payment date range, a report currency and its exchange rate. Each code field
' can be typed into or, with the '*' key, filled from a lookup that leaves its result in the
' shared Campo_clave_tablas; the internal code goes to the box's Tag, the number to its Text and
' the description to a label. Pressing Mostrar runs Validaciones, turns the fields into an SQL
' condition string in condiciones, then calls infPagoFecha. Load clears the form and fills the
' default currency and its rate for today's date, and the window state and the two background
' gradient colours are read from ElriVo.xml beside the assembly on load and written back on
' closing.
Imports System.Reflection
Imports System.IO
Imports System.Xml
Partial Public Class RangoPagoFecha
    Inherits System.Windows.Forms.Form
    Private SentInformes As New SentInformes.Informes
    ''' <summary>
    ''' Helper used for every table lookup, range check and currency query on this form.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Filled by ArmarCondicion on each Mostrar click; it starts empty and gains one ' AND ...'
    ''' clause for each bound that is filled in.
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
    ''' Names of the two gradient colours that are written to ElriVo.xml on closing; ColorChanged is
    ''' the only code here that assigns them.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Set by DecimalMoneda: 0 when the report currency stores no decimals, otherwise
    ''' CANDECIMALESIMPORTE.
    ''' </summary>
    Dim Candecimales As Integer

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Repaints so that OnPaintBackground uses the new gradient, then keeps the colour names for
    ''' saving on close.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()

        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Paints the client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' LinearGradientBrush throws for a rectangle of zero width or height, as when the form is
    ''' minimized, and the empty Catch then skips painting. The brush wraps a GDI+ object, so
    ''' Finally disposes it whether or not painting succeeded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim rcBackground As System.Drawing.Rectangle
        Dim brBackground As System.Drawing.Brush = Nothing

        rcBackground = ClientRectangle
        Try
            brBackground = New System.Drawing.Drawing2D.LinearGradientBrush(rcBackground, _
                    TopLeftColor.Color, BottomRightColor.Color, _
                    System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brBackground, rcBackground)
        Catch
        Finally
            If brBackground IsNot Nothing Then brBackground.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient spans the whole client rectangle, so a resize needs a full repaint and not only
    ''' the newly exposed strip.
    ''' </summary>
    Private Sub RangoPagoFecha_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Loads ElriVo.xml from the folder of the running assembly and applies the keys this form
    ''' owns. A value of '1' maximizes the window and any other value restores it to Normal, while
    ''' the two colour keys set the gradient pickers. Keys belonging to other forms are passed over.
    ''' Load calls this last, after Limpiar and texto.
    ''' </summary>
    Public Sub Configuraciones()

        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim RutaEnsamblado As String = Ensamblado.Location
        Dim Carpeta As String = RutaEnsamblado
        Carpeta = System.IO.Path.GetDirectoryName(RutaEnsamblado)
        Dim file As New System.IO.FileInfo(Carpeta + "\ElriVo.xml")
        Dim xmldoc As New XmlDocument
        xmldoc.Load(file.FullName)
        Dim node As XmlNode
        ' The file must hold configuration/Usuario. Every add element under it needs key and value
        ' attributes, or GetNamedItem returns Nothing and .Value throws. A missing ElriVo.xml
        ' makes Load throw, and nothing here catches it.
        For Each node In xmldoc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If (node.Attributes.GetNamedItem("key").Value = "RangoPagoFecha") Then
                    If (node.Attributes.GetNamedItem("value").Value = "1") Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If (node.Attributes.GetNamedItem("key").Value = "RangoPagoFechaColor1") Then
                    ' Colours are read with LeerColor and saved from Color.Name, so the two
                    ' must stay paired.
                    Me.TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If (node.Attributes.GetNamedItem("key").Value = "RangoPagoFechaColor2") Then
                    Me.BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it opens the same file, overwrites the value of each known key and
    ''' saves. Only add elements that already exist are updated; a key missing from the file is not
    ''' created. A minimized window is saved as '0', so the next load opens it Normal.
    ''' </summary>
    Private Sub RangoPagoFecha_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim RutaEnsamblado As String = Ensamblado.Location
        Dim Carpeta As String = RutaEnsamblado
        Carpeta = System.IO.Path.GetDirectoryName(RutaEnsamblado)
        Dim file As New System.IO.FileInfo(Carpeta + "\ElriVo.xml")
        Dim xmldoc As New XmlDocument
        xmldoc.Load(file.FullName)
        Dim node As XmlNode
        For Each node In xmldoc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then

                If (node.Attributes.GetNamedItem("key").Value = "RangoPagoFecha") Then
                    If (Me.WindowState = FormWindowState.Maximized) Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If (node.Attributes.GetNamedItem("key").Value = "RangoPagoFechaColor1") Then
                    node.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If (node.Attributes.GetNamedItem("key").Value = "RangoPagoFechaColor2") Then
                    node.Attributes.GetNamedItem("value").Value = Me.Color2
                End If

            End If
        Next
        xmldoc.Save(file.FullName)
    End Sub
    ''' <summary>
    ''' Closes the form on Escape (character code 27); texto attaches this handler to the form's
    ''' KeyPress.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resets every filter, then refills the report currency. Fecha2 is set to today after the
    ''' clear and before MonedaPredeterminada, because MonedaCotizacion reads Fecha2.Text as the
    ''' rate date; in the other order the lookup would get a blank date. Campo_clave_tablas goes
    ''' back to 0 so that no earlier lookup result carries over.
    ''' </summary>
    Public Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.Fecha1.Text = ""
        Me.Fecha2.Text = ""
        Me.Label6.Text = ""
        Me.Label7.Text = ""
        Me.Label10.Text = ""
        Me.Label11.Text = ""
        Me.Label23.Text = ""
        Me.Label24.Text = ""
        Me.TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Me.Fecha2.Text = Now.ToShortDateString
        Campo_clave_tablas = 0
        Call MonedaPredeterminada()
        Me.TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Sets captions and tooltips and attaches Salir. AddHandler adds a new delegate on every call,
    ''' so a second call would make Salir run twice; Load calls this once.
    ''' </summary>
    Public Sub texto()
        Me.Label1.Text = "Desde Sucursal"
        Me.Label4.Text = "Hasta Sucursal"
        Me.Label2.Text = "Desde Moneda"
        Me.Label12.Text = "Hasta Moneda"
        Me.Label8.Text = "Desde Fecha"
        Me.Label13.Text = "Hasta Fecha"
        Me.Label5.Text = "Moneda"
        Me.Label3.Text = "Cotizacion"
        Me.cmdMostrar.Text = "&Mostrar"
        Me.cmdLimpiar.Text = "&Limpiar"
        Tool.SetToolTip(Me.cmdLimpiar, "Limpia todos los criterios de seleccion")
        Tool.SetToolTip(Me.cmdMostrar, "Muestra el Informe")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Order matters: Limpiar fills the default currency and rate, texto sets captions and the
    ''' Escape handler, and Configuraciones applies the saved window state and colours last.
    ''' </summary>
    Private Sub RangoPagoFecha_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)
        Call Limpiar()
        Call texto()
        Configuraciones()
    End Sub
    ''' <summary>
    ''' Briefly moves focus to the control after the active one among its parent's children, then
    ''' back to the active control. If that next sibling is hidden, the one after it is used
    ''' instead; with the active control at index 2 and index 3 hidden, focus visits index 4. Any
    ''' failure, such as no active control or the active control being the last child so that
    ''' Item(Indice) is out of range, ends the handler silently.
    ''' </summary>
    Private Sub Responsable_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim Ctrl As Control
        Ctrl = Me.ActiveControl
        Try
            Ctrl.Focus()
            Dim CtrlPadre As Control
            Dim NombreCtrlPadre As String
            NombreCtrlPadre = Ctrl.Name
            CtrlPadre = Ctrl.Parent
            NombreCtrlPadre = CtrlPadre.Name
            Dim Indice As Integer
            Indice = CtrlPadre.Controls.IndexOf(Ctrl) + 1
            Dim CtrlOK As Control
            CtrlOK = CtrlPadre.Controls.Item(Indice)
            If Not CtrlOK.Visible Then
                Indice = CtrlPadre.Controls.IndexOf(CtrlOK) + 1
                CtrlOK = CtrlPadre.Controls.Item(Indice)
            End If
            Dim NombreCtrlOK As String
            NombreCtrlOK = CtrlOK.Name
            CtrlOK.Focus()
            Ctrl.Focus()
        Catch
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' When the form validates while a button holds focus, focus returns to TextBox1. The test is
    ''' on the exact type name 'Button', so a class derived from Button does not match. A missing
    ''' ActiveControl throws and is swallowed.
    ''' </summary>
    Private Sub Responsable_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        Try
            If Me.ActiveControl.GetType.Name = "Button" Then
                Me.TextBox1.Select()
            End If
        Catch
            Exit Sub
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Puts the table and column names into the shared CodigoBus, NumCodigoBus, DescripcionBus and
    ''' NombreTablaBus, then shows BuscarProducto as a modal dialog. Campo_clave_tablas is zeroed
    ''' first, so a cancelled dialog leaves 0 and only an OK result stores CodBuscar. The dialog is
    ''' disposed explicitly because ShowDialog does not dispose the form when it closes.
    ''' </summary>
    Public Sub buscar(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal ordenbusqueda As Long = 0)
        Dim buscador As New BuscarProducto
        Dim Funcion As New Funcion.Funcion
        Campo_clave_tablas = 0
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        buscador.Text = nombre_tabla
        buscador.ShowDialog()
        If buscador.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim resultado As Parametros = buscador.ResultadoBusqueda
            Campo_clave_tablas = resultado.CodBuscar
        End If
        buscador.Dispose()

    End Sub
    ''' <summary>
    ''' Enter moves to TextBox2. '*' (code 42) opens the branch lookup, and Buscar_Tabla leaves the
    ''' chosen code in Campo_clave_tablas, with 0 meaning nothing was picked. On a pick, Tag gets
    ''' the internal CODSUCURSAL while Text shows NUMSUCURSAL and Label6 shows DESSUCURSAL for that
    ''' same code. Setting tecla to 0 marks the '*' as handled so it is not typed into the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then Me.TextBox2.Focus()
        If tecla = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox1.Tag = 0
                TextBox1.Text = ""
                Me.Label6.Text = ""
            Else
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
                Me.Label6.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Same pattern for the upper branch bound, with Label7; Enter goes on to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then Me.TextBox3.Focus()
        If tecla = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox2.Tag = 0
                TextBox2.Text = ""
                Me.Label7.Text = ""
            Else
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
                Me.Label7.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Lower currency bound: '*' searches MONEDA and fills Label10; Enter goes on to TextBox4.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then Me.TextBox4.Focus()
        If tecla = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Me.Label10.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Me.Label10.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Upper currency bound, with Label11; Enter moves on to the first date field.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then Me.Fecha1.Focus()
        If tecla = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Me.Label11.Text = ""
            Else
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Me.Label11.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            tecla = 0
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Only '/', digits, backspace (8), Enter, space and '*' get through; any other key is turned
    ''' into tecla 0 and swallowed. Here '*' shows the date control's own Mensaje text rather than
    ''' opening a lookup. Enter moves to Fecha2 but is not marked handled, so the control still
    ''' receives it.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim ValidKeys As Object
        ValidKeys = "/0123456789" & Chr(8) & vbCr & " *"
        If InStr(ValidKeys, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then Me.Fecha2.Focus()
            If tecla = 42 Then
                Dim passval As String = Me.Fecha1.Mensaje
                Call Mensaje(passval)
                e.Handled = True
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Same key filter as Fecha1; Enter goes on to the report currency box.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim ValidKeys As Object
        ValidKeys = "/0123456789" & Chr(8) & vbCr & " *"
        If InStr(ValidKeys, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then Me.TextBox5.Focus()
            If tecla = 42 Then
                Dim passval As String = Me.Fecha2.Mensaje
                Call Mensaje(passval)
                e.Handled = True
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Report currency: accepts letters, including accented ones and ñ, digits and a few symbols.
    ''' '*' looks up MONEDA and stores CODMONEDA in Tag, which MonedaCotizacion and DecimalMoneda
    ''' read later. The rate is not reloaded here; TextBox5_Validated does that when focus leaves
    ''' the box.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim ValidKeys As Object
        ValidKeys = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & vbCr & " *"
        If InStr(ValidKeys, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then Me.TxtMoneda1.Focus()
            If tecla = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas = 0 Then
                    TextBox5.Tag = 0
                    TextBox5.Text = ""
                    Me.Label9.Text = ""
                Else
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                    Me.Label9.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter on the rate moves to Mostrar; other keys are left to the control.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then Me.cmdMostrar.Focus()
    End Sub
    ''' <summary>
    ''' Up and Down arrows move through the fields as a ring: TextBox1, TextBox2, TextBox3,
    ''' TextBox4, Fecha1, Fecha2, TextBox5, TxtMoneda1 and back again; Up from TextBox1 wraps round
    ''' to TxtMoneda1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda1.Focus()
            Case Keys.Down
                Me.TextBox2.Focus()
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
            Case Keys.Down
                Me.TextBox3.Focus()
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
            Case Keys.Down
                Me.TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
            Case Keys.Down
                Me.Fecha1.Focus()
        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox4.Focus()
            Case Keys.Down
                Me.Fecha2.Focus()
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
            Case Keys.Down
                Me.TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha2.Focus()
            Case Keys.Down
                Me.TxtMoneda1.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Down from the last field wraps round to TextBox1, which closes the ring.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox5.Focus()
            Case Keys.Down
                Me.TextBox1.Focus()
        End Select
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub
    ''' <summary>
    ''' Validaciones must pass first; ArmarCondicion then rebuilds condiciones from the current
    ''' fields before infPagoFecha runs.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            Call ArmarCondicion()
            Call infPagoFecha()
        End If
    End Sub
    ''' <summary>
    ''' Turns the three from/to pairs into SQL clauses. Each clause starts with ' AND ', so the
    ''' string can only follow a query that already has a WHERE condition. For each pair, both
    ''' bounds filled gives &gt;= and &lt;=, one filled gives a single bound, and neither adds
    ''' nothing. For example, a branch from '03' with nothing else filled yields ' AND S.NUMSUCURSAL
    ''' &gt;= '03' '. S, M and P are table aliases that the consuming query has to define.
    ''' </summary>
    Private Sub ArmarCondicion()
        ' Reset so that repeated clicks do not stack clauses from earlier runs.
        condiciones = ""
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            ' Single quotes are doubled so that a quote typed in the box stays inside the SQL
            ' literal; O'X becomes 'O''X'.
            condiciones = condiciones & " AND S.NUMSUCURSAL >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' AND S.NUMSUCURSAL <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND S.NUMSUCURSAL >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox1.Text.Trim.Length = 0 And TextBox2.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND S.NUMSUCURSAL <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND M.NUMMONEDA >= '" & TextBox3.Text.Trim.Replace("'", "''") & "' AND M.NUMMONEDA <= '" & TextBox4.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones & " AND M.NUMMONEDA >= '" & TextBox3.Text.Trim.Replace("'", "''") & "' "
        End If
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones & " AND M.NUMMONEDA <= '" & TextBox4.Text.Trim.Replace("'", "''") & "' "
        End If
        ' Dates use FechaCadena, the control's string form, and are compared with P.FECHAPAGO as
        ' quoted literals; an empty FechaCadena counts as no bound.
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
            condiciones = condiciones & " AND P.FECHAPAGO >= '" & Me.Fecha1.FechaCadena.Replace("'", "''") & "' AND P.FECHAPAGO <= '" & Me.Fecha2.FechaCadena.Replace("'", "''") & "' "
        End If
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena = "" Then
            condiciones = condiciones & " AND P.FECHAPAGO >= '" & Me.Fecha1.FechaCadena.Replace("'", "''") & "' "
        End If
        If Me.Fecha1.FechaCadena = "" And Me.Fecha2.FechaCadena <> "" Then
            condiciones = condiciones & " AND P.FECHAPAGO <= '" & Me.Fecha2.FechaCadena.Replace("'", "''") & "' "
        End If

    End Sub

    ''' <summary>
    ''' Returns False at the first rule that fails, after showing a message and focusing the field
    ''' to correct. The rules are checked in order: a reversed branch range, a reversed currency
    ''' range, Fecha2 before Fecha1, a missing report currency and a missing rate. The rate is only
    ''' checked when a currency is present. Open-ended ranges, with one side empty, pass.
    ''' </summary>
    Public Function Validaciones() As Boolean
        Dim pasavalidacion As String

        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            ' Compares the untrimmed box texts as strings, not as numbers.
            If TextBox1.Text > TextBox2.Text Then
                pasavalidacion = "El Hasta no puede ser menor al desde. Favor Verifique...."
                Call Mensaje(pasavalidacion)
                TextBox2.Focus()
                Return False
            End If
        End If

        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            If TextBox3.Text > TextBox4.Text Then
                pasavalidacion = "El Hasta no puede ser menor al desde. Favor Verifique...."
                Call Mensaje(pasavalidacion)
                TextBox4.Focus()
                Return False
            End If
        End If
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
            If Me.Fecha2.FechaDate < Me.Fecha1.FechaDate Then
                pasavalidacion = "La fecha desde debe ser Menor"
                Call Mensaje(pasavalidacion)
                Me.Fecha2.Focus()
                Return False
            End If
        End If

        If TextBox5.Text.Trim = "" Then
            pasavalidacion = "Debe ingresar una moneda para el informe"
            Call Mensaje(pasavalidacion)
            TextBox5.Focus()
            Return False
        Else
            If TxtMoneda1.Text.Trim = "" Then
                pasavalidacion = "Debe ingresar una cotizacion"
                Call Mensaje(pasavalidacion)
                TxtMoneda1.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Both checks run each time focus leaves the box. The pair check always receives TextBox1 and
    ''' TextBox2 in that order, whichever of the two was just left, and each result is passed to
    ''' Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim pasaval As String
        pasaval = sentFuncion.descripcion_rango(TextBox1, Label6, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo)
        Call Mensaje(pasaval)
        pasaval = sentFuncion.validacion_rango_informe(TextBox1, TextBox2)
        Call Mensaje(pasaval)
    End Sub
    Private Sub TextBoX2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim pasaval As String
        pasaval = sentFuncion.descripcion_rango(TextBox2, Label7, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo)
        Call Mensaje(pasaval)
        pasaval = sentFuncion.validacion_rango_informe(TextBox1, TextBox2)
        Call Mensaje(pasaval)
    End Sub
    ''' <summary>
    ''' Same two checks for the currency range, using Label10 and the pair TextBox3/TextBox4.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Dim pasaval As String
        pasaval = sentFuncion.descripcion_rango(TextBox3, Label10, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo)
        Call Mensaje(pasaval)
        pasaval = sentFuncion.validacion_rango_informe(TextBox3, TextBox4)
        Call Mensaje(pasaval)
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Dim pasaval As String
        pasaval = sentFuncion.descripcion_rango(TextBox4, Label11, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo)
        Call Mensaje(pasaval)
        pasaval = sentFuncion.validacion_rango_informe(TextBox3, TextBox4)
        Call Mensaje(pasaval)
    End Sub
    ''' <summary>
    ''' The date control keeps its own message text; leaving the box passes it to Mensaje.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Dim emblema As String = Fecha1.Mensaje
        Call Mensaje(emblema)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Dim emblema As String = Fecha2.Mensaje
        Call Mensaje(emblema)
    End Sub
    ''' <summary>
    ''' After validacion_codigo_tabla_dependiente checks the typed currency, a nonblank box reloads
    ''' both the rate for Fecha2 and the decimal count for the currency now in Tag. A blank box
    ''' clears the rate so that no rate from the previous currency stays behind.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Dim pasaval As String
        pasaval = sentFuncion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox5, Label9, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo)
        Call Mensaje(pasaval)
        If TextBox5.Text.Trim <> "" Then
            Call MonedaCotizacion()
            Call DecimalMoneda()
        Else
            Me.TxtMoneda1.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Gets the default currency through Predeterminado and binds the DataSet's table named
    ''' 'Table', so Label9 shows DESMONEDA, TextBox5 shows NUMMONEDA and TextBox5.Tag holds
    ''' CODMONEDA. Old bindings are cleared first because adding a second binding for the same
    ''' property throws. The rate lookup comes after the binding because it reads the Tag that was
    ''' just bound.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim fallo As Boolean = False
        Try
            Dim dsMoneda As New DataSet
            dsMoneda = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            Me.TextBox5.DataBindings.Clear()
            Me.Label9.DataBindings.Clear()
            Me.Label9.DataBindings.Add(New Binding("Text", dsMoneda, "Table.DESMONEDA"))
            Me.TextBox5.DataBindings.Add(New Binding("Text", dsMoneda, "Table.NUMMONEDA"))
            Me.TextBox5.DataBindings.Add(New Binding("Tag", dsMoneda, "Table.CODMONEDA"))
            Call MonedaCotizacion()
        Catch ex As Exception
            ' fallo stops Finally from adding the 'no default currency' message on top of the
            ' error box.
            fallo = True
            MsgBox("Error" & vbNewLine & ex.Message)
        Finally
            If Not fallo AndAlso Me.TextBox5.Text = "" Then
                Dim passval As String
                passval = "No existe una moneda predeterminada, por favor ingrese una"
                Call Mensaje(passval)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads the rate for the currency in TextBox5.Tag on the date in Fecha2.Text and copies
    ''' Cotizacion1Venta into TxtMoneda1. The binding is removed right after it is added, so the box
    ''' keeps the copied text without staying tied to DsMoneda.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim DsMoneda As New DataSet
            DsMoneda = sentFuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox5.Tag), Me.Fecha2.Text)
            Me.TxtMoneda1.DataBindings.Clear()
            Dim str As String = "Table.Cotizacion1Venta"
            Me.TxtMoneda1.DataBindings.Add(New Binding("Text", DsMoneda, str))
            Me.TxtMoneda1.DataBindings.Clear()
            Dim valor As Decimal
            ' Converting to Decimal throws when the text is empty or not numeric, which sends
            ' control to the Catch. Finally still runs afterwards, so an empty rate produces both
            ' the error box and the missing-rate message.
            valor = Me.TxtMoneda1.Text()
            Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Catch ex As Exception
            MsgBox("Error" & vbNewLine & ex.Message)
        Finally
            ' The message quotes Fecha2.Text, the date the rate was looked up for.
            If Me.TxtMoneda1.Text.Length = 0 Then
                Dim passval As String
                passval = "No existe una cotización cargada para la fecha " & Me.Fecha2.Text & " , por favor ingrese una"
                Call Mensaje(passval)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reads the DECIMALES column of the chosen currency. Only an exact '0' gives 0 decimals; any
    ''' other result, including an empty one, gives CANDECIMALESIMPORTE, so a stored '2' and a
    ''' stored '4' both give CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        Dim StrDecimaleMoneda As String = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox5.Tag, EmpCodigo)
        If StrDecimaleMoneda = "0" Then
            Candecimales = 0
        Else
            Candecimales = CANDECIMALESIMPORTE
        End If
    End Sub
End Class
