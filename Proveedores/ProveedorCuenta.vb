' Maintains one provider's bank accounts on a Windows form. A provider is chosen by typing its
' number, by the asterisk lookup or by the Buscar dialog, and CargarGrilla then fills dGCotizacion
' through SentProveedor. Clicking a grid row copies its bank, account, currency and default flag
' into the edit fields and records that row's bank code and account number for a later
' modification. The button bar switches between a browse state and an edit state, and the caption
' of cmdGrabar decides whether Grabar inserts or modifies. dtCodigo is reread only when
' CargarDatos is set, and it drives first, previous, next and last navigation through providers.
#Region " Imports "
Imports System.Xml
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Reflection
Imports System.IO.Path
Imports System.Drawing.Drawing2D
#End Region

''' <summary>
''' This form maintains a provider's bank accounts: insert, modify and delete of bank, account,
''' currency and default flag, listed in dGCotizacion. Window state and gradient colours persist in
''' ElriVo.xml.
''' </summary>
Public Class ProveedorCuenta

Dim SentRangoComprobante As New SentRangoComprobante.RangoComprobante
Dim SentRangoComprobanteDetalle As New SentRangoComprobanteDetalle.SentRangoComprobanteDetalle
''' <summary>
''' Data-access object behind every provider and account query and write on this form: the
''' navigation table, the account grid, and account insert, modify and delete.
''' </summary>
Dim SentProveedor As New SentProiveedor.Proveedor
''' <summary>
''' Set to True whenever the navigation table must be reread. VerificarDatos reloads dtCodigo only
''' while it is True and then clears it, so saves, cancels and deletes set it back to True.
''' </summary>
Private CargarDatos As Boolean = True
''' <summary>
''' Colour names captured by ColorChanged and written to the XML file in _Closing under the form
''' name plus Color1 and Color2.
''' </summary>
Dim color1 As String
Dim color2 As String
''' <summary>
''' dtCodigo holds the provider rows that Primero, Anterior, Siguiente and Ultimo move through the
''' form's BindingContext. dtDescripcion holds the number and name of the provider shown. texto
''' creates both.
''' </summary>
Dim dtCodigo As DataTable
Dim dtDescripcion As DataTable

Private condicion_guardar As Boolean
''' <summary>
''' Set by the caller before showing the form. When True, _Load uses LimpiarAlt, which also clears
''' the provider name and the grid.
''' </summary>
Public desdeMaestroPro As Boolean = False
''' <summary>
''' Bank code and account number of the last grid row clicked. dGCotizacion_MouseUp captures them,
''' and Grabar passes them to ModificarDetCuenta together with the edited values.
''' </summary>
Dim codBancoModify As Int64
Dim numCuentaModify As String

