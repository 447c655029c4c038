' Gives a data-entry form a diagonal gradient background and keeps its window state and both
' gradient colours in ElriVo.xml, which sits beside the executable; the file is read during Load
' and rewritten on Closing. Load also runs a fixed sequence: it styles the child controls, clears
' every field and grid, sets the captions, switches the buttons to browsing mode, applies the
' saved settings and binds the records. The form shares fields with its other parts: Color1 and
' Color2 carry colours from ColorChanged to Closing, CargarDatos gates loading, and myDataSet2,
' myDataSet3, detSaldo and mIVA back the grids that limpiar and Nuevo reset.
Imports BD.NotaCredito
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Xml

Partial Public Class NotaCredito
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closing saves Color1 and Color2, and in this part they are set only here, so the saved names
    ''' are the ones captured at the last change of either picker.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Refresh forces OnPaintBackground to repaint the gradient with the new colours.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a gradient from TopLeftColor to BottomRightColor, replacing
    ''' the default background paint. The empty Catch swallows failures such as the
    ''' ArgumentException that LinearGradientBrush raises for a zero-width or zero-height rectangle,
    ''' for example while the form is minimized.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim lgBrush As Brush = Nothing
        Try
            Try
                lgBrush = New LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, _
                    Me.BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(lgBrush, Me.ClientRectangle)
            Catch
            End Try
        Finally
            ' The brush holds a GDI handle, so it is released here whether the fill succeeded,
            ' threw, or the brush was never created.
            If lgBrush IsNot Nothing Then lgBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched over ClientRectangle, so every size change needs a full repaint;
    ''' without it, old bands would stay on screen.
    ''' </summary>
    Private Sub NotaCredito_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Entries are add elements under
    ''' configuration/Usuario. Key NotaCredito with value "1" maximizes the window, and any other
    ''' value leaves it normal. NotaCreditoColor1 and NotaCreditoColor2 hold the colour names for
    ''' the gradient. A missing file, a missing configuration or Usuario element, or an add element
    ''' without a key or value attribute throws.
    ''' </summary>
    Sub Configuraciones()
        ' The config file is found through the directory of the executing assembly, not the
        ' working directory, so it must sit next to the executable.
        Dim a As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim assemblyFile As String = a.Location
        Dim configFile As String = assemblyFile
        configFile = Path.GetDirectoryName(assemblyFile)
        Dim info As New FileInfo(configFile + "\ElriVo.xml")
        Dim doc As New XmlDocument()
        doc.Load(info.FullName)
        ' Only children named add are examined, so comments and other nodes under Usuario are
        ' skipped; a key that appears twice takes the value of its last occurrence.
        For Each node As XmlNode In doc.Item("configuration").Item("Usuario")
            If (node.Name = "add") Then
                ' Key and value comparisons are case-sensitive, and each of the three If blocks is
                ' independent of the others.
                If (node.Attributes.GetNamedItem("key").Value = "NotaCredito") Then
                    If (node.Attributes.GetNamedItem("value").Value = "1") Then
                        ' Runs from Load, before the form is first shown, so the window opens
                        ' directly in the saved state.
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If (node.Attributes.GetNamedItem("key").Value = "NotaCreditoColor1") Then
                    TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If (node.Attributes.GetNamedItem("key").Value = "NotaCreditoColor2") Then
                    BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the same file in the same way as Configuraciones, but rewrites the value attribute of
    ''' the three keys and saves the document. Keys missing from the file are never added, so an
    ''' absent setting is never saved. A missing file or node throws out of Closing.
    ''' </summary>
    Private Sub NotaCredito_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim a As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim assemblyFile As String = a.Location
        Dim configFile As String = assemblyFile
        configFile = Path.GetDirectoryName(assemblyFile)
        Dim info As New FileInfo(configFile + "\ElriVo.xml")
        Dim doc As New XmlDocument()
        doc.Load(info.FullName)
        For Each node As XmlNode In doc.Item("configuration").Item("Usuario")
            If (node.Name = "add") Then
                If (node.Attributes.GetNamedItem("key").Value = "NotaCredito") Then
                    ' Only Maximized maps to "1"; a form closed while minimized stores "0" and
                    ' reopens normal.
                    If (Me.WindowState = FormWindowState.Maximized) Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If (node.Attributes.GetNamedItem("key").Value = "NotaCreditoColor1") Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If (node.Attributes.GetNamedItem("key").Value = "NotaCreditoColor2") Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save overwrites the file in place, keeping the other entries exactly as they were
        ' loaded.
        doc.Save(info.FullName)

    End Sub
    ''' <summary>
    ''' Styles only the direct children of elControl; there is no recursion, so controls nested
    ''' inside a GroupBox or Panel are neither styled nor given the Escape handler. Every direct
    ''' child gets Salir, whatever its type.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sentFunciones As New Funcion.Funcion
        Dim TAMLETRA1, TAMLETRA2, TAMLETRA3, TAMLETRA4 As Single
        ' Each size is the configured size plus a quarter point; for example, a TAMANO1 of 8 gives
        ' 8.25.
        TAMLETRA1 = CType(Principal.TAMANO1 + 0.25, Single)
        TAMLETRA2 = CType(Principal.TAMANO2 + 0.25, Single)
        TAMLETRA3 = CType(Principal.TAMANO3 + 0.25, Single)
        TAMLETRA4 = CType(Principal.TAMANO4 + 0.25, Single)
        For Each Miobjeto As Control In elControl.Controls
            AddHandler Miobjeto.KeyPress, AddressOf Salir
            ' Matching uses the runtime type's short name, not inheritance, so a subclass of
            ' TextBox with another class name gets no styling. Each name appears in only one
            ' block, so at most one style applies to a control.
            If Miobjeto.GetType.Name = "TextBox" Or Miobjeto.GetType.Name = "RadioButton" Or Miobjeto.GetType.Name = "TxtConta" Or Miobjeto.GetType.Name = "ComboBox" Or Miobjeto.GetType.Name = "TxtMoneda" Then
                Miobjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMLETRA1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' The colour is rebuilt from the red, green and blue parts that Funcion extracts
                ' from CONCOLOR1. Checkboxes take the size of the inputs but CONCOLOR4, and
                ' buttons take TAMLETRA3 and CONCOLOR3.
                Miobjeto.ForeColor = System.Drawing.Color.FromArgb(sentFunciones.ColorRed(Principal.CONCOLOR1), sentFunciones.ColorGreen(Principal.CONCOLOR1), sentFunciones.ColorBlue(Principal.CONCOLOR1))
            End If
            If Miobjeto.GetType.Name = "Label" Or Miobjeto.GetType.Name = "GroupBox" Or Miobjeto.GetType.Name = "Panel" Then
                Miobjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMLETRA2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Miobjeto.ForeColor = System.Drawing.Color.FromArgb(sentFunciones.ColorRed(Principal.CONCOLOR2), sentFunciones.ColorGreen(Principal.CONCOLOR2), sentFunciones.ColorBlue(Principal.CONCOLOR2))
            End If
            If Miobjeto.GetType.Name = "CheckBox" Then
                Miobjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMLETRA1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Miobjeto.ForeColor = System.Drawing.Color.FromArgb(sentFunciones.ColorRed(Principal.CONCOLOR4), sentFunciones.ColorGreen(Principal.CONCOLOR4), sentFunciones.ColorBlue(Principal.CONCOLOR4))
            End If
            If Miobjeto.GetType.Name = "Button" Then
                Miobjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMLETRA3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Miobjeto.ForeColor = System.Drawing.Color.FromArgb(sentFunciones.ColorRed(Principal.CONCOLOR3), sentFunciones.ColorGreen(Principal.CONCOLOR3), sentFunciones.ColorBlue(Principal.CONCOLOR3))
            End If
        Next Miobjeto
    End Sub
    ''' <summary>
    ''' Pressing Escape (character 27) in any handled child closes the form, which raises Closing
    ''' and saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub

#Region " HABILITAR DESHABILITAR BOTONES "
    ''' <summary>
    ''' Browsing state: navigation, new, delete and search are on, and save and cancel are off.
    ''' Modify stays disabled in this state and in the editing state.
    ''' </summary>
    Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
    End Sub

    ''' <summary>
    ''' Editing state, the reverse of HabilitarBotones: only save and cancel can be used.
    ''' </summary>
    Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
    End Sub
