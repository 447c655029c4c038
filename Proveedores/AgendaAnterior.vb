' Shows a read-only grid of payment rows that the caller supplies and totals their amounts less a
' withholding figure. The caller fills detPlanillaDatos and TotalReten before the form loads. On
' load, _Load resets the money boxes, builds the grid style, binds the rows and fills the three
' totals. The form background is a diagonal gradient between two colour pickers. _Closing writes
' the window state and those colours back to ElriVo.xml, which Configuraciones reads.
Imports System.Drawing.Drawing2D
Public Class AgendaAnterior

#Region " Variables "
    Dim SentInformes As New SentInformes.Informes
   Public monedaPlan As String
    Dim totalretencion As New TxtMoneda.TxtMoneda

    Dim fin As String
    Dim final As String
    Dim codmoneda As Long
    ''' <summary>
    ''' Read by the caller after the form closes; cmdCancelar_Click sets it to False.
    ''' </summary>
    Public aceptado As Boolean = False
    Public dtResultado As New DataTable
    Dim DatagridResultado As New DataGridView
    Dim SentPlanilla As New SentPlanilla.SentPlanilla
    Dim planilla As New SentPlanilla1.SentPlanilla1
    Dim sentdetpc As New SentDetallePc.DetPc
    Dim SentDebitos As New SentDebitos.SentDebitos
    Dim informe As New SentInformes.Informes
    Dim Funcion As New Funcion.Funcion
    Dim actualizaDetalle As Boolean
    Public detPlanilla As New DataTable("Planilla")
    ''' <summary>
    ''' Supplied by the caller and subtracted from the summed IMPORTE in Total; it is also shown on
    ''' its own in TxtMoneda1.
    ''' </summary>
    Public TotalReten As Decimal = 0
    ''' <summary>
    ''' Input rows supplied by the caller; CargarDetalle binds this table through detPlanilla, so it
    ''' must be set before Load runs.
    ''' </summary>
    Public detPlanillaDatos As DataTable
    Dim detDebitos As New DataTable("Debitos")
    Dim detOtros As New DataTable("Otros")
    ''' <summary>
    ''' Colour names that _Closing writes to the config; only ColorChanged assigns them, so _Closing
    ''' writes whatever they hold when the form closes.
    ''' </summary>
    Dim Color1, Color2 As String
    Dim Linea As Integer
    Dim LineaOtro As Integer
    Dim EstadoDetalle As Integer
    Dim EstadoOtro As Integer
    Dim CargarDatos As Boolean = True
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim Candecimales As Integer
    Dim decimales As Integer
    Dim dr As SqlClient.SqlDataReader

    Public CondicionNuevo As Long = 0
    Dim Debitado As Long
    Dim univo As Long
    Dim Nombre_Reporte As String
    Dim decmal As Long


    Public codpla As Integer
    Dim CODPROVEEDOR As Long, CODPLANILLA As Long
    Dim NUMPROVEEDOR, DESPROVEEDOR, VALORGS, VALOR, DESCUENTOGS, IMPORTE As String

#End Region

#Region " Procedimientos "
    ''' <summary>
    ''' Attached to the KeyPress of each direct child control by AsignarEventos; Escape closes the
    ''' form.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim iKeyAscii As Short = Asc(e.KeyChar)
        Select Case iKeyAscii
            Case System.Windows.Forms.Keys.Escape
                ' Both branches close the form, so CondicionNuevo does not change what Escape
                ' does.
                If CondicionNuevo = 0 Then
                    Me.Close()
                Else

                    Me.Close()


                End If
        End Select
    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient with the new pickers; Color.Name is a known colour's name or,
    ''' for a custom colour, its ARGB value in hex.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient across the whole client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim br As Brush = Nothing
        Try
            Try
                ' A minimized form has an empty client rectangle, for which LinearGradientBrush
                ' throws; the empty Catch skips painting and Finally still disposes any brush
                ' made.
                br = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(br, Me.ClientRectangle)
            Catch
            End Try
        Finally
            If br IsNot Nothing Then br.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' This reads the window state and colours from ElriVo.xml beside the executing assembly,
    ''' under configuration/Usuario, with entries keyed by the form name. A missing file or section
    ''' throws.
    ''' </summary>
    Private Sub Configuraciones()

        '--------------------Para guardar el estado del formulario
        Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim AsmPath As String = Asm.Location
        Dim archivo_config As String = AsmPath
        archivo_config = System.IO.Path.GetDirectoryName(AsmPath)
        Dim fi As New System.IO.FileInfo(archivo_config + "\ElriVo.xml")

        Dim xmldoc As New Xml.XmlDocument
        ' With no resolver, external DTDs and entities referenced by the file are not fetched
        ' while loading.
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(fi.FullName)

        ' Only "add" nodes are read; a key equal to the form name sets the window state, and keys
        ' with the suffix Color1 or Color2 set the pickers.
        For Each miNodo As Xml.XmlNode In xmldoc.Item("configuration").Item("Usuario")
            If miNodo.Name = "add" Then
                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only "1" maximizes; any other value, including an empty one, gives a normal
                    ' window.
                    If miNodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' LeerColor gives a colour with zero ARGB for a name it does not know.
                    TopLeftColor.Color = LeerColor(miNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If miNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = LeerColor(miNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reloads ElriVo.xml, updates the entries keyed by this form's name, and saves the file; a
    ''' missing file or section throws here during closing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        '-----------------------Guardamos en el estado actual el estado de la ventana
        Dim Asm0 As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim AsmPath0 As String = Asm0.Location
        Dim archivo_config0 As String = AsmPath0
        archivo_config0 = System.IO.Path.GetDirectoryName(AsmPath0)
        Dim fi0 As New System.IO.FileInfo(archivo_config0 + "\ElriVo.xml")

        Dim xmldoc0 As New Xml.XmlDocument
        xmldoc0.XmlResolver = Nothing
        xmldoc0.Load(fi0.FullName)

        ' Only entries that already exist are updated; no node is added for a key that is absent
        ' from the file.
        For Each miNodo0 As Xml.XmlNode In xmldoc0.Item("configuration").Item("Usuario")
            If miNodo0.Name = "add" Then
                If miNodo0.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        miNodo0.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        miNodo0.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If miNodo0.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    miNodo0.Attributes.GetNamedItem("value").Value = Color1
                End If
                If miNodo0.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    miNodo0.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Saving overwrites the whole file, keeping every other entry as loaded.
        xmldoc0.Save(fi0.FullName)
        '------------------Fin de guardar el estado
    End Sub

    ''' <summary>
    ''' Only the direct children of elControl are visited; controls inside a GroupBox or Panel are
    ''' not reached unless this is called with that container.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim FUN0 As New Funcion.Funcion
        Dim Tam1, Tam2, Tam3, Tam4 As Single
        ' Each configured size is enlarged by a quarter point before use.
        Tam1 = TAMANO1 + 0.25
        Tam2 = TAMANO2 + 0.25
        Tam3 = TAMANO3 + 0.25
        Tam4 = TAMANO4 + 0.25
        Dim sCtl As Control

        For Each sCtl In elControl.Controls

            AddHandler sCtl.KeyPress, AddressOf Salir

            ' Matching is by the runtime type's short name, so a subclass with another name gets
            ' none of these fonts or colours.
            If sCtl.GetType.Name = "TextBox" _
             Or sCtl.GetType.Name = "RadioButton" _
             Or sCtl.GetType.Name = "TxtConta" _
             Or sCtl.GetType.Name = "ComboBox" _
             Or sCtl.GetType.Name = "TxtMoneda" _
              Or sCtl.GetType.Name = "DataGrid" Then

                sCtl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                sCtl.ForeColor = Color.FromArgb(FUN0.ColorRed(CONCOLOR1), FUN0.ColorGreen(CONCOLOR1), FUN0.ColorBlue(CONCOLOR1))
            End If

            If sCtl.GetType.Name = "Label" Or sCtl.GetType.Name = "GroupBox" Then
                sCtl.Font = New Font("Microsoft Sans Serif", Tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                sCtl.ForeColor = Color.FromArgb(FUN0.ColorRed(CONCOLOR2), FUN0.ColorGreen(CONCOLOR2), FUN0.ColorBlue(CONCOLOR2))
            End If

            If sCtl.GetType.Name = "CheckBox" Then
                sCtl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                sCtl.ForeColor = Color.FromArgb(FUN0.ColorRed(CONCOLOR4), FUN0.ColorGreen(CONCOLOR4), FUN0.ColorBlue(CONCOLOR4))
            End If

            If sCtl.GetType.Name = "Button" Then
                sCtl.Font = New Font("Microsoft Sans Serif", Tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                sCtl.ForeColor = Color.FromArgb(FUN0.ColorRed(CONCOLOR3), FUN0.ColorGreen(CONCOLOR3), FUN0.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' "0" means no message; any other text is shown in the auto-hiding popup without making the
    ''' popup visible, unlike Mensaje.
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
    ''' The gradient depends on the client size, so a resize forces a full repaint.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Sets the total box to zero and gives all three money boxes the same decimal count before
    ''' Total writes into them.
    ''' </summary>
    Private Sub limpiar()

        TxtMoneda8.TxtMonedaBase = 0
        Me.TxtMoneda8.Text = "0"
        Candecimales = CANDECIMALESIMPORTE
        TxtMoneda8.TxtMonedaDecimales = Candecimales
        TxtMoneda1.TxtMonedaDecimales = Candecimales
        TxtMoneda2.TxtMonedaDecimales = Candecimales
        '--
        WinPopup1.Visible = False
    End Sub
    ''' <summary>
    ''' limpiar runs first so the decimals are set before Total fills the boxes; CargarDetalle
    ''' rebuilds the style that MakeDataStyle has just made.
    ''' </summary>
    Public Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        limpiar()
        MakeDataStyle()
        CargarDetalle()
        Total()
    End Sub

    Private Sub cmdretencion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdretencion.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' The style applies only when its MappingName "Planilla" matches the bound table's name, so
    ''' the table passed in detPlanillaDatos must carry that TableName.
    ''' </summary>
    Private Sub MakeDataStyle()

        Dim tsDetalle As New DataGridTableStyle
        ' Each column below shows only a source column with the same name, so detPlanillaDatos
        ' needs NUMCOMPRA, PROVEEDOR, CUOTA, IMPORTE, NUMTIPOPAGO, DESCONCEPTO, NUMEROCAJA and
        ' MODALIDADPAGO.
        tsDetalle.MappingName = "Planilla"
        tsDetalle.AlternatingBackColor = Color.LightGray
        tsDetalle.AllowSorting = False
        tsDetalle.ReadOnly = True
        Dim sivvacol As New DataGridTextBoxColumn

        sivvacol = New DataGridTextBoxColumn
        sivvacol.MappingName = "NUMCOMPRA"
        sivvacol.HeaderText = "Factura Nro."
        sivvacol.Width = 180
        tsDetalle.GridColumnStyles.Add(sivvacol)

        sivvacol = New DataGridTextBoxColumn
        sivvacol.MappingName = "PROVEEDOR"
        sivvacol.HeaderText = "Proveedor"
        sivvacol.Width = 300
        tsDetalle.GridColumnStyles.Add(sivvacol)

        sivvacol = New DataGridTextBoxColumn
        sivvacol.MappingName = "CUOTA"
        sivvacol.HeaderText = "Cuota"
        sivvacol.Alignment = HorizontalAlignment.Center
        sivvacol.Width = 40
        tsDetalle.GridColumnStyles.Add(sivvacol)

        sivvacol = New DataGridTextBoxColumn
        sivvacol = New DataGridTextBoxColumn
        sivvacol.MappingName = "IMPORTE"
        sivvacol.HeaderText = "Importe Total"
        sivvacol.Width = 125
        tsDetalle.GridColumnStyles.Add(sivvacol)

        sivvacol = New DataGridTextBoxColumn
        sivvacol.MappingName = "NUMTIPOPAGO"
        sivvacol.HeaderText = "Forma de Pago"
        sivvacol.Alignment = HorizontalAlignment.Center
        sivvacol.Width = 125
        tsDetalle.GridColumnStyles.Add(sivvacol)

        sivvacol = New DataGridTextBoxColumn
        sivvacol.MappingName = "DESCONCEPTO"
        sivvacol.HeaderText = "Concepto"
        sivvacol.Width = 125
        tsDetalle.GridColumnStyles.Add(sivvacol)

        sivvacol = New DataGridTextBoxColumn
        sivvacol.MappingName = "NUMEROCAJA"
        sivvacol.HeaderText = "Nº Caja"
        sivvacol.Alignment = HorizontalAlignment.Center
        sivvacol.Width = 100
        tsDetalle.GridColumnStyles.Add(sivvacol)


        sivvacol = New DataGridTextBoxColumn
        sivvacol.MappingName = "MODALIDADPAGO"
        sivvacol.HeaderText = "Modalidad de Pago"
        sivvacol.Alignment = HorizontalAlignment.Center
        sivvacol.Width = 120
        tsDetalle.GridColumnStyles.Add(sivvacol)

        dgDetalle.ReadOnly = True

        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(tsDetalle)

    End Sub
    ''' <summary>
    ''' If detPlanillaDatos is Nothing, reading Rows throws inside the Try and the error is shown in
    ''' a message box, but Total will then fail outside any handler.
    ''' </summary>
    Public Sub CargarDetalle()

        detPlanilla = detPlanillaDatos
        MakeDataStyle()

        Try
            If detPlanilla.Rows.Count <> 0 Then
                dgDetalle.DataSource = detPlanilla
                ' Moves the cursor to the last row, first column: with 5 rows, idx is 4.
                Dim idx As Integer = detPlanilla.Rows.Count - 1
                Dim d1 As New DataGridCell(idx, 0)
                dgDetalle.CurrentCell = d1
            Else
                ' With no rows, the styles are cleared and the grid is unbound rather than showing
                ' an empty table.
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Sums IMPORTE over every row and subtracts TotalReten: rows of 100 and 50 with TotalReten 30
    ''' put 150 in TxtMoneda8, 30 in TxtMoneda1 and 120 in TxtMoneda2.
    ''' </summary>
    Public Sub Total()

        Dim valor, valor2 As Decimal
        valor = 0
        valor2 = 0
        For Each Lista0 As DataRow In detPlanilla.Rows()
            ' CDec throws on DBNull or non-numeric text, so every row needs an IMPORTE value.
            valor2 += CDec(Lista0("IMPORTE"))

        Next
        valor = valor2 - TotalReten
        TxtMoneda2.TextoSQL(valor)
        TxtMoneda1.TextoSQL(TotalReten)
        TxtMoneda8.TextoSQL(valor2)

    End Sub

    Private Sub dgDetalle_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate

    End Sub
    ''' <summary>
    ''' Returns the first column whose header text matches exactly; when none matches, the function
    ''' falls through and returns the Integer default 0, the same as a match on the first column.
    ''' </summary>
    Public Function getIndex(ByVal dt As DataGridView, ByVal HeaderText As String) As Integer

        For i As Integer = 0 To dt.Columns.Count - 1
            If dt.Columns(i).HeaderText = HeaderText Then
                Return i
            End If
        Next

    End Function
    ''' <summary>
    ''' Has no Handles clause; when attached, it restarts Timer1 with a 10 ms interval after a mouse
    ''' release on a grid cell.
    ''' </summary>
    Private Sub dgDetalleView_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        Timer1.Interval = 10
        Timer1.Start()
    End Sub

    Private Sub txtConcepto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Has no Handles clause; it marks the result as not accepted and replaces DatagridResultado
    ''' before closing.
    ''' </summary>
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        DatagridResultado = New DataGridView
        aceptado = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Unlike Mensajes, this makes the popup visible first, which undoes the hiding done in
    ''' limpiar.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.Visible = True
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    Private Sub Agenda_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
#End Region


End Class