''' <summary>
''' Account rows for the current provider, which CargarGrilla replaces on each load. DGStyle maps
''' its table style to the name Resultado, and a DataGrid applies a table style only to a table of
''' that name. A returned table with another name is therefore shown without the custom columns.
''' </summary>
Dim dt As New DataTable("Resultado")

Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

End Sub

#Region " ColorPickers "    ' to initialize the two colours

    ''' <summary>
    ''' Repaints so OnPaintBackground draws the new gradient, and stores the colour names for
    ''' _Closing to save.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the client area with a diagonal gradient from TopLeftColor to BottomRightColor instead
    ''' of a flat background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim br As Brush = Nothing
        Try
            ' LinearGradientBrush throws for a rectangle with zero width or height, as when the
            ' form is minimized. The empty Catch then leaves the background unpainted, and Finally
            ' still disposes any brush that was made.
            br = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, ClientRectangle)
        Catch
        Finally
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub

#End Region

#Region " Cargar Grilla Resize "
    ''' <summary>
    ''' Rebuilds the grid table style on each resize and repaints so the gradient covers the new
    ''' size. Any exception from DGStyle is ignored.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            DGStyle()
        Catch ex As Exception
        End Try
        Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Applies saved settings from each add element under configuration/Usuario. A key equal to the
    ''' form's Name sets the window state: value 1 means maximized and any other value normal. The
    ''' Color1 and Color2 keys set the two colour pickers. Keys that are absent leave the designer
    ''' defaults.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensamblacion As Assembly
        Dim ubicacion, DirectorioAplicacion As String
        Dim Directorio As FileInfo
        Dim RepositorioXML As XmlDocument
        Dim resultadoNodo As XmlNode

        'Obtengo el assemby en ejecución
        ensamblacion = System.Reflection.Assembly.GetExecutingAssembly
        ubicacion = ensamblacion.Location
        DirectorioAplicacion = ubicacion
        ' Only the directory is kept, so the file is looked up next to the executing assembly.
        DirectorioAplicacion = System.IO.Path.GetDirectoryName(ubicacion)
        ' Settings come from ElriVo.xml beside the executing assembly. Keys under
        ' configuration/Usuario are the form's Name, plus "Color1" and "Color2".
        Directorio = New FileInfo(DirectorioAplicacion & "\ElriVo.xml")

        'Lee Archivo ElriVo.xml que contiene las colecciones de los diferentes formularios
        RepositorioXML = New XmlDocument
        RepositorioXML.Load(Directorio.FullName)

        'Leo el nodo Usuario y sus dependientes
        For Each resultadoNodo In RepositorioXML("configuration")("Usuario")
            If resultadoNodo.Name = "add" Then
                ' For a form named ProveedorCuenta, the keys matched are ProveedorCuenta,
                ' ProveedorCuentaColor1 and ProveedorCuentaColor2.
                If resultadoNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If resultadoNodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If resultadoNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = LeerColor(resultadoNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If resultadoNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = LeerColor(resultadoNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the current window state and colours back into the same XML file as the form closes.
    ''' Only add elements already present are updated, and a missing key is not created. Those
    ''' settings therefore persist only if the file already holds their keys.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblacion As Assembly
        Dim ubicacion, DirectorioAplicacion As String
        Dim Directorio As FileInfo
        Dim RepositorioXML As XmlDocument
        Dim resultadoNodo As XmlNode

        'Obtengo el assemby en ejecución
        ensamblacion = System.Reflection.Assembly.GetExecutingAssembly
        'Obtengo la ruta del ensamblado
        ubicacion = ensamblacion.Location
        'Para que retornara el nombre del directorio padre al de la ubicación
        DirectorioAplicacion = ubicacion
        DirectorioAplicacion = System.IO.Path.GetDirectoryName(ubicacion)
        Directorio = New FileInfo(DirectorioAplicacion & "\ElriVo.xml")

        'Lee Archivo ElriVo.xml que contiene las colecciones de los diferentes formularios
        RepositorioXML = New XmlDocument
        RepositorioXML.Load(Directorio.FullName)

        'Leo el nodo Usuario y sus dependientes
        For Each resultadoNodo In RepositorioXML("configuration")("Usuario")
            If resultadoNodo.Name = "add" Then
                If resultadoNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Mirrors Configuraciones: maximized is stored as 1 and every other state,
                    ' minimized included, as 0. A form closed while minimized therefore reopens
                    ' normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        resultadoNodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        resultadoNodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If resultadoNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' color1 and color2 hold whatever ColorChanged last stored.
                    resultadoNodo.Attributes.GetNamedItem("value").Value = color1
                End If

                If resultadoNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    resultadoNodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        'Sobrescribe nuevamente el archivo
        RepositorioXML.Save(Directorio.FullName)
    End Sub

    'Se agrego esta función en el keypress del formulario para que permita salir
    'con el escape del formulario MANTIS-000298
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Escape, code 27, closes the form. texto attaches this handler to the form's KeyPress, so
        ' it is active only after texto has run.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Select Case KeyAscii
            Case 27
                Close()
        End Select
    End Sub

#Region "Habilitar, Deshabilitar y Verificar"
    ''' <summary>
    ''' Browse state: navigation, search, new, modify and delete are on, and save and cancel are
    ''' off. DeshabilitarBotones is its exact inverse and is used while a record is being entered or
    ''' edited.
    ''' </summary>
    Public Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True

        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdbuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub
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
    ''' <summary>
    ''' Reloads the provider navigation table only when CargarDatos is True, then clears the flag so
    ''' later navigation reuses the same rows. dtCodigo must already exist, which _Load ensures by
    ''' calling texto first.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos = True Then
            ' The rows are cleared before the reference is replaced, so a binding still pointing
            ' at the old table sees it empty.
            dtCodigo.Rows.Clear()
            dtCodigo = SentProveedor.DsRecorrerCodigo(EmpCodigo)
            CargarDatos = False
        End If
        txtProveedor.Focus()
    End Sub
#End Region