#End Region

#Region "CONSULTAR"
    Sub Mensaje(ByVal mensaje_a_desplegar As String)
        WinPopup1.WinPopupAutoShow = True                       'Activa popup automatico
        WinPopup1.WinPopupTitulo = "ElriVo"                    'Titulo
        WinPopup1.WinPopupMensaje = mensaje_a_desplegar         'Mensaje
        WinPopup1.WinPopupGosthSpeed = 25                       'Velocidad
        WinPopup1.WinPopupGosth = True                          'Modo gosth
        WinPopup1.WinPopupAutoHide = True                       'Autoescondido
    End Sub

    ''' <summary>
    ''' CargarDatos is a one-shot flag. When it is set, the records for the current company come
    ''' from DsRecorrerCodigo and are bound through AsignarDataBinds, and then the flag is cleared,
    ''' so later calls do nothing until something sets it again.
    ''' </summary>
    Public Sub VerificarDatos()
        If Me.CargarDatos Then
            dsRecorrer.Clear()
            dsRecorrer = sentNotaCredito.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds(dsRecorrer)
            Me.CargarDatos = False
        End If
    End Sub
#End Region

#Region "Limpiar"
    ''' <summary>
    ''' Resets the whole form to its empty starting state. It clears the texts, hides the optional
    ''' and detail controls, replaces the grid datasets and drops the bindings on the balance boxes,
    ''' so it has to run before any data is bound.
    ''' </summary>
    Public Sub limpiar()
        ' mIVA becomes a new table with no columns, so any code that adds rows must define its
        ' columns first.
        mIVA = New DataTable
        mIVA.Rows.Clear()
        Me.TextBox8.Text = ""
        Me.TextBox9.Text = 0
        Me.TextBox17.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox1.Text = ""
        Me.TextBox12.Text = ""
        Me.TextBox14.Text = ""
        Me.TextBox13.Text = ""
        Me.TextBox10.Text = ""
        Me.TextBox5.Text = ""

        Me.TextBox21.Text = ""
        Me.TextBox22.Text = ""

        Me.Label9.Text = ""
        Me.Label10.Text = ""
        Me.Label11.Text = ""
        Me.Label16.Text = ""
        Me.Label17.Text = ""

        Me.Label21.Text = ""


        ' A new DataSet contains no tables, so Tables("detSaldo") and Tables("detFactura") return
        ' Nothing and both grids stay unbound until the Make…Table methods build their tables.
        myDataSet2 = New DataSet("detFactura")
        myDataSet3 = New DataSet("detSaldo")
        dgSaldo.DataSource = myDataSet3.Tables("detSaldo")
        dgFacturas.DataSource = myDataSet2.Tables("detFactura")

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda18.Text = ""
        TxtMoneda16.Text = ""
        TxtMoneda21.Text = ""

        Me.TextBox8.Visible = False
        Me.TextBox9.Visible = False

        Me.TextBox12.ReadOnly = True
        Me.TextBox4.ReadOnly = True
        Me.TxtMoneda1.ReadOnly = True
        Me.TxtMoneda2.ReadOnly = True

        Me.TxtMoneda4.Visible = False
        Me.TxtMoneda5.Visible = False

        Me.TextBox10.Visible = False
        Me.TextBox21.Visible = False
        Me.cmdModificar.Enabled = False

        Me.TextBox16.Visible = False
        Me.TxtMoneda11.Visible = False
        Me.TextBox20.Visible = False
        Me.TextBox15.Visible = False
        Me.TxtMoneda13.Visible = False
        Me.TxtMoneda14.Visible = False
        Me.TxtMoneda10.Visible = False
        Me.TextBox19.Visible = False
        Me.TextBox18.Visible = False

        Me.TxtMoneda15.Visible = True
        ' TxtMoneda15 is the only amount box of this group left visible, and it starts at 0.
        Me.TxtMoneda15.Text = 0
        Me.TxtMoneda12.Visible = False

        Me.TextBox23.Visible = False
        Me.TextBox11.Visible = False
        Me.dgFacturas.Visible = False
        Me.TextBox22.Visible = False

        Me.PanelDebitos.Visible = False

        TxtMoneda4.Text = 0
        TxtMoneda5.Text = 0
        TxtMoneda25.Text = 0

        'CONTROLES DEL PANEL SALDO
        Me.TxtMoneda1.DataBindings.Clear()
        ' These boxes keep no bindings, so whatever they show later is no longer tied to a
        ' previously bound record until something binds them again.
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda6.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda7.DataBindings.Clear()
        Me.TxtMoneda8.DataBindings.Clear()
        Me.TxtMoneda9.DataBindings.Clear()

        Me.CargarFormaPago = 3

        EstadoFactura = 0
        EstadoSaldo = 0

    End Sub

    Private Sub limpiar_detalle()
        Me.TextBox12.Text = ""
        Me.TextBox4.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TextBox13.Text = ""
        Me.TextBox14.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda8.Text = ""
        Me.TxtMoneda9.Text = ""
        Me.TxtMoneda3.Text = ""
    End Sub
    ''' <summary>
    ''' Clears the same detail fields as limpiar_detalle, plus TextBox1, TextBox5, Label17 and
    ''' TextBox21.
    ''' </summary>
    Private Sub limpiar_existe()
        Me.TextBox12.Text = ""
        Me.TextBox4.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TextBox13.Text = ""
        Me.TextBox14.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda8.Text = ""
        Me.TxtMoneda9.Text = ""
        Me.TxtMoneda3.Text = ""
        Me.TextBox1.Text = ""
        Me.TextBox5.Text = ""
        Me.Label17.Text = ""
        TextBox21.Text = ""

    End Sub
    Private Sub limpiarFactura()
        Me.TextBox11.Text = ""
        Me.TextBox23.Text = ""
        Me.TextBox18.Text = ""
        Me.TextBox19.Text = ""
        ' The Tag carries a value apart from the visible text, so it is reset to 0 along with the
        ' text.
        Me.TextBox19.Tag = 0
        Me.TextBox15.Text = ""
        Me.TxtMoneda13.Text = ""
    End Sub
    Private Sub limpiarSaldo()
        Me.TextBox28.Text = ""
        Me.TextBox27.Text = ""
        Me.TextBox29.Text = ""
        Me.TextBox26.Text = ""
        ' As in limpiarFactura, TextBox24 keeps a value in its Tag that must be reset separately
        ' from the text.
        Me.TextBox24.Tag = 0
        Me.TextBox24.Text = ""
        Me.TextBox25.Text = ""
        Me.TxtMoneda17.Text = ""
        Me.TxtMoneda19.Text = ""
        Me.TxtMoneda20.Text = ""
    End Sub
