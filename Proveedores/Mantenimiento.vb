Imports System.IO
Imports System.Reflection
Imports System.Xml

''' <summary>
''' The form the table-maintenance screens inherit (Archivos > Tablas, Rango de Comprobantes,
''' Madre, the suppliers' configuration): the toolbar of the existing screens and its flow,
''' written once. The arrows browse the rows of the session's company, Nuevo and Modificar open
''' the editing that Grabar saves and Cancelar leaves, Eliminar asks and deletes, Buscar opens
''' Buscar_Tabla. A screen over a plain code/description table names its TablaSimple and the
''' controls of its other columns (Campo); a screen over a data class overrides the region
''' "Datos de la pantalla" with the class's methods.
''' </summary>
Public Class Mantenimiento

    ''' <summary>The table of a screen that goes through the shared way; Nothing for the data-class screens.</summary>
    Protected Tabla As TablaSimple
    ''' <summary>The rows browsed, the key in the first column.</summary>
    Protected dtCodigo As New DataTable("CODIGO")
    ''' <summary>The key of the row shown; 0 when none.</summary>
    Protected Codigo As Long
    ''' <summary>The control of the key the user types: editable on Nuevo, not on Modificar.</summary>
    Protected CampoClave As Control
    ''' <summary>True while a new row is being entered, False while one is modified.</summary>
    Protected EsNuevo As Boolean

    Private CargarDatos As Boolean = True
    Private posicion As Integer
    Private conDescripcion As Boolean = True
    Private siguienteFila As Integer = 75
    Private ReadOnly campos As New List(Of KeyValuePair(Of String, Control))
    ''' <summary>The buttons' state before editing (as the user's permissions left them), given back after it.</summary>
    Private ReadOnly estados As New Dictionary(Of Control, Boolean)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        CampoClave = txtNumero
    End Sub

    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Configuraciones(Me)
        If Tabla IsNot Nothing AndAlso Tabla.CampoNumero = "" Then txtNumero.ReadOnly = True
        CargarListas()
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        Limpiar()
        VerificarDatos()
    End Sub

    ''' <summary>The window state kept under the form's name in ElriVo.xml, beside the program ("1" maximised).</summary>
    Friend Shared Sub Configuraciones(ByVal formulario As Form)
        Dim ubicacion As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
        Dim RepositorioXML As New XmlDocument
        RepositorioXML.Load(New FileInfo(ubicacion & "\ElriVo.xml").FullName)
        For Each resultadoNodo As XmlNode In RepositorioXML("configuration")("Usuario")
            If resultadoNodo.Name = "add" AndAlso resultadoNodo.Attributes.GetNamedItem("key").Value = formulario.Name Then
                If resultadoNodo.Attributes.GetNamedItem("value").Value = "1" Then
                    formulario.WindowState = FormWindowState.Maximized
                Else
                    formulario.WindowState = FormWindowState.Normal
                End If
            End If
        Next
    End Sub

#Region "Botones del Sistema"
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
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Close()
    End Sub
#End Region

#Region "Metodos del Sistema"
    Public Sub Primero()
        Mover(0)
    End Sub

    Public Sub Anterior()
        Mover(posicion - 1)
    End Sub

    Public Sub Siguiente()
        Mover(posicion + 1)
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        Mover(dtCodigo.Rows.Count - 1)
    End Sub

    Public Sub Nuevo()
        EsNuevo = True
        Limpiar()
        DeshabilitarBotones()
        If CampoClave IsNot Nothing Then CampoClave.Focus()
    End Sub

    Public Sub Modificar()
        If Codigo = 0 Then
            Mensaje("No hay un registro para modificar")
            Exit Sub
        End If
        EsNuevo = False
        DeshabilitarBotones()
        If CampoClave IsNot Nothing Then CampoClave.Enabled = False
    End Sub

    Public Sub Grabar()
        Dim problema As String = Validar()
        If problema <> "" Then
            Mensaje(problema)
            Exit Sub
        End If
        Dim clave As Long
        Try
            If EsNuevo Then
                clave = GrabarNuevo()
            ElseIf GrabarModificacion() Then
                clave = Codigo
            End If
        Catch
            clave = 0
        End Try
        If clave = 0 Then
            Mensaje("No se pudo grabar el registro")
            Exit Sub
        End If
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        ' A data class that does not give the new key numbers it as the highest one.
        If clave = -1 Then
            For Each fila As DataRow In dtCodigo.Rows
                clave = Math.Max(clave, CLng(fila(0)))
            Next
        End If
        Posicionar(clave)
        Mensaje("Registro grabado")
    End Sub

    Public Sub Cancelar()
        HabilitarBotones()
        If Codigo = 0 Then Limpiar() Else Mostrar(Codigo)
    End Sub

    Public Sub Eliminar()
        If Codigo = 0 Then
            Mensaje("No hay un registro para eliminar")
            Exit Sub
        End If
        Dim Frm As New frmMensaje
        Frm.lblMensaje.Text = PreguntaEliminar()
        Frm.ShowDialog()
        If Frm.DialogResult <> DialogResult.Yes Then Exit Sub
        Dim borrado As Boolean
        Try
            borrado = Borrar()
        Catch
            borrado = False
        End Try
        If Not borrado Then
            Mensaje("Registro no fue Eliminado")
            Exit Sub
        End If
        CargarDatos = True
        Mover(posicion)
        Mensaje("Registro Eliminado...")
    End Sub

    Public Sub Buscar()
        Dim clave As String = BuscarRegistro()
        If Val(clave) = 0 Then Exit Sub
        VerificarDatos()
        Posicionar(CLng(clave))
    End Sub

    ''' <summary>Shows the row at the index (kept within the rows), or empties the fields when there are none.</summary>
    Private Sub Mover(ByVal indice As Integer)
        VerificarDatos()
        posicion = Math.Max(0, Math.Min(indice, dtCodigo.Rows.Count - 1))
        If dtCodigo.Rows.Count = 0 Then
            Codigo = 0
            Limpiar()
        Else
            Codigo = CLng(dtCodigo.Rows(posicion)(0))
            Mostrar(Codigo)
        End If
    End Sub

    Private Sub Posicionar(ByVal clave As Long)
        For i As Integer = 0 To dtCodigo.Rows.Count - 1
            If CLng(dtCodigo.Rows(i)(0)) = clave Then
                Mover(i)
                Exit Sub
            End If
        Next
        Codigo = 0
        Limpiar()
    End Sub

    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo = RecorrerCodigo()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>Editing: only Grabar and Cancelar; the others keep their state to get it back.</summary>
    Public Sub DeshabilitarBotones()
        estados.Clear()
        For Each boton As Control In New Control() {cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar}
            estados(boton) = boton.Enabled
            boton.Enabled = False
        Next
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
    End Sub

    Public Sub HabilitarBotones()
        For Each estado As KeyValuePair(Of Control, Boolean) In estados
            estado.Key.Enabled = estado.Value
        Next
        estados.Clear()
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        If CampoClave IsNot Nothing Then CampoClave.Enabled = True
    End Sub
#End Region

#Region "Campos de la pantalla"
    ''' <summary>Adds a field under the others: its label and control, and the table's column it holds (none on a data-class screen).</summary>
    Protected Sub Campo(ByVal etiqueta As String, ByVal control As Control, Optional ByVal columna As String = "")
        Controls.Add(New Label With {.Text = etiqueta, .Location = New Point(12, siguienteFila + 3), .Size = New Size(110, 20)})
        control.Location = New Point(128, siguienteFila)
        If TypeOf control Is ComboBox Then
            CType(control, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
            control.Width = 300
        ElseIf TypeOf control Is NumericUpDown Then
            CType(control, NumericUpDown).Maximum = 999999999999D
            CType(control, NumericUpDown).ThousandsSeparator = True
        End If
        Controls.Add(control)
        siguienteFila += control.Height + 10
        ClientSize = New Size(ClientSize.Width, Math.Max(ClientSize.Height, siguienteFila + 10))
        If columna <> "" Then
            campos.Add(New KeyValuePair(Of String, Control)(columna, control))
            Tabla.Otros.Add(columna)
        End If
    End Sub

    ''' <summary>For a screen whose rows have no code and description of their own: its fields start at the top.</summary>
    Protected Sub SinDescripcion()
        conDescripcion = False
        CampoClave = Nothing
        For Each control As Control In New Control() {lblNumero, txtNumero, lblDescripcion, txtDescripcion}
            control.Visible = False
        Next
        siguienteFila = 15
    End Sub

    ''' <summary>The rows of a table (code and description) in a list; conVacio adds an empty choice first (no value).</summary>
    Friend Shared Sub Lista(ByVal combo As ComboBox, ByVal tablaLista As TablaSimple, Optional ByVal conVacio As Boolean = False)
        Dim dt As DataTable = tablaLista.DsRecorrerCodigo(EmpCodigo)
        If conVacio Then
            Dim vacio As DataRow = dt.NewRow
            vacio("CODIGO") = 0
            vacio("DESCRIPCION") = ""
            dt.Rows.InsertAt(vacio, 0)
        End If
        combo.DisplayMember = "DESCRIPCION"
        combo.ValueMember = "CODIGO"
        combo.DataSource = dt
    End Sub

    ''' <summary>The value a field holds: a number, 1/0 for a check, the chosen key (DBNull for none) or the text.</summary>
    Protected Shared Function Valor(ByVal control As Control) As Object
        If TypeOf control Is NumericUpDown Then
            ' Under Mono, Value can keep the number shown before the one typed: the box takes its text first.
            Dim tecleado As Decimal
            If Decimal.TryParse(control.Text, tecleado) Then CType(control, NumericUpDown).Value = tecleado
            Return CType(control, NumericUpDown).Value
        End If
        If TypeOf control Is CheckBox Then Return If(CType(control, CheckBox).Checked, 1, 0)
        If TypeOf control Is ComboBox Then
            Dim elegido As Object = CType(control, ComboBox).SelectedValue
            If elegido Is Nothing OrElse IsDBNull(elegido) OrElse Val(elegido) = 0 Then Return DBNull.Value
            Return elegido
        End If
        Return control.Text.Trim
    End Function

    ''' <summary>Shows a value in a field; DBNull empties it.</summary>
    Protected Shared Sub Poner(ByVal control As Control, ByVal dato As Object)
        Dim vacio As Boolean = dato Is Nothing OrElse IsDBNull(dato)
        If TypeOf control Is NumericUpDown Then
            CType(control, NumericUpDown).Value = If(vacio, 0D, CDec(dato))
        ElseIf TypeOf control Is CheckBox Then
            CType(control, CheckBox).Checked = Not vacio AndAlso Val(dato) = 1
        ElseIf TypeOf control Is ComboBox Then
            If vacio Then CType(control, ComboBox).SelectedIndex = -1 Else CType(control, ComboBox).SelectedValue = dato
        Else
            control.Text = If(vacio, "", CStr(dato).Trim)
        End If
    End Sub

    ''' <summary>A number as SQL reads it ("1234.5"), for the data classes that take numbers as text.</summary>
    Protected Shared Function TextoSQL(ByVal numero As NumericUpDown) As String
        Return numero.Value.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Shows the number and description of the row a data class read; Nothing (the fields emptied) when it read none.</summary>
    Protected Function MostrarFila(ByVal dt As DataTable, ByVal numero As String, ByVal descripcion As String) As DataRow
        If dt.Rows.Count = 0 Then
            Limpiar()
            Return Nothing
        End If
        txtNumero.Text = dt.Rows(0)(numero).ToString.Trim
        txtDescripcion.Text = dt.Rows(0)(descripcion).ToString.Trim
        Return dt.Rows(0)
    End Function

    Private Function Valores() As Object()
        Return campos.Select(Function(c) Valor(c.Value)).ToArray
    End Function
#End Region

#Region "Datos de la pantalla"
    ''' <summary>The rows to browse, the key first.</summary>
    Protected Overridable Function RecorrerCodigo() As DataTable
        Return Tabla.DsRecorrerCodigo(EmpCodigo)
    End Function

    ''' <summary>Shows the row of the key.</summary>
    Protected Overridable Sub Mostrar(ByVal clave As Long)
        Dim fila As DataRow = MostrarFila(Tabla.DsRecorrerDescripcion(clave, EmpCodigo), "NUMERO", "DESCRIPCION")
        If fila Is Nothing Then Exit Sub
        For Each c As KeyValuePair(Of String, Control) In campos
            Poner(c.Value, fila(c.Key))
        Next
    End Sub

    ''' <summary>Saves the fields as a new row: its key, -1 when saved under a key not given back, 0 when not saved.</summary>
    Protected Overridable Function GrabarNuevo() As Long
        Return Tabla.Insertar(txtNumero.Text.Trim, txtDescripcion.Text.Trim, Valores(), UsuCodigo, EmpCodigo)
    End Function

    Protected Overridable Function GrabarModificacion() As Boolean
        Return Tabla.Modificar(Codigo, txtNumero.Text.Trim, txtDescripcion.Text.Trim, Valores(), UsuCodigo, EmpCodigo)
    End Function

    Protected Overridable Function Borrar() As Boolean
        Return Tabla.Eliminar(Codigo, txtNumero.Text.Trim, txtDescripcion.Text.Trim, UsuCodigo, EmpCodigo)
    End Function

    ''' <summary>Opens the search; the chosen key, "0" when none.</summary>
    Protected Overridable Function BuscarRegistro() As String
        ' Buscar_Tabla puts the company after the condition it is given: for a table shared by
        ' every company the condition is "0 <" the company, which every row meets.
        Return BuscarEn(Tabla.Tabla, Tabla.CampoDescripcion, Tabla.CampoCodigo, If(Tabla.CampoNumero = "", Tabla.CampoCodigo, Tabla.CampoNumero), If(Tabla.CampoEmpresa = "", "0 <", ""))
    End Function

    Protected Function BuscarEn(ByVal nombreTabla As String, ByVal descripcion As String, ByVal clave As String, ByVal numero As String, Optional ByVal condicion As String = "") As String
        Buscar_Tabla(nombreTabla, descripcion, clave, numero, "Buscar " & Text, condicion)
        Return Campo_clave_tablas
    End Function

    ''' <summary>Why the fields cannot be saved, or "" when they can.</summary>
    Protected Overridable Function Validar() As String
        If conDescripcion AndAlso txtDescripcion.Text.Trim = "" Then Return "No ha indicado la descripción"
        Return ""
    End Function

    Protected Overridable Function PreguntaEliminar() As String
        Return "Esta seguro de eliminar " & txtDescripcion.Text.Trim & "?"
    End Function

    ''' <summary>Fills the screen's lists when it opens.</summary>
    Protected Overridable Sub CargarListas()
    End Sub

    ''' <summary>Empties the fields.</summary>
    Protected Overridable Sub Limpiar()
        For Each control As Control In Controls
            If TypeOf control Is TextBox OrElse TypeOf control Is NumericUpDown OrElse TypeOf control Is CheckBox OrElse TypeOf control Is ComboBox Then
                Poner(control, DBNull.Value)
            End If
        Next
    End Sub
#End Region

End Class