#Region "Cargar Impresora"
    ''' <summary>
    ''' Clears the account fields and resets the currency to code 1, then looks up that currency's
    ''' number and description. The provider number, name and grid are kept, so the account list
    ''' stays on screen.
    ''' </summary>
    Public Sub Limpiar()
        txtBanco.Text = ""
        lblBanco.Text = ""
        txtCuentaBancaria.Text = ""
        chkPorDefecto.Checked = False

        txtMoneda.Tag = 1 ' se puso guaranies por defecto
        txtMoneda.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, 1)
        lblMoneda.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, 1)

        txtProveedor.Focus()
    End Sub

    ''' <summary>
    ''' Same as Limpiar, but also empties the provider name and detaches the grid, for when the form
    ''' starts from another screen.
    ''' </summary>
    Public Sub LimpiarAlt()
        lblProveedor.Text = ""
        txtBanco.Text = ""
        lblBanco.Text = ""
        txtCuentaBancaria.Text = ""
        chkPorDefecto.Checked = False

        txtMoneda.Tag = 1 ' se puso guaranies por defecto
        txtMoneda.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, 1)
        lblMoneda.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, 1)

        dGCotizacion.DataSource = Nothing

        txtProveedor.Focus()
    End Sub
#End Region

#Region "Texto del formulario"
    ''' <summary>
    ''' Creates the two navigation tables, blanks the entry fields, and sets button captions and
    ''' tooltips. Grabar and Cancelar test for the caption &amp;Grabar set here to tell insert mode
    ''' from modify mode.
    ''' </summary>
    Public Sub texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")


        txtBanco.Text = ""
        txtCuentaBancaria.Text = ""
        txtMoneda.Text = ""

        lblBanco.Text = ""
        lblMoneda.Text = ""

        Label4.Text = "Proveedor*"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdbuscar.Text = "&Buscar"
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
        Tool.SetToolTip(cmdbuscar, "Busca registros")
        dGCotizacion.CaptionText = "Cuentas Bancarias"

        'Se agrego esta función en el keypress del formulario para que permita salir
        'con el escape del formulario MANTIS-000298
        AddHandler Me.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf Me.Salir)
    End Sub
#End Region

