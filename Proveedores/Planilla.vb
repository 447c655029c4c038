' Form that keeps a list of detail rows, each with an invoice number, installment, retention
' percentage, amounts and balance. The rows are held in the in-memory DataTable detPlanilla and
' shown read-only in dgDetalle. On load it styles the child controls, sets captions and builds
' detPlanilla, clears the screen, and restores window state and gradient colours from ElriVo.xml,
' which _Closing writes back. Rows enter through one entry row of fields (TextBox9 and TxtMoneda3
' to TxtMoneda7): MakeDataSet appends them, or overwrites row Linea after CargarLinea has loaded
' it and set EstadoDetalle to 2. HabilitarBotones and DeshabilitarBotones switch the command
' buttons between a browsing set and an editing set.
Imports BD.Funciones
Imports System.ComponentModel
Imports System.Xml
Imports System.IO
Imports System.Reflection
Imports Funcion

Partial Public Class Planilla
    Inherits System.Windows.Forms.Form

    Private Funcion As Funcion.Funcion
    Dim actualizaDetalle As Boolean
    ''' <summary>
    ''' Detail rows shown in dgDetalle. MakeTable, called from Texto, creates the table once;
    ''' limpiar afterwards only clears it and never replaces it, so it must exist before limpiar
    ''' runs.
    ''' </summary>
    Dim detPlanilla As DataTable
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' 1-based number of the detail row being edited. CargarLinea reads row Linea - 1, and
    ''' MakeDataSet writes that row back and resets this field to 0.
    ''' </summary>
    Dim Linea As Integer
    ''' <summary>
    ''' Entry-row mode. It is 2 after CargarLinea has loaded an existing row, which makes
    ''' MakeDataSet overwrite that row; any other value, such as 0 after limpiar or after a finished
    ''' edit, makes MakeDataSet append.
    ''' </summary>
    Dim EstadoDetalle As Integer
    ''' <summary>
    ''' Becomes True in _Load only after Configuraciones has returned without an exception.
    ''' </summary>
    Dim CargarDatos As Boolean
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' Reset to -1 by limpiarDetalle each time the entry row is cleared.
    ''' </summary>
    Dim CuotaMinimaSinPagar As Integer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents Textbox4 As System.Windows.Forms.Label
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents chkRetencion As vbWindowsUI.FlatCheckBox
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label15 As System.Windows.Forms.Label

    ''' <summary>
    ''' Attached to the form and to each direct child in AsignarEventos. Key code 27 is Escape,
    ''' which closes the form and so also runs _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    Private Sub ColorChanged(ByVal sender As System.Object, _
                  ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' Refresh the form (repaint)
        Me.Refresh()
        ' The colour names stored here are read back with LeerColor in Configuraciones.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Fill the Rectangle with the Linear Brush
        ' Dims the Brush
        Dim List As System.Drawing.Brush
        ' A client area with zero width or height, as when the form is minimized, makes the
        ' gradient brush constructor throw; the empty Catch then skips painting instead of failing
        ' the paint.
        Try
            List = New System.Drawing.Drawing2D.LinearGradientBrush( _
                                     ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, _
                                     System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            ' Paints the clientRectangle
            e.Graphics.FillRectangle(List, Me.ClientRectangle)
        Catch
        Finally
            ' List stays Nothing when the constructor threw, so the brush is disposed only if it
            ' was created.
            If Not List Is Nothing Then
                List.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Each "add" element under
    ''' configuration/Usuario must carry both "key" and "value" attributes. Other node types, such
    ''' as XML comments, are skipped by the name check.
    ''' </summary>
    Private Sub Configuraciones()
        ' The settings file is looked up next to the running assembly, not in the current
        ' directory.
        Dim Asm As Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim ruta As String = Asm.Location
        Dim AppName As String = ruta
        AppName = System.IO.Path.GetDirectoryName(ruta)

        Dim fi As New System.IO.FileInfo(AppName & "\ElriVo.xml")

        Dim oDoc As New XmlDocument
        oDoc.Load(fi.FullName)

        Dim Nodo As XmlNode

        ' Keys are matched against the form's Name: Name alone holds the window state, and Name &
        ' "Color1" and Name & "Color2" hold the gradient colours. For the window state, value "1"
        ' means maximized and any other value means normal.
        For Each Nodo In oDoc.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = LeerColor(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = LeerColor(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only entries already in the file are updated. A key missing from ElriVo.xml is never added,
    ''' so that setting is not saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Asm As Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim ruta As String = Asm.Location
        Dim AppName As String = ruta
        AppName = System.IO.Path.GetDirectoryName(ruta)

        Dim fi As New System.IO.FileInfo(AppName & "\ElriVo.xml")

        Dim oDoc As New XmlDocument
        oDoc.Load(fi.FullName)

        Dim Nodo As XmlNode
        For Each Nodo In oDoc.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If

                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Color1 and Color2 get values only in ColorChanged, so what is saved is the
                    ' last colour name the pickers reported.
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is saved back, even when no matching key was found.
        oDoc.Save(fi.FullName)

    End Sub

    ''' <summary>
    ''' Visits only the direct children of elControl, not controls nested inside containers. It
    ''' matches on the short type name, so a control of a derived class with another name is left
    ''' unstyled. Each matched control gets a new font 0.25 point larger than the TAMANO value for
    ''' its group, and a foreground colour built from the red, green and blue parts of a CONCOLOR
    ''' value.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim f_comun As Funcion.Funcion = New Funcion.Funcion
        Dim tam1 As Single = TAMANO1 + 0.25
        Dim tam2 As Single = TAMANO2 + 0.25
        Dim tam3 As Single = TAMANO3 + 0.25
        Dim tam4 As Single = TAMANO4 + 0.25

        Dim Ctrl As Control
        For Each Ctrl In elControl.Controls
            ' Every direct child gets Salir, whether it is styled or not, so Escape closes the
            ' form while focus is on any of these controls.
            AddHandler Ctrl.KeyPress, AddressOf Salir
            ' Input controls use tam1 and CONCOLOR1; for example, TAMANO1 = 8 gives an 8.25-point
            ' font.
            If Ctrl.GetType.Name = "TextBox" Or Ctrl.GetType.Name = "RadioButton" Or Ctrl.GetType.Name = "TxtConta" Or Ctrl.GetType.Name = "ComboBox" Or Ctrl.GetType.Name = "TxtMoneda" Or Ctrl.GetType.Name = "DataGrid" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, 0)
                Ctrl.ForeColor = Color.FromArgb( _
                  f_comun.ColorRed(CONCOLOR1), _
                  f_comun.ColorGreen(CONCOLOR1), _
                  f_comun.ColorBlue(CONCOLOR1))
            End If
            If Ctrl.GetType.Name = "Label" Or Ctrl.GetType.Name = "GroupBox" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", tam2, FontStyle.Regular, GraphicsUnit.Point, 0)
                Ctrl.ForeColor = Color.FromArgb( _
                   f_comun.ColorRed(CONCOLOR2), _
                   f_comun.ColorGreen(CONCOLOR2), _
                   f_comun.ColorBlue(CONCOLOR2))
            End If
            ' Check boxes share the input font size tam1 but take CONCOLOR4.
            If Ctrl.GetType.Name = "CheckBox" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, 0)
                Ctrl.ForeColor = Color.FromArgb( _
                   f_comun.ColorRed(CONCOLOR4), _
                   f_comun.ColorGreen(CONCOLOR4), _
                   f_comun.ColorBlue(CONCOLOR4))
            End If

            If Ctrl.GetType.Name = "Button" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", tam3, FontStyle.Regular, GraphicsUnit.Point, 0)
                Ctrl.ForeColor = Color.FromArgb( _
                f_comun.ColorRed(CONCOLOR3), _
                f_comun.ColorGreen(CONCOLOR3), _
                f_comun.ColorBlue(CONCOLOR3))
            End If
        Next

    End Sub
    ''' <summary>
    ''' The string "0" means no message. The popup is configured and shown only for any other text,
    ''' with its auto-show and auto-hide flags set.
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

    Private Sub _Resize(sender As Object, e As EventArgs) Handles Me.Resize
        MoverLinea(Me, False)
        Try
            ' Rebuilds the grid style so the invoice-number column width follows the new form
            ' width. Any exception it throws while resizing is ignored.
            MakeDataStyle()
        Catch ex As Exception

        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' detPlanilla must already exist, or Rows.Clear fails. The grid is unbound before its rows are
    ''' cleared, and disabled while it has none (see MostrarDetalle).
    ''' </summary>
    Public Sub limpiar()
        actualizaDetalle = True
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox3.Tag = 0
        Textbox4.Text = ""
        Fecha2.ResetText()
        TextBox6.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TextBox17.Text = ""
        Me.Tag = 0
        RadioButton1.Checked = True
        RadioButton2.Checked = False

        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.Enabled = False
        detPlanilla.Rows.Clear()


        chkRetencion.Checked = False

        EstadoDetalle = 0
        Label31.Text = ""
        Label19.Text = ""
        Label20.Text = ""
        Label21.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda12.Text = ""
        Me.cmdGrabar.Text = ""
        TextBox17.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        ' The entry row is cleared last, which also resets CuotaMinimaSinPagar to -1;
        ' EstadoDetalle was already set to 0 above.
        limpiarDetalle()
    End Sub
    ''' <summary>
    ''' Removes every binding, including the form's own, so the fields can be bound again. Windows
    ''' Forms rejects a second binding to the same property with an exception.
    ''' </summary>
    Public Sub LimpiarDatabinds()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Textbox4.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        Label31.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label20.DataBindings.Clear()
        Label21.DataBindings.Clear()
        DataBindings.Clear()
        TextBox17.DataBindings.Clear()
    End Sub
    Private Sub limpiarDetalle()
        ' Volcar2 and Borrar2 are pushed to the back of the z-order. Their visibility is set
        ' separately by HabilitarBotones and DeshabilitarBotones.
        Volcar2.SendToBack()
        Borrar2.SendToBack()
        TextBox9.Text = ""
        ' MakeDataSet copies this Tag into CodCompra, so a row saved from a cleared entry row
        ' stores 0 there.
        TextBox9.Tag = 0
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda3.ReadOnly = False
        CuotaMinimaSinPagar = -1
    End Sub

    ''' <summary>
    ''' Sets captions and fonts, creates empty dtCodigo and dtDescripcion tables, and calls
    ''' MakeTable. _Load runs it after AsignarEventos, so these bold 12-point fonts override the
    ''' general styling. It also runs before limpiar, which needs detPlanilla.
    ''' </summary>
    Private Sub Texto()
        'Titulos
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Label32.Text = "Sucursal*"
        Label1.Text = "Proveedor*"
        Label2.Text = "Tipo de Comprobante*"
        Label3.Text = "Numero"
        Label4.Text = "Fecha*"
        Label5.Text = "Moneda*"
        Label6.Text = "Cotizacion 1"
        Label7.Text = "Cotizacion 2"

        GroupBox1.Text = "Forma de Pago"
        RadioButton1.Text = "Cheque"
        RadioButton2.Text = "Otros"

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

        MakeTable()
        ' The form's own KeyPress is also routed to Salir, in addition to the children wired in
        ' AsignarEventos.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Browsing state: new, delete, search and navigation are on, save and cancel are off, and
    ''' Volcar2 and Borrar2 are hidden. DeshabilitarBotones sets the exact inverse, except that
    ''' cmdModificar stays disabled in both.
    ''' </summary>
    Public Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
        Me.Volcar2.Visible = False
        Me.Borrar2.Visible = False
    End Sub

    Public Sub DeshabilitarBotones()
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
        Me.Volcar2.Visible = True
        Me.Borrar2.Visible = True
    End Sub

    Private Sub _Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Styling runs first; Texto builds detPlanilla before limpiar clears it, and the saved
        ' settings are applied after the screen is reset.
        AsignarEventos(Me)
        HabilitarBotones()
        Texto()
        limpiar()
        MoverLinea(Me, False)
        ' If ElriVo.xml is missing or malformed, the exception here leaves CargarDatos False and
        ' skips VerificarDatos.
        Configuraciones()
        CargarDatos = True
        VerificarDatos()
        Me.cmdNuevo.Focus()
        If DT IsNot Nothing Then CargarDetalleOtro()
    End Sub

    ''' <summary>
    ''' Every column except Lin and CodCompra is a String, the amounts included, so values are
    ''' stored as the text of the entry controls and CargarLinea converts them back with CDec. The
    ''' table name Planilla is what the grid style in MakeDataStyle maps to.
    ''' </summary>
    Private Sub MakeTable()
        detPlanilla = New DataTable("Planilla")
        Dim Lin As New DataColumn("Lin", GetType(Long))
        Dim CodCompra As New DataColumn("CodCompra", GetType(Long))
        Dim NumCompra As New DataColumn("NumCompra", GetType(String))
        Dim Cuota As New DataColumn("Cuota", GetType(String))
        Dim Reten As New DataColumn("Reten", GetType(String))
        Dim ImporteCuota As New DataColumn("ImporteCuota", GetType(String))
        Dim ImporteRetencion As New DataColumn("ImporteRetencion", GetType(String))
        Dim Saldo As New DataColumn("Saldo", GetType(String))

        detPlanilla.Columns.Add(Lin)
        detPlanilla.Columns.Add(CodCompra)
        detPlanilla.Columns.Add(NumCompra)
        detPlanilla.Columns.Add(Cuota)
        detPlanilla.Columns.Add(Reten)
        detPlanilla.Columns.Add(ImporteCuota)
        detPlanilla.Columns.Add(ImporteRetencion)
        detPlanilla.Columns.Add(Saldo)

    End Sub

    ''' <summary>
    ''' Writes the entry row into detPlanilla. With EstadoDetalle = 2 it overwrites row Linea
    ''' (1-based) and then leaves edit mode; otherwise it appends a new row.
    ''' </summary>
    Private Sub MakeDataSet()
        If EstadoDetalle = 2 Then
            ' Lin is not touched, so an edited row keeps its number.
            detPlanilla.Rows(Linea - 1)("CodCompra") = TextBox9.Tag
            detPlanilla.Rows(Linea - 1)("Numcompra") = TextBox9.Text
            detPlanilla.Rows(Linea - 1)("Cuota") = TxtMoneda3.Text
            detPlanilla.Rows(Linea - 1)("Reten") = TxtMoneda7.Text
            detPlanilla.Rows(Linea - 1)("ImporteCuota") = TxtMoneda4.Text
            detPlanilla.Rows(Linea - 1)("ImporteRetencion") = TxtMoneda6.Text
            detPlanilla.Rows(Linea - 1)("Saldo") = TxtMoneda5.Text
            Linea = 0
            EstadoDetalle = 0
        Else
            Dim nuevafila As DataRow
            ' This local Linea hides the field, so appending never changes the field. With 3 rows
            ' already present, the new row gets Lin 4 and is filled at index 3.
            Dim Linea As Integer = detPlanilla.Rows.Count + 1
            nuevafila = detPlanilla.NewRow
            nuevafila("Lin") = Linea
            ' The row is added before its other fields are set, so they are written through
            ' Rows(Linea - 1), which is the row just added.
            detPlanilla.Rows.Add(nuevafila)
            detPlanilla.Rows(Linea - 1)("CodCompra") = TextBox9.Tag
            ' Numcompra still reaches the NumCompra column because DataTable column lookup falls
            ' back to a case-insensitive match.
            detPlanilla.Rows(Linea - 1)("Numcompra") = TextBox9.Text
            detPlanilla.Rows(Linea - 1)("Cuota") = TxtMoneda3.Text
            detPlanilla.Rows(Linea - 1)("Reten") = TxtMoneda7.Text
            detPlanilla.Rows(Linea - 1)("ImporteCuota") = TxtMoneda4.Text
            detPlanilla.Rows(Linea - 1)("ImporteRetencion") = TxtMoneda6.Text
            detPlanilla.Rows(Linea - 1)("Saldo") = TxtMoneda5.Text
        End If

        ' Runs after either branch, so the totals follow every insert and every edit.
        MakeTotales()
    End Sub

    ''' <summary>
    ''' Only columns given a style are shown, so CodCompra and Saldo stay hidden in the grid. The
    ''' style applies only while the bound table is named Planilla.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim myGridStyle As New DataGridTableStyle
        Dim myColStyle As DataGridTextBoxColumn
        myGridStyle.MappingName = "Planilla"
        myGridStyle.AlternatingBackColor = Color.LightGray
        myColStyle = New DataGridTextBoxColumn
        myColStyle.MappingName = "Lin"
        myColStyle.HeaderText = "Nº"
        myColStyle.Width = 40
        myGridStyle.GridColumnStyles.Add(myColStyle)

        myColStyle = New DataGridTextBoxColumn
        myColStyle.MappingName = "NumCompra"
        myColStyle.HeaderText = "Factura Nro."
        ' The invoice column takes the width left after the fixed columns; a 1000-pixel form gives
        ' 460 pixels.
        myColStyle.Width = Me.Width - 540
        myGridStyle.GridColumnStyles.Add(myColStyle)

        myColStyle = New DataGridTextBoxColumn
        myColStyle.MappingName = "Cuota"
        myColStyle.HeaderText = "Nro. Cuota"
        myColStyle.Width = 75
        myGridStyle.GridColumnStyles.Add(myColStyle)

        myColStyle = New DataGridTextBoxColumn
        myColStyle.MappingName = "Reten"
        myColStyle.HeaderText = "% Reten."
        myColStyle.Width = 75
        myGridStyle.GridColumnStyles.Add(myColStyle)

        myColStyle = New DataGridTextBoxColumn
        myColStyle.MappingName = "ImporteCuota"
        myColStyle.HeaderText = "Importe Cuota"
        myColStyle.Width = 125
        myGridStyle.GridColumnStyles.Add(myColStyle)

        myColStyle = New DataGridTextBoxColumn
        myColStyle.MappingName = "ImporteRetencion"
        myColStyle.HeaderText = "Importe Retencion"
        myColStyle.Width = 125
        myGridStyle.GridColumnStyles.Add(myColStyle)

        myGridStyle.SelectionBackColor = Color.PaleGreen
        ' The grid is read-only, so rows change only through MakeDataSet.
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(myGridStyle)

    End Sub
    Public Sub agregarNuevoDetalle()
        limpiarDetalle()
        TextBox9.Focus()
    End Sub

    ''' <summary>
    ''' Precondition: Linea holds the 1-based number of the row to load. The amount columns are
    ''' stored as text and pass through CDec, so a stored value that does not parse as a Decimal
    ''' throws here; Cuota is copied as text.
    ''' </summary>
    Private Sub CargarLinea()
        TextBox9.Tag = detPlanilla.Rows(Linea - 1)("CodCompra")
        TextBox9.Text = detPlanilla.Rows(Linea - 1)("NumCompra")
        TxtMoneda3.Text = detPlanilla.Rows(Linea - 1)("Cuota")
        TxtMoneda4.Text = CDec(detPlanilla.Rows(Linea - 1)("ImporteCuota"))
        TxtMoneda5.Text = CDec(detPlanilla.Rows(Linea - 1)("Saldo"))
        TxtMoneda6.Text = CDec(detPlanilla.Rows(Linea - 1)("ImporteRetencion"))
        TxtMoneda7.Text = CDec(detPlanilla.Rows(Linea - 1)("Reten"))
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)

        TextBox9.Focus()
        ' Marks edit mode, so the next MakeDataSet overwrites this row instead of appending a new
        ' one.
        EstadoDetalle = 2
    End Sub

End Class