#End Region

#Region "Literales del Formulario"
    Private Sub Texto()
        Me.Label1.Text = "Sucursal"
        Me.Label2.Text = "Proveedor"
        Me.Label3.Text = "Tipo Comprobante"
        Me.Label4.Text = "Moneda"
        Me.Label5.Text = "Tipo Fact Referencia"
        Me.Label6.Text = "Numero"
        Me.Label7.Text = "Fecha"
        Me.Label20.Text = "Nro Fact Referencia"
        Me.Label28.Text = "Fecha"
        Me.Label14.Text = "Cotizacion1"
        Me.Label15.Text = "Cotizacion2"
        Me.Label19.Text = "Total Exentas"
        Me.Label8.Text = "Total Gravadas"
        Me.Label13.Text = "Descuento"
        Me.Label12.Text = "Iva"
        Me.Label18.Text = "Total Factura"
        Me.Label34.Text = "Concepto"
        Me.Label22.Text = "Observación"
        Me.label30.Text = "Total "
        Me.Label23.Text = "Diferencia "

        ' The caption includes Principal.MONEDA1, so it follows the configured currency.
        GroupBox8.Text = "Saldo (" + Principal.MONEDA1 + ")"

        'Formato para los totales con Decimales
        Me.TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda3.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda6.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda7.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda9.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda8.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda21.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda16.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda18.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda25.TxtMonedaDecimales = candecimales

        Tool.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(Me.cmdBuscar, "Busca registros")

        ' The caption is set even though the group starts hidden, so it is ready whenever the
        ' group is shown.
        GroupBox8.Visible = False


    End Sub