#Region " Load o Carga Inicial"
    ''' <summary>
    ''' Order matters: texto must create dtCodigo before VerificarDatos reads into it, and
    ''' HabilitarBotones puts the form in browse state before any navigation.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        If desdeMaestroPro = False Then
            Limpiar()
        Else
            LimpiarAlt()
        End If
        texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()

        ' A caller may set txtProveedor.Tag before showing the form, and a nonzero value loads
        ' that provider's accounts and full name at once. Both 0 and an unset Tag count as no
        ' provider.
        If Not (txtProveedor.Tag = 0 Or txtProveedor.Tag = Nothing) Then
            CargarGrilla()
            lblProveedor.Text = funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", txtProveedor.Tag, EmpCodigo)
        End If

        ' The currency is reset after the other steps, so the form opens on code 1 whichever
        ' clearing routine ran.
        txtMoneda.Tag = 1 ' se puso guaranies por defecto
        txtMoneda.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, 1)
        lblMoneda.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, 1)

        txtProveedor.Focus()
    End Sub
#End Region

#Region "Botones del Systema"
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
    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        Buscar()
    End Sub
#End Region

#Region "Cargar Impresora"
    Private Sub Cargar_Impresora()
        Dim pDoc As New Drawing.Printing.PrintDocument
        Dim SelectedPrinter As String = pDoc.PrinterSettings.PrinterName
        Dim sql As String
    End Sub
#End Region

#Region "Metodos del Sistema"
    ''' <summary>
    ''' Enters edit state with cleared account fields and an editable provider number. cmdGrabar
    ''' keeps its &amp;Grabar caption, so Grabar will insert.
    ''' </summary>
    Public Sub Nuevo()
        Try
            DeshabilitarBotones()
            Limpiar()
            Me.txtProveedor.ReadOnly = False
            txtProveedor.Focus()
        Catch ex As Exception
            Mensaje("Ha ocurrido un error grave!!")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Locks the provider number and changes the save caption to &amp;Grabar Mod., which routes
    ''' Grabar to ModificarDetCuenta. The account changed is the one last clicked in the grid.
    ''' </summary>
    Public Sub Modificar()
        Try
            txtProveedor.ReadOnly = True
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Checks the four required fields, then checks the default-account limit for the chosen
    ''' currency. It then inserts or modifies depending on the cmdGrabar caption, and finally
    ''' returns the form to browse state.
    ''' </summary>
    Public Sub Grabar()
        Dim porDefecto, sql, sql1 As Integer
        If txtProveedor.Text.Trim = "" Then
            Mensaje("No ha indicado un proveedor")
            txtProveedor.Focus()
            Exit Sub
        End If
        If txtBanco.Text.Trim = "" Then
            Mensaje("No ha indicado un banco")
            txtBanco.Focus()
            Exit Sub
        End If
        If txtCuentaBancaria.Text.Trim = "" Then
            Mensaje("No ha indicado una cuenta bancaria")
            txtCuentaBancaria.Focus()
            Exit Sub
        End If
        If txtMoneda.Text.Trim = "" Then
            Mensaje("No ha indicado una moneda")
            txtMoneda.Focus()
            Exit Sub
        End If

        ' The checkbox becomes the 1 or 0 stored in PORDEFECTO.
        If Me.chkPorDefecto.Checked Then
            porDefecto = 1
        Else
            porDefecto = 0
        End If

        ' Only one of sql and sql1 is filled, from the PORDEFECTO value that Validar_Tabla returns
        ' for this provider's accounts in currency 1 or currency 2. The other stays 0, so only the
        ' check for the selected currency can block the save, and any currency other than 1 is
        ' checked against code 2. For example, with currency 1 and a result of 1, ticking Por
        ' defecto stops the save.
        If txtMoneda.Tag = 1 Then ' GS
            sql = CInt(sentfuncion.Validar_Tabla("PORDEFECTO", "CUENTABANCARIAPROVEEDOR", "CODMONEDA = 1 AND CODPROVEEDOR", txtProveedor.Tag, EmpCodigo))
        Else
            sql1 = CInt(sentfuncion.Validar_Tabla("PORDEFECTO", "CUENTABANCARIAPROVEEDOR", "CODMONEDA = 2 AND CODPROVEEDOR", txtProveedor.Tag, EmpCodigo))
        End If

        ' Insert mode: a new default account is refused when the selected currency already reports
        ' a default.
        If Me.cmdGrabar.Text = "&Grabar" Then

            If porDefecto = 1 Then
                If sql = 1 Then
                    Mensaje("No puede ingresar más de dos cuentas bancarias por defecto en " + lblMoneda.Text)
                    Exit Sub
                End If
            End If

            If porDefecto = 1 Then
                If sql1 = 1 Then
                    Mensaje("No puede ingresar más de dos cuentas bancarias por defecto en " + lblMoneda.Text)
                    Exit Sub
                End If
            End If

            ' The bank, provider and currency codes come from the text boxes' Tag values, while
            ' the account number is the trimmed text.
            If SentProveedor.InsertarDetCuenta(txtBanco.Tag, txtProveedor.Tag, txtCuentaBancaria.Text.Trim, txtMoneda.Tag, porDefecto, EmpCodigo) Then
                Mensaje("Se ha guardado correctamente la cuenta bancaria")
                Me.CargarGrilla()
            Else
                Mensaje("Ha ocurrido un error al tratar de guardar la cuenta bancaria")
            End If
        End If
        ' Modify mode, reached only after Modificar. The insert branch above leaves the caption
        ' unchanged, so only one branch runs per click.
        If Me.cmdGrabar.Text = "&Grabar Mod." And Me.cmdGrabar.Enabled = True Then
            If porDefecto = 1 Then
                If sql = 1 Then
                    Mensaje("No puede ingresar más de dos cuentas bancarias por defecto")
                    Exit Sub
                End If
            End If
            If porDefecto = 1 Then
                If sql1 = 1 Then
                    Mensaje("No puede ingresar más de dos cuentas bancarias por defecto en " + lblMoneda.Text)
                    Exit Sub
                End If
            End If
            ' The new values come first, followed by the bank code, provider and account number
            ' captured from the clicked grid row.
            If SentProveedor.ModificarDetCuenta(txtBanco.Tag, txtProveedor.Tag, txtCuentaBancaria.Text.Trim, txtMoneda.Tag, porDefecto, EmpCodigo,
                                                codBancoModify, txtProveedor.Tag, numCuentaModify) Then
                Mensaje("Se ha modificado correctamente")
                Me.CargarGrilla()
            Else
                Mensaje("Ha ocurrido un error al tratar de modificar la cuenta bancaria")
            End If
        End If

        ' Reached after either branch, even when the write failed. Only the field checks and the
        ' default-limit checks leave early.
        txtProveedor.ReadOnly = False '"Habilitar Clave Primaria
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        ' Makes the next VerificarDatos reread the navigation table.
        CargarDatos = True
        ' After a modification only the caption is restored. After an insert, the fields are
        ' cleared and the navigation position moves to the last provider row.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit state without saving. After a modification it restores the insert caption; after
    ''' a new entry it clears the fields and rereads the navigation table.
    ''' </summary>
    Public Sub Cancelar()
        txtProveedor.ReadOnly = False '"Habilitar Clave Primaria
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the account shown in the fields after a Yes in the confirmation dialog. It then
    ''' clears the fields, rereads the navigation table and reloads the grid. The provider stays
    ''' selected, so the grid shows its remaining accounts.
    ''' </summary>
    Public Sub Eliminar()
        If txtProveedor.Text.Trim = "" Then
            Mensaje("No ha indicado un proveedor")
            txtProveedor.Focus()
            Exit Sub
        End If
        If txtBanco.Text.Trim = "" Then
            Mensaje("No ha indicado un banco")
            txtBanco.Focus()
            Exit Sub
        End If
        If txtCuentaBancaria.Text.Trim = "" Then
            Mensaje("No ha indicado una cuenta bancaria")
            txtCuentaBancaria.Focus()
            Exit Sub
        End If
        'DATO PRINCIPAL
        If txtProveedor.Text.Trim.Length <> 0 Then
            Dim Frm As New frmMensaje
            Frm.lblMensaje.Text = "Esta seguro de eliminar la cuenta bancaria? "
            Frm.ShowDialog()
            If Frm.DialogResult = Windows.Forms.DialogResult.Yes Then
                If SentProveedor.EliminarDetCuenta(txtBanco.Tag, txtProveedor.Tag, txtCuentaBancaria.Text, EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado...")
                    Me.CargarGrilla()
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
            ' The dialog is disposed whatever the answer.
            Frm.Dispose()
        End If
        Me.cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Each navigation step first rereads dtCodigo if needed, then moves the BindingContext
    ''' position and shows the provider at that position. The currency manager keeps the position
    ''' inside the rows, so Anterior on the first row and Siguiente on the last leave it in place.
    ''' </summary>
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        Me.AsignarDataBinds()
    End Sub

    Public Sub Anterior()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        Me.AsignarDataBinds()
    End Sub

    Public Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        Me.AsignarDataBinds()
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        Me.AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Opens the provider search dialog, and a nonzero key from it selects that provider. The grid
    ''' is reloaded either way, so cancelling the dialog refreshes the current provider's accounts.
    ''' </summary>
    Public Sub Buscar()
        Buscar_Tabla("PROVEEDOR", "ISNULL(SUBSTRING((LTRIM(RTRIM(APELLIDO)) + ' ' + LTRIM(RTRIM(NOMBRE))),0,250), '')", "CODPROVEEDOR", "NUMPROVEEDOR",
                     "Buscar Proveedor", "", "", "", "NOMBRE", "Nombre", "NUMCEDULA", "DNI", "RUC", "RUC", "", "", "")
        If Not Campo_clave_tablas = 0 Then
            txtProveedor.Tag = Campo_clave_tablas
            txtProveedor.Text = Campo_numero_tablas
            lblProveedor.Text = Campo_descripcion_tablas
        End If
        CargarGrilla()
    End Sub

    ''' <summary>
    ''' Reads the provider code at the current navigation position by binding Tag to dtCodigo, then
    ''' fetches that provider's number and name into dtDescripcion and binds them. Clearing
    ''' txtProveedor's bindings afterwards keeps the values already shown but frees the box for
    ''' typing, while lblProveedor stays bound. The grid is then reloaded and the account fields
    ''' cleared.
    ''' </summary>
    Private Sub AsignarDataBinds()
        'REFERENCIA A LA CABECERA
        txtProveedor.DataBindings.Clear()
        lblProveedor.DataBindings.Clear()
        txtProveedor.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPROVEEDOR"))

        dtDescripcion.Rows.Clear()
        ' The Tag binding above must come first, so that txtProveedor.Tag holds the code passed
        ' here.
        dtDescripcion = SentProveedor.DsRecorrerDescripcionCuenta(txtProveedor.Tag)
        txtProveedor.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        lblProveedor.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPROVEEDOR"))

        txtProveedor.DataBindings.Clear()
        Me.CargarGrilla()
        Me.LimpiarDetCuenta()
    End Sub

    ''' <summary>
    ''' Same number-and-name lookup as AsignarDataBinds, but for the code already in
    ''' txtProveedor.Tag, without binding to dtCodigo.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal sucursal As Long, ByVal ip As String)
        txtProveedor.DataBindings.Clear()
        lblProveedor.DataBindings.Clear()

        dtDescripcion.Rows.Clear()
        dtDescripcion = SentProveedor.DsRecorrerDescripcionCuenta(txtProveedor.Tag)
        txtProveedor.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        lblProveedor.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPROVEEDOR"))


        txtProveedor.DataBindings.Clear()
        Me.CargarGrilla()
    End Sub

    ''' <summary>
    ''' Characters absent from StringCadena are turned into 0 and marked handled, so they never
    ''' reach the box. Enter, if allowed, moves focus to save in edit state or to new in browse
    ''' state.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If
        If KeyAscii = 13 Then
            If Me.cmdGrabar.Enabled Then
                Me.cmdGrabar.Focus()
            Else
                Me.cmdNuevo.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
