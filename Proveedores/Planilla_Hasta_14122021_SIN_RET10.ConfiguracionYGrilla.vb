' Sets up a payments-sheet form: it paints a diagonal gradient background, styles child controls,
' saves and restores the window state and the two gradient colours in an XML settings file beside
' the executable, and keeps the detail lines in an in-memory DataTable shown through a read-only
' grid. _Load runs these steps in a fixed order: styling, button state, building the table and
' grid style, clearing, and reading settings; _Closing writes the settings back. The shared fields
' Color1 and Color2 carry the colours from ColorChanged to _Closing. detPlanilla, Linea and
' EstadoDetalle decide whether MakeDataSet overwrites a row or appends a new one.
Imports System.Xml
Imports System.Data.SqlClient
Imports libWinPopupLM
Imports Funcion.Funcion
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class Planilla_Hasta_14122021_SIN_RET10
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Attached to every direct child's KeyPress by AsignarEventos and to the form's own KeyPress
    ''' by Texto, so Escape (code 27) closes the form from any of them; closing then runs _Closing,
    ''' which saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim nTecla As Short = Asc(e.KeyChar)

        If nTecla = 27 Then

            Me.Close()


        End If
    End Sub
    'parte del control de color de fondo de los formularios

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' The gradient spans the whole client area, so repainting at once is what makes a new
        ' colour show; Color1 and Color2 are the only values _Closing will write for the colours.
        Me.Refresh()

        ' Colours are stored by Color.Name, which Configuraciones reads back with LeerColor.
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Replaces the default background fill with a ForwardDiagonal gradient from TopLeftColor to
    ''' BottomRightColor over ClientRectangle, repainted on every background paint.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Starts as Nothing so the Finally block disposes the brush only when the constructor
        ' succeeded; the empty Catch drops any paint failure, such as a zero-size client area when
        ' minimized, instead of raising it.
        Dim LinearGradientBrush As Brush = Nothing

        Try
            LinearGradientBrush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(LinearGradientBrush, ClientRectangle)

        Catch

        Finally
            If Not LinearGradientBrush Is Nothing Then
                LinearGradientBrush.Dispose()
            End If
        End Try

    End Sub
    'fin parte del control de color de fondo de los formularios

    Private Sub Configuraciones()
        ' Builds the settings path from the folder of the running assembly, so the settings file
        ' has to sit next to the executable and not in the working directory.
        Dim miAssembly As System.Reflection.Assembly 'Creamos una instancia del objeto Assembly 
        miAssembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim rutaarchivo As String = miAssembly.Location 'Obtenemos la ruta completa del ejecutable 
        Dim directorio As String = rutaarchivo
        directorio = Path.GetDirectoryName(rutaarchivo)

        Dim fileInfo As System.IO.FileInfo
        fileInfo = New System.IO.FileInfo(directorio & "\ElriVo.xml")
        Dim xml As New System.Xml.XmlDocument 'Creamos un nuevo objeto System.Xml.XmlDocument 
        ' With no resolver, loading the document doesn't fetch external resources such as DTDs.
        xml.XmlResolver = Nothing
        xml.Load(fileInfo.FullName) 'Cargamos el fichero de configuración 
        ' Only <add> children of configuration/Usuario count; each must carry key and value
        ' attributes. A key equal to the form's Name holds the window state ("1" means maximized,
        ' any other value normal), and Name & "Color1" or Name & "Color2" holds a gradient colour.
        For Each nodo As XmlNode In xml("configuration")("Usuario") 'Ahora recorremos todos los nodos <add> 
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If
                'para manejar la gradiente, para que las plantillas salven y lean el color de fondo
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    TopLeftColor.Color = LeerColor(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    BottomRightColor.Color = LeerColor(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones. It reloads the same file, rewrites the value of each matching
    ''' &lt;add&gt; entry that already exists, and saves. It adds no missing keys, so a form with no
    ''' entries in the file keeps none of its settings.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim miAssembly As System.Reflection.Assembly 'Creamos una instancia del objeto Assembly 
        miAssembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim rutaarchivo As String = miAssembly.Location 'Obtenemos la ruta completa del ejecutable 
        Dim directorio As String = rutaarchivo
        directorio = Path.GetDirectoryName(rutaarchivo)

        Dim fileInfo As System.IO.FileInfo
        fileInfo = New System.IO.FileInfo(directorio & "\ElriVo.xml")
        Dim xml As New System.Xml.XmlDocument 'Creamos un nuevo objeto System.Xml.XmlDocument 
        xml.XmlResolver = Nothing
        xml.Load(fileInfo.FullName) 'Cargamos el fichero de configuración 
        For Each nodo As XmlNode In xml("configuration")("Usuario") 'Ahora recorremos todos los nodos <add> 
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    ' Only Maximized is saved as "1"; Normal and Minimized both become "0" and
                    ' come back as Normal.
                    If WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                'para manejar la gradiente, para que las plantillas salven y lean el color de fondo
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    ' Writes whatever ColorChanged last stored, as a colour name in the same form
                    ' Configuraciones reads.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole file, carrying over unchanged the entries of other forms that
        ' were loaded with it.
        xml.Save(fileInfo.FullName)

    End Sub

    ''' <summary>
    ''' Walks only the direct children of elControl, with no recursion, and picks a style by the
    ''' runtime type's Name string. Inputs and the grid get Tam and CONCOLOR1, Label and GroupBox
    ''' get Tam2 and CONCOLOR2, CheckBox gets Tam and CONCOLOR4, and Button gets Tam3 and CONCOLOR3.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Colores As New Funcion.Funcion
        Dim Tam As Single
        Dim Tam2 As Single
        Dim Tam3 As Single
        Dim Tam4 As Single
        ' Each size is its setting plus a quarter point; for example TAMANO1 = 8 gives 8.25 pt,
        ' the usual WinForms default size.
        Tam = TAMANO1 + 0.25
        Tam2 = TAMANO2 + 0.25
        Tam3 = TAMANO3 + 0.25
        Tam4 = TAMANO4 + 0.25
        Dim Ctr As Control
        For Each Ctr In elControl.Controls
            ' Every direct child gets Salir whatever its type, so Escape works while focus is in
            ' any of them.
            AddHandler Ctr.KeyPress, AddressOf Me.Salir 'Manejando todos los textbox del sender1
            ' Compared by exact type name, so a subclass whose name isn't listed keeps its
            ' designer font and colour.
            If Ctr.GetType.Name = "TextBox" Or _
                Ctr.GetType.Name = "RadioButton" Or _
                Ctr.GetType.Name = "TxtConta" Or _
                Ctr.GetType.Name = "ComboBox" Or _
                Ctr.GetType.Name = "TxtMoneda" Or _
                Ctr.GetType.Name = "DataGrid" Then
                Ctr.Font = New Font("Microsoft Sans Serif", Tam, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The foreground is built from the red, green and blue parts that Funcion returns
                ' for the configured colour value.
                Ctr.ForeColor = Color.FromArgb(Colores.ColorRed(CONCOLOR1), Colores.ColorGreen(CONCOLOR1), Colores.ColorBlue(CONCOLOR1))
            End If
            If Ctr.GetType.Name = "Label" Or Ctr.GetType.Name = "GroupBox" Then
                Ctr.Font = New Font("Microsoft Sans Serif", Tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctr.ForeColor = Color.FromArgb(Colores.ColorRed(CONCOLOR2), Colores.ColorGreen(CONCOLOR2), Colores.ColorBlue(CONCOLOR2))
            End If
            If Ctr.GetType.Name = "CheckBox" Then
                Ctr.Font = New Font("Microsoft Sans Serif", Tam, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctr.ForeColor = Color.FromArgb(Colores.ColorRed(CONCOLOR4), Colores.ColorGreen(CONCOLOR4), Colores.ColorBlue(CONCOLOR4))
            End If
            If Ctr.GetType.Name = "Button" Then
                Ctr.Font = New Font("Microsoft Sans Serif", Tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctr.ForeColor = Color.FromArgb(Colores.ColorRed(CONCOLOR3), Colores.ColorGreen(CONCOLOR3), Colores.ColorBlue(CONCOLOR3))
            End If
        Next

    End Sub
    ''' <summary>
    ''' The string "0" means there is nothing to show; any other text opens the popup titled ElriVo,
    ''' which shows and hides itself.
    ''' </summary>
    Private Sub Mensajes(ByVal Mensajes_desplegar As String)
        If Mensajes_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = Mensajes_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Resizing reruns MoverLinea and rebuilds the grid style, ignoring any exception from that
    ''' rebuild, then repaints so the gradient is stretched over the new client area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        MoverLinea(Me, False)
        Try
            MakeDataStyle()
        Catch ex As Exception
        End Try
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Resets the header and detail inputs for a new sheet. It sets actualizaDetalle, sets the Tag
    ''' values back to 0, sets EstadoDetalle to 0 so the next MakeDataSet appends, makes TxtMoneda6
    ''' read-only, and makes TextBox3 and TextBox17 editable again.
    ''' </summary>
    Sub limpiar()
        actualizaDetalle = True
        Me.TextBox3.Text = ""
        Me.TextBox3.Tag = 0
        Me.Textbox4.Text = ""
        Me.TextBox9.Text = ""
        Me.Fecha1.ResetText()
        Me.TextBox17.Text = ""
        Me.Label13.Text = ""
        Me.TextBox1.Text = ""
        Me.Tag = 0
        ' Clears only the rows and keeps the columns, so MakeTable must already have run, which is
        ' why _Load calls Texto before limpiar.
        detPlanilla.Rows.Clear()
        ' With its styles and source removed, the grid shows no styled columns until MakeDataStyle
        ' runs again.
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        Me.chkRetencion.Checked = False
        EstadoDetalle = 0
        Label31.Text = ""
        Label20.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda12.Text = ""

        TxtMoneda3.Text = ""
        Me.TxtMoneda4.Text = ""
        Me.TxtMoneda5.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda11.Text = ""
        Me.cmdGrabar.Text = ""
        Me.TxtMoneda6.ReadOnly = True
        Me.TextBox17.ReadOnly = False
        Me.TextBox3.ReadOnly = False


    End Sub
    ''' <summary>
    ''' Removes every binding from these controls and the form so they can be bound again; adding a
    ''' second binding to the same property would otherwise throw.
    ''' </summary>
    Sub LimpiarDatabinds()
        Me.TextBox3.DataBindings.Clear()
        Me.Textbox4.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.Fecha1.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.Label31.DataBindings.Clear()
        Me.Label20.DataBindings.Clear()
        Me.Label21.DataBindings.Clear()
        Me.DataBindings.Clear()
        Me.TextBox17.DataBindings.Clear()

    End Sub


    ''' <summary>
    ''' Clears only the detail-line inputs and leaves the header and detPlanilla as they are. It
    ''' moves Volcar2 and Borrar2 to the back of the z-order and puts focus on TxtMoneda7 for the
    ''' next line.
    ''' </summary>
    Private Sub limpiarDetalle()
        Volcar2.SendToBack()
        Borrar2.SendToBack()
        Me.TextBox1.Text = ""
        Me.TextBox9.Text = ""
        Me.TextBox9.Tag = 0
        Me.Label13.Text = ""
        TxtMoneda3.Text = ""
        Me.TxtMoneda4.Text = ""
        Me.TxtMoneda5.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda11.Text = ""
        Me.TxtMoneda7.Focus()


    End Sub

    ''' <summary>
    ''' Creates the empty dtCodigo and dtDescripcion tables, sets captions (Chr(42) appends an
    ''' asterisk) and fixed bold fonts, then builds the detail table before its grid style. Because
    ''' these fonts come after AsignarEventos in _Load, they override its generic styling.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Label32.Text = "Sucursal" & Chr(42)
        Label2.Text = "Tipo de Comprobante" & Chr(42)
        Label3.Text = "Numero"
        Label4.Text = "Fecha" & Chr(42)
        Label5.Text = "Moneda" & Chr(42)
        Label6.Text = "Cotizacion 1"
        Label7.Text = "Cotizacion 2"

        Label3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Textbox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Textbox4.ForeColor = Color.IndianRed

        Label14.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label15.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label18.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        TxtMoneda8.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda8.ForeColor = Color.Blue

        TxtMoneda9.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda9.ForeColor = Color.Blue

        TxtMoneda12.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda12.ForeColor = Color.Blue

        Label13.Font = New Font("Microsoft Sans Serif", 14, FontStyle.Bold)
        Label17.Font = New Font("Microsoft Sans Serif", 14, FontStyle.Bold)

        MakeTable()
        MakeDataStyle()
        AddHandler KeyPress, AddressOf Me.Salir
    End Sub

    ''' <summary>
    ''' Despite its name, it disables the editing and navigation buttons and hides Volcar2 and
    ''' Borrar2; cmdNuevo is left as it is.
    ''' </summary>
    Sub HabilitarBotones()
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False

        Volcar2.Visible = False
        Borrar2.Visible = False
    End Sub

    ''' <summary>
    ''' Puts the form in edit mode: only cmdGrabar and cmdCancelar stay enabled, and Volcar2 and
    ''' Borrar2 are shown.
    ''' </summary>
    Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False

        Volcar2.Visible = True
        Borrar2.Visible = True
    End Sub

    ''' <summary>
    ''' Order matters here. Styling comes first so Texto's fonts win, Texto builds detPlanilla
    ''' before limpiar clears its rows, and Configuraciones runs after the forced maximize so a
    ''' saved Normal state overrides it. Linea and lineamensaje then start at 1 before Nuevo and
    ''' CargarDetalleOtro run, and cmdNuevo ends up disabled.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WindowState = FormWindowState.Maximized
        Me.GroupBox3.Visible = False
        AsignarEventos(Me)                              ' Llamada a la función que asigna los eventos
        navega = 0
        HabilitarBotones()

        Texto()
        limpiar()
        MoverLinea(Me, False)
        Configuraciones()
        CargarDatos = True
        Linea = 1
        lineamensaje = 1
        Nuevo()
        Me.cmdNuevo.Focus()
        CargarDetalleOtro()
        Me.cmdNuevo.Enabled = False

    End Sub

#Region "CONTROL DE DATOS"

    ''' <summary>
    ''' Builds the detail schema with 28 columns: all are strings except Autorizado, which is
    ''' Boolean. The add order differs from the declaration order (purchase date, due date and Dias
    ''' come before Importe Pago). MakeDataSet assigns neither Dias nor Autorizado, so they hold
    ''' DBNull in the rows it creates.
    ''' </summary>
    Private Sub MakeTable()
        detPlanilla = New DataTable("detPlanilla")
        ' The table is brand new, so Clear has nothing to remove here.
        detPlanilla.Clear()

        Dim columnaCodproveedor As New DataColumn("codProveedor", GetType(System.String))
        Dim columnaproveedorNro As New DataColumn("Nro. Proveedor", GetType(System.String))
        Dim columnaproveedor As New DataColumn("Proveedor", GetType(System.String))
        Dim columnafactura As New DataColumn("Factura", GetType(System.String))
        Dim columnanrocuota As New DataColumn("Nro. Cuota", GetType(System.String))
        Dim columnaImporteCuota As New DataColumn("ImporteCuota", GetType(System.String))
        Dim columnaSaldoFactura As New DataColumn("Saldo Factura", GetType(System.String))
        Dim columnaimportepago As New DataColumn("Importe Pago", GetType(System.String))
        Dim columnafechaCompra As New DataColumn("Fecha de Compra", GetType(System.String))
        Dim columnaVencimiento As New DataColumn("Vencimiento", GetType(System.String))
        Dim columnaDias As New DataColumn("Dias", GetType(System.String))
        Dim columnaRetencion As New DataColumn("Retencion", GetType(System.String))
        Dim columnaMoneda As New DataColumn("Moneda", GetType(System.String))
        Dim columnaPorcentaje As New DataColumn("Porcentaje", GetType(System.String))
        Dim columnaAutorizado As New DataColumn("Autorizado", GetType(System.Boolean)) 'Campo Oculto
        Dim columnaCodcompra As New DataColumn("Codcompra", GetType(System.String)) 'Campo Oculto
        Dim columnaIvaCompra As New DataColumn("VALORIVA", GetType(System.String))
        Dim columnaMontoCompra As New DataColumn("MONTO", GetType(System.String))
        Dim columnaBaseNeta As New DataColumn("BASE", GetType(System.String))
        Dim columnaImporteCompra As New DataColumn("IMPORTECOMPRA", GetType(System.String))
        Dim columnaImporteIva As New DataColumn("IMPORTEIVA", GetType(System.String))
        Dim columnaExcluido As New DataColumn("EXENTA", GetType(System.String)) 'EN LA COMPRA
        Dim columnaGravada As New DataColumn("GRAVADA", GetType(System.String))
        Dim columnaOrdenPago As New DataColumn("NROORDEN", GetType(System.String))
        Dim columnaNroret As New DataColumn("NRORET", GetType(System.String))
        Dim columnaNroemision As New DataColumn("NROEMISION", GetType(System.String))
        Dim columnaNrotimbrado As New DataColumn("NROTIMBRADO", GetType(System.String))
        Dim columnaexisteret As New DataColumn("EXISTERET", GetType(System.String))

        detPlanilla.Columns.Add(columnaCodproveedor)
        detPlanilla.Columns.Add(columnaproveedorNro)
        detPlanilla.Columns.Add(columnaproveedor)
        detPlanilla.Columns.Add(columnafactura)
        detPlanilla.Columns.Add(columnanrocuota)
        detPlanilla.Columns.Add(columnaImporteCuota)
        detPlanilla.Columns.Add(columnaSaldoFactura)
        detPlanilla.Columns.Add(columnafechaCompra)
        detPlanilla.Columns.Add(columnaVencimiento)
        detPlanilla.Columns.Add(columnaDias)
        detPlanilla.Columns.Add(columnaimportepago)
        detPlanilla.Columns.Add(columnaRetencion)
        detPlanilla.Columns.Add(columnaMoneda)
        detPlanilla.Columns.Add(columnaPorcentaje)
        detPlanilla.Columns.Add(columnaAutorizado)
        detPlanilla.Columns.Add(columnaCodcompra)
        detPlanilla.Columns.Add(columnaIvaCompra)
        detPlanilla.Columns.Add(columnaMontoCompra)
        detPlanilla.Columns.Add(columnaBaseNeta)
        detPlanilla.Columns.Add(columnaImporteCompra)
        detPlanilla.Columns.Add(columnaImporteIva)
        detPlanilla.Columns.Add(columnaExcluido)
        detPlanilla.Columns.Add(columnaGravada)
        detPlanilla.Columns.Add(columnaOrdenPago)
        detPlanilla.Columns.Add(columnaNroret)
        detPlanilla.Columns.Add(columnaNroemision)
        detPlanilla.Columns.Add(columnaNrotimbrado)
        detPlanilla.Columns.Add(columnaexisteret)

    End Sub


    ''' <summary>
    ''' Copies the current line's field values into detPlanilla. Column lookups such as
    ''' "CODPROVEEDOR" find "codProveedor" because DataTable column names match case-insensitively
    ''' when there is no exact match.
    ''' </summary>
    Private Sub MakeDataSet()
        ' Edit mode: Linea is a 1-based row number, so Linea = 3 overwrites Rows(2), and it must
        ' lie between 1 and the row count. Afterwards Linea and estadodetalle drop to 0, so the
        ' next call appends.
        If estadodetalle = 2 Then
            detPlanilla.Rows(Linea - 1)("CODPROVEEDOR") = CODPROVEEDOR
            detPlanilla.Rows(Linea - 1)("Nro. Proveedor") = NUMPROVEEDOR
            detPlanilla.Rows(Linea - 1)("PROVEEDOR") = PROVEEDOR
            detPlanilla.Rows(Linea - 1)("FACTURA") = FACTURA
            detPlanilla.Rows(Linea - 1)("Nro. Cuota") = NUMEROCUOTA
            detPlanilla.Rows(Linea - 1)("Moneda") = MONEDA
            detPlanilla.Rows(Linea - 1)("IMPORTECUOTA") = IMPORTES
            detPlanilla.Rows(Linea - 1)("Importe Pago") = IMPORTEPAGO
            detPlanilla.Rows(Linea - 1)("saldo factura") = SALDO
            detPlanilla.Rows(Linea - 1)("retencion") = IMPORTERETENCION
            detPlanilla.Rows(Linea - 1)("porcentaje") = PORCENRETEN
            detPlanilla.Rows(Linea - 1)("CODCOMPRA") = CODCOMPRA
            detPlanilla.Rows(Linea - 1)("FECHA DE COMPRA") = FECHACOMPRA
            detPlanilla.Rows(Linea - 1)("VENCIMIENTO") = VCTO
            detPlanilla.Rows(Linea - 1)("VALORIVA") = IvaRetencion
            detPlanilla.Rows(Linea - 1)("MONTO") = ImporteFacturas
            detPlanilla.Rows(Linea - 1)("BASE") = BaseNeta
            detPlanilla.Rows(Linea - 1)("IMPORTECOMPRA") = IMPORTECOMPRA
            detPlanilla.Rows(Linea - 1)("IMPORTEIVA") = IMPORTEIVA
            detPlanilla.Rows(Linea - 1)("EXENTA") = exenta
            detPlanilla.Rows(Linea - 1)("GRAVADA") = totalGravadaCompra
            detPlanilla.Rows(Linea - 1)("NROORDEN") = NROORDEN
            detPlanilla.Rows(Linea - 1)("NRORET") = NRORET
            detPlanilla.Rows(Linea - 1)("NROEmision") = NROEMISION
            detPlanilla.Rows(Linea - 1)("nrotimbrado") = numerotimbrado
            detPlanilla.Rows(Linea - 1)("EXISTERET") = hayret
            Linea = 0
            estadodetalle = 0
        Else
            Dim Elemento As DataRow
            Dim p As Integer
            ' p is the new row's 1-based position; with 2 rows p = 3, and the values go into
            ' Rows(2), the row just added.
            p = detPlanilla.Rows.Count + 1
            Elemento = detPlanilla.NewRow()
            ' The row joins the table, and so the bound grid, before its fields are filled.
            detPlanilla.Rows.Add(Elemento)
            detPlanilla.Rows(p - 1)("CODPROVEEDOR") = CODPROVEEDOR
            detPlanilla.Rows(p - 1)("Nro. Proveedor") = NUMPROVEEDOR
            detPlanilla.Rows(p - 1)("PROVEEDOR") = PROVEEDOR
            detPlanilla.Rows(p - 1)("FACTURA") = FACTURA
            detPlanilla.Rows(p - 1)("Nro. Cuota") = NUMEROCUOTA
            detPlanilla.Rows(p - 1)("Moneda") = MONEDA
            detPlanilla.Rows(p - 1)("IMPORTECUOTA") = IMPORTES
            detPlanilla.Rows(p - 1)("Importe Pago") = IMPORTEPAGO
            detPlanilla.Rows(p - 1)("saldo factura") = SALDO
            detPlanilla.Rows(p - 1)("retencion") = IMPORTERETENCION
            detPlanilla.Rows(p - 1)("porcentaje") = PORCENRETEN
            detPlanilla.Rows(p - 1)("CODCOMPRA") = CODCOMPRA
            detPlanilla.Rows(p - 1)("FECHA DE COMPRA") = FECHACOMPRA
            detPlanilla.Rows(p - 1)("VENCIMIENTO") = VCTO
            detPlanilla.Rows(p - 1)("VALORIVA") = IvaRetencion
            detPlanilla.Rows(p - 1)("MONTO") = ImporteFacturas
            detPlanilla.Rows(p - 1)("BASE") = BaseNeta
            detPlanilla.Rows(p - 1)("IMPORTECOMPRA") = IMPORTECOMPRA
            detPlanilla.Rows(p - 1)("IMPORTEIVA") = IMPORTEIVA
            detPlanilla.Rows(p - 1)("EXENTA") = exenta
            detPlanilla.Rows(p - 1)("GRAVADA") = totalGravadaCompra
            detPlanilla.Rows(p - 1)("NROORDEN") = NROORDEN
            detPlanilla.Rows(p - 1)("NRORET") = NRORET
            detPlanilla.Rows(p - 1)("NROEMISION") = NROEMISION
            detPlanilla.Rows(p - 1)("nrotimbrado") = numerotimbrado
            detPlanilla.Rows(p - 1)("EXISTERET") = hayret
        End If
    End Sub

#End Region '/ #Region "CONTROL DE DATOS"	

#Region "MATRIZ"

    ''' <summary>
    ''' Builds the grid layout for the table named "detPlanilla" through MappingName. It shows 13 of
    ''' the 28 columns; unstyled ones such as codProveedor, Codcompra and VALORIVA stay hidden. The
    ''' grid is set read-only.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim GridTableStyle1 As New System.Windows.Forms.DataGridTableStyle

        GridTableStyle1.MappingName = "detPlanilla"
        GridTableStyle1.AlternatingBackColor = Color.LightGray

        Dim TextCol As DataGridTextBoxColumn
        TextCol = New DataGridTextBoxColumn
        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Proveedor"
        TextCol.HeaderText = "Proveedor"
        TextCol.Width = 215
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Factura"
        TextCol.HeaderText = "Factura Nro."
        TextCol.Width = 100
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Nro. Cuota"
        TextCol.HeaderText = "Nro. Cuota"
        TextCol.Width = 70
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Moneda"
        TextCol.HeaderText = "Moneda"
        TextCol.Width = 55
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "ImporteCuota"
        TextCol.HeaderText = "Importe Cuota"
        TextCol.Width = 110
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "saldo factura"
        TextCol.HeaderText = "Saldo Factura"
        TextCol.Width = 100
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Retencion"
        TextCol.HeaderText = "Retención"
        TextCol.Width = 90
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Porcentaje"
        TextCol.HeaderText = "% Ret."
        TextCol.Width = 50
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Importe Pago"
        TextCol.HeaderText = "Importe Pago"
        TextCol.Width = 115
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Fecha de Compra"
        TextCol.HeaderText = "Fecha Emisión"
        TextCol.Width = 80
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Exenta"
        TextCol.HeaderText = "Exenta"
        TextCol.Width = 80
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Gravada"
        TextCol.HeaderText = "Gravada"
        TextCol.Width = 80
        GridTableStyle1.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "NROORDEN"
        TextCol.HeaderText = "Orden Pago"
        TextCol.Width = 80
        GridTableStyle1.GridColumnStyles.Add(TextCol)


        GridTableStyle1.SelectionBackColor = Color.SteelBlue
        GridTableStyle1.HeaderFont = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

        dgDetalle.ReadOnly = True
        ' The old style must be cleared first, since adding a second style with the same
        ' MappingName throws, and this method runs from Texto and on every resize.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(GridTableStyle1)


    End Sub

#End Region

    ''' <summary>
    ''' Starting a new detail line only clears the detail inputs; the table and the header fields
    ''' are left as they are.
    ''' </summary>
    Public Sub agregarNuevoDetalle()
        limpiarDetalle()
    End Sub

End Class