#End Region

#Region "Evento Load y Botones"
    ''' <summary>
    ''' The order matters. limpiar clears the bindings and datasets, so VerificarDatos has to run
    ''' after it, or its bindings would be wiped. Configuraciones comes after the styling and
    ''' clearing so that the saved window state and colours are applied last, before the records are
    ''' bound.
    ''' </summary>
    Private Sub NotaCredito_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        limpiar()
        Texto()

        HabilitarBotones()
        MoverLinea(Me, False)
        Configuraciones()
        VerificarDatos()
        Me.cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Each button handler only forwards to a form method; the enabled states set by
    ''' HabilitarBotones and DeshabilitarBotones decide which of them can fire.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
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

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        BuscarXNumero()
    End Sub
#End Region

    Private Sub Nuevo()             'Limpia todos los controles para que el usuario ingrese datos

        ' An empty string removes any error icon left on TextBox1 by an earlier validation.
        Advertencia.SetError(Me.TextBox1, "")

        TextBox2.Focus()

        ' Shows the NUMSUCURSAL value for the current SucCodigo and EmpCodigo, while the Tag keeps
        ' the code itself for later use.
        Me.TextBox17.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Principal.SucCodigo, Principal.EmpCodigo)
        Me.TextBox17.Tag = Principal.SucCodigo
        Me.Label9.Text = Principal.SucDescripcion
        TxtMoneda9.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox1.Text = ""
        Me.TextBox13.Text = ""
        Me.TextBox14.Text = ""
        Me.TextBox12.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.TxtMoneda3.Text = ""
        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda8.Text = ""
        Me.TxtMoneda25.Text = ""
        Me.Label10.Text = ""
        Me.Label11.Text = ""
        Me.Label17.Text = ""
        Me.Label16.Text = ""
        Me.Label21.Text = ""

        TextBox9.Text = 0

        Me.TextBox9.Text = 0

        ' Builds the tables and grid styles for the invoice and balance grids before those grids
        ' are rebound below.
        MakeTableFacturas()
        MakeStyleFacturas()

        MakeTableSaldo()
        MakeStyleSaldo()

        myDataSet2 = New DataSet("detFactura")

        dgFacturas.DataSource = myDataSet2.Tables("detFactura")

        ' Removes balance lines left over from the previous record, so a new entry starts with an
        ' empty balance grid.
        detSaldo.Rows.Clear()


        dgSaldo.DataSource = myDataSet3.Tables("detSaldo")
        dgSaldo.DataBindings.Clear()

        ' Puts the form in the editing state, so only save and cancel stay available until another
        ' call restores the browsing buttons.
        DeshabilitarBotones()

        ' The ampersand makes Alt+G trigger save.
        Me.cmdGrabar.Text = "&Grabar"

        ' Unlike limpiar, this keeps mIVA's columns and only removes its rows.
        mIVA.Rows.Clear()

        TextBox2.Focus()
    End Sub

End Class