#End Region

#Region "# Cuenta Bancaria - Detalle #"
    ''' <summary>
    ''' Down arrow moves to the bank field; Up is accepted but does nothing.
    ''' </summary>
    Private Sub txtProveedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProveedor.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
            Case Keys.Down
                txtBanco.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' The StringCadena filter runs first, so Enter and the asterisk act only when StringCadena
    ''' contains them. An asterisk opens the provider lookup, and a nonzero key from it selects the
    ''' provider and loads its accounts. The asterisk itself is never typed.
    ''' </summary>
    Private Sub txtProveedor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProveedor.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If
        If KeyAscii = 13 Then
            txtBanco.Focus()
        End If
        If KeyAscii = 42 Then
            'nos permitimos hacer la llamada para buscar en la BD
            Buscar_Tabla("PROVEEDOR", "RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CODPROVEEDOR", "NUMPROVEEDOR", "Proveedor",
                         "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                'si sale todo bien ponemos los valores en los text
                txtProveedor.Tag = Campo_clave_tablas
                txtProveedor.Text = Campo_numero_tablas
                lblProveedor.Text = Campo_descripcion_tablas
                Me.CargarGrilla()
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the account table for the code in txtProveedor.Tag, but shows it only when the grid
    ''' is visible and a provider number is present. With rows, it styles the grid and selects the
    ''' first cell of the last row; three rows give row 2. Focus then goes to the bank field in
    ''' every case.
    ''' </summary>
    Public Sub CargarGrilla()
        dt = SentProveedor.CargarProveedorCuentaBancaria(txtProveedor.Tag, EmpCodigo)
        If dGCotizacion.Visible = True And txtProveedor.Text <> "" Then
            If dt.Rows.Count <> 0 Then
                DGStyle()
                dGCotizacion.DataSource = dt
                Dim row As Integer = dt.Rows.Count - 1
                Dim cell As New DataGridCell(row, 0)
                dGCotizacion.CurrentCell = cell
            Else
                ' Removing the style along with the data leaves an empty grid with no stale
                ' columns.
                dGCotizacion.TableStyles.Clear()
                dGCotizacion.DataSource = Nothing
            End If
        End If
        txtBanco.Focus()
    End Sub

    ''' <summary>
    ''' Makes the grid visible if it is hidden; it never hides it.
    ''' </summary>
    Public Sub Grilla()
        If dGCotizacion.Visible = True Then
        Else
            dGCotizacion.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Builds the column layout. CODBANCO and CODMONEDA have width 0, so they are hidden but keep
    ''' column positions 0 and 3. dGCotizacion_MouseUp reads those positions by index, along with 1
    ''' for the bank name, 2 for the account and 5 for the default flag. Reordering these columns
    ''' changes what MouseUp copies.
    ''' </summary>
    Private Sub DGStyle()
        Dim ts As New DataGridTableStyle()
        ts.MappingName = "Resultado"
        ts.AlternatingBackColor = System.Drawing.Color.LightGray

        Dim TextCol As New DataGridTextBoxColumn()
        TextCol = New DataGridTextBoxColumn()

        TextCol.MappingName = "CODBANCO"
        TextCol.HeaderText = ""
        TextCol.Width = 0
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "DESBANCO"
        TextCol.HeaderText = "Banco"
        TextCol.Width = 200
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "NUMCUENTA"
        TextCol.HeaderText = "Nro. Cuenta"
        TextCol.Width = 100
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "CODMONEDA"
        TextCol.HeaderText = ""
        TextCol.Width = 0
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "DESMONEDA"
        TextCol.HeaderText = "Moneda"
        TextCol.Width = 100
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "PORDEFECTO"
        TextCol.HeaderText = "Por defecto"
        TextCol.Width = 80
        ts.GridColumnStyles.Add(TextCol)

        '_____ Establece color de seleccion en DataGrid ____________
        ts.SelectionBackColor = System.Drawing.Color.PaleGreen

        dGCotizacion.TableStyles.Clear()
        dGCotizacion.TableStyles.Add(ts)
        ' Read-only, so rows change only through the fields below and Grabar.
        dGCotizacion.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Copies the clicked row into the edit fields and looks up the bank and currency numbers from
    ''' their codes. It also stores the row's bank code and account number for a later Grabar in
    ''' modify mode. Any error while reading the row is shown in a message box naming this handler.
    ''' </summary>
    Private Sub dGCotizacion_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dGCotizacion.MouseUp
        Try
            Dim dgrid As DataGrid = sender
            Dim hti As DataGrid.HitTestInfo = dgrid.HitTest(e.X, e.Y)
            'codBanco
            txtBanco.Tag = dGCotizacion.Item(hti.Row, 0)
            txtBanco.Text = sentfuncion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", txtBanco.Tag, EmpCodigo)
            lblBanco.Text = dGCotizacion.Item(hti.Row, 1)
            txtCuentaBancaria.Text = dGCotizacion.Item(hti.Row, 2)
            txtMoneda.Tag = dGCotizacion.Item(hti.Row, 3)
            txtMoneda.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, EmpCodigo)
            ' The grid shows SI for a default account; any other text unchecks the box.
            If dGCotizacion.Item(hti.Row, 5) = "SI" Then
                chkPorDefecto.Checked = True
            Else
                chkPorDefecto.Checked = False
            End If
            codBancoModify = dGCotizacion.Item(hti.Row, 0)
            numCuentaModify = dGCotizacion.Item(hti.Row, 2)
            dGCotizacion.Select(hti.Row)
            cmdSiguiente.Enabled = True
            txtBanco.Focus()
        Catch ex As Exception
            MsgBox("MouseUpDgCotizacion" + vbCrLf + ex.Message)
        Finally
        End Try
    End Sub

    Public Sub GrabarDetCuenta()
        If txtProveedor.Text.Trim = "" Then
            Mensaje("No ha indicado un proveedor")
            txtProveedor.Focus()
            Exit Sub
        End If
        If txtBanco.Text.Trim = "" Then
            Mensaje("No ha indicado un banco")
            txtBanco.Focus()
            Exit Sub
        End If
        If txtCuentaBancaria.Text.Trim = "" Then
            Mensaje("No ha indicado una cuenta bancaria")
            txtCuentaBancaria.Focus()
            Exit Sub
        End If

        Dim porDefecto As Integer
        If Me.chkPorDefecto.Checked Then
            porDefecto = 1
        Else
            porDefecto = 0
        End If
    End Sub

    ''' <summary>
    ''' Clears only the bank and account fields and resets the bank code to 0; provider and currency
    ''' stay.
    ''' </summary>
    Public Sub LimpiarDetCuenta()
        txtBanco.Tag = 0
        txtBanco.Text = ""
        lblBanco.Text = ""
        txtCuentaBancaria.Text = ""
    End Sub

    ''' <summary>
    ''' Does nothing until a provider number has been entered.
    ''' </summary>
    Public Sub NuevoDetCuenta()
        If txtProveedor.Text = "" Then
            Exit Sub
        End If
        LimpiarDetCuenta()

    End Sub

    Public Sub EliminarDetPc()
        Dim Frm As New frmMensaje
        Frm.ShowDialog()
        If Frm.DialogResult = Windows.Forms.DialogResult.Yes Then
        End If
        Frm.Dispose()
    End Sub

    Private Sub cmdGrilla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrilla.Click
        Grilla()
    End Sub
    Private Sub cmdNuevoCoti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevoCoti.Click
        NuevoDetCuenta()
    End Sub
    Private Sub cmdGrabarCoti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabarCoti.Click
        GrabarDetCuenta()
    End Sub
    Private Sub cmdEliminarCoti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminarCoti.Click
        EliminarDetPc()
    End Sub

#End Region

#Region "# Validación Numero de Cuenta Bancaria #"

    Private Function validacion_numero_recibo() As Boolean

    End Function

    ''' <summary>
    ''' Checks a last-used number against a from/to range. It returns "0" when the number passes, or
    ''' when any field is empty or not numeric. Otherwise it returns the message and clears and
    ''' focuses the last-number box. With from 100 and to 200: 50 fails as below from, 200 as equal
    ''' to to, 250 as above to, and 150 returns "0".
    ''' </summary>
    Function validacion_numerorecibo(ByRef textbox_desde As Control, ByRef textbox_hasta As Control, ByRef textbox_ultimonumero As Control) As String
        validacion_numerorecibo = "0"
        If textbox_desde.Text.Trim.Length <> 0 And textbox_hasta.Text.Trim.Length <> 0 And textbox_ultimonumero.Text.Trim.Length <> 0 Then
            If IsNumeric(textbox_desde.Text) And IsNumeric(textbox_hasta.Text) And IsNumeric(textbox_ultimonumero.Text) Then
                If Val(textbox_ultimonumero.Text.Trim) < Val(textbox_desde.Text.Trim) Then
                    validacion_numerorecibo = "El ultimo número no puede ser menor que el [DESDE]. Favor Verifique...."
                    textbox_ultimonumero.Text = ""
                    textbox_ultimonumero.Focus()
                Else
                    If Val(textbox_hasta.Text.Trim) = Val(textbox_ultimonumero.Text.Trim) Then
                        validacion_numerorecibo = "El Ultimo número no puede ser igual a [HASTA]. Favor Verifique...."
                        textbox_ultimonumero.Text = ""
                        textbox_ultimonumero.Focus()
                    Else
                        If Val(textbox_hasta.Text.Trim) < Val(textbox_ultimonumero.Text.Trim) Then
                            validacion_numerorecibo = "El Último número no puede ser mayor que el [HASTA]"
                            textbox_ultimonumero.Text = ""
                            textbox_ultimonumero.Focus()
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Up and Down arrows move along the chain of provider, bank and account fields.
    ''' </summary>
    Private Sub txtBanco_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBanco.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtProveedor.Focus()
            Case Keys.Down
                txtCuentaBancaria.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Characters outside StringCadena are dropped, and Enter moves to the account field. An
    ''' asterisk, if StringCadena allows it, opens the bank lookup. A zero key clears the bank;
    ''' otherwise the code goes into Tag and the number and name are read back by that code. The
    ''' asterisk is then swallowed.
    ''' </summary>
    Private Sub txtBanco_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBanco.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtCuentaBancaria.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            'nos permitimos hacer la llamada para buscar en la BD
            Buscar_Tabla("BANCO", "DESBANCO", "CODBANCO", "NUMBANCO", "Buscar Banco",
                         "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                txtBanco.Tag = 0
                txtBanco.Text = ""
                lblBanco.Text = ""
            Else
                'si sale todo bien ponemos los valores en los text
                txtBanco.Tag = Campo_clave_tablas
                txtBanco.Text = sentfuncion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", Campo_clave_tablas, EmpCodigo)
                lblBanco.Text = sentfuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Treats the typed text as a bank number and turns it into a code stored in Tag. The number
    ''' and name are then reread from that code, so the box shows the stored form. An empty box
    ''' resets the code to 0.
    ''' </summary>
    Private Sub txtBanco_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBanco.Validated
        If Not txtBanco.Text.Trim = "" Then
            txtBanco.Tag = sentfuncion.Descripcion_Tabla("CODBANCO", "BANCO", "NUMBANCO", txtBanco.Text.Trim, EmpCodigo)
            txtBanco.Text = sentfuncion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", txtBanco.Tag, EmpCodigo)
            lblBanco.Text = sentfuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", txtBanco.Tag, EmpCodigo)
        Else
            txtBanco.Tag = 0
            txtBanco.Text = ""
            lblBanco.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Arrow keys continue the field chain: Up goes to the bank field and Down to the currency
    ''' field.
    ''' </summary>
    Private Sub txtCuentaBancaria_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCuentaBancaria.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtBanco.Focus()
            Case Keys.Down
                txtMoneda.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same StringCadena filter as the other fields; Enter moves on to the currency.
    ''' </summary>
    Private Sub txtCuentaBancaria_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCuentaBancaria.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtMoneda.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Down goes to the account-detail save button rather than the main one.
    ''' </summary>
    Private Sub txtMoneda_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMoneda.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtCuentaBancaria.Focus()
            Case Keys.Down
                cmdGrabarCoti.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' This field has no StringCadena filter. An asterisk opens the currency lookup unless the box
    ''' is read-only, and a selection replaces the code, number and name. Enter moves to the main
    ''' save button.
    ''' </summary>
    Private Sub txtMoneda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMoneda.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 And Not txtMoneda.ReadOnly Then
            'nos permitimos hacer la llamada para buscar en la BD
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda",
                         "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = "0" Then 'Si quiere agregar un nuevo ya no entrara en esta opcion
                txtMoneda.Tag = Campo_clave_tablas
                txtMoneda.Text = Campo_numero_tablas
                lblMoneda.Text = Campo_descripcion_tablas
            End If

            e.Handled = True
        End If
        If KeyAscii = 13 Then
            cmdGrabar.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Turns a typed currency number into its code in Tag and rereads the number and description.
    ''' Unlike the bank field, an empty box keeps the previous code, and Grabar then refuses the
    ''' empty text.
    ''' </summary>
    Private Sub txtMoneda_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMoneda.Validated
        If Not txtMoneda.Text.Trim = "" Then
            txtMoneda.Tag = sentfuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", txtMoneda.Text.Trim, EmpCodigo)
            txtMoneda.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, EmpCodigo)
            lblMoneda.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, EmpCodigo)
        End If
    End Sub
    ''' <summary>
    ''' Clears the account fields only; the provider and grid stay.
    ''' </summary>
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
    Private Sub txtProveedor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProveedor.TextChanged

    End Sub
    ''' <summary>
    ''' Turns the typed provider number into its code. A result of 0 means no such provider: the
    ''' fields are cleared and focus returns here. Otherwise the full name is looked up and the
    ''' account grid is loaded. An empty box sets the code to 0.
    ''' </summary>
    Public Sub txtProveedor_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProveedor.Validated
        If Not txtProveedor.Text.Trim = "" Then
            txtProveedor.Tag = funcion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", txtProveedor.Text, EmpCodigo)
            If txtProveedor.Tag = 0 Then
                Mensaje("Codigo No Existe!!!")
                txtProveedor.Text = ""
                lblProveedor.Text = ""
                txtProveedor.Focus()
            Else
                lblProveedor.Text = funcion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", txtProveedor.Tag, EmpCodigo)
                CargarGrilla()
            End If
        Else
            lblProveedor.Text = ""
            txtProveedor.Tag = 0
        End If
    End Sub
    Private Sub txtProveedor_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtProveedor.Enter

    End Sub

#End Region

End Class
