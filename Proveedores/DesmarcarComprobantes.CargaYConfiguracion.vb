' Drives a Windows form that lets the user select payable documents, verify which ones stay
' authorized and total their payment amounts. On load it styles every child control, fills
' captions and tables, resets the fields, and reads the window state and gradient colors from
' ElriVo.xml next to the executable. On closing it writes the window state and two colors back to
' that file. Verificar, totalPago and the enable/disable helpers share the DtGenerar table and the
' button states, while Limpiar and MonedaCotizacion reload the exchange rate for the date in
' Fecha6.
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Partial Public Class DesmarcarComprobantes
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the add entries under configuration/Usuario and applies them as they come, so a later
    ''' entry overrides an earlier one for the same target. For example, if PreciosColor1 appears
    ''' after DesmarcarColor1 in the file, TopLeftColor ends with the PreciosColor1 value.
    ''' pantalla102 picks which pair is read: DesmarcarColor1/2 when True, DesmarcarColor3/4 when
    ''' False.
    ''' </summary>
    Public Sub Configuraciones()
        Dim Arc As System.Reflection.Assembly
        ' Busca el Archivo de Configuracion 
        Arc = System.Reflection.Assembly.GetExecutingAssembly()
        Dim bdPath As String = Arc.Location
        bdPath = System.IO.Path.GetDirectoryName(bdPath)
        ' The file is expected beside the running assembly; Load throws if it is missing, and
        ' nothing here catches that.
        Dim boundary As New FileInfo(bdPath & "\ElriVo.xml")
        Dim xmlReadingDoc As XmlDocument = New XmlDocument()
        'Carga todos los nodos y los nombre de las claves que contiene el archivo de configuracion
        xmlReadingDoc.Load(boundary.FullName)

        Dim node As XmlNode
        For Each node In xmlReadingDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "Precios" Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "PreciosColor1" Then
                    Me.TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If node.Attributes.GetNamedItem("key").Value = "PreciosColor2" Then
                    Me.BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString())
                End If
                ' Both pantalla102 branches are tested for every node, but only one can match, so
                ' exactly one of the two Desmarcar color pairs is read.
                If pantalla102 = True Then
                    If node.Attributes.GetNamedItem("key").Value = "DesmarcarColor1" Then
                        Me.TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString())
                    End If
                    If node.Attributes.GetNamedItem("key").Value = "DesmarcarColor2" Then
                        Me.BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString())
                    End If
                End If
                If pantalla102 = False Then
                    If node.Attributes.GetNamedItem("key").Value = "DesmarcarColor3" Then
                        Me.TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString())
                    End If
                    If node.Attributes.GetNamedItem("key").Value = "DesmarcarColor4" Then
                        Me.BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString())
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the direct children of elControl are visited, not their nested controls. Type names are
    ''' compared exactly, so a derived class with a different name gets no font or color. Each size
    ''' is the configured TAMANO value plus 0.25 points.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim f As New Funcion.Funcion
        Dim TamTextBox As Single = TAMANO1 + 0.25
        Dim TamLabel As Single = TAMANO2 + 0.25
        Dim TamButton As Single = TAMANO3 + 0.25
        Dim TamOther As Single = TAMANO4 + 0.25
        Dim ctl As Control
        For Each ctl In elControl.Controls

            ' Every child gets the Escape handler, so Escape closes the form whichever control has
            ' focus.
            AddHandler ctl.KeyPress, AddressOf Salir
            If (ctl.GetType().Name = "TextBox" Or ctl.GetType().Name = "RadioButton" Or ctl.GetType.Name = "TxtConta" Or ctl.GetType.Name = "ComboBox" Or ctl.GetType.Name = "TxtMoneda" Or ctl.GetType.Name = "DataGrid") Then
                ctl.Font = New Font("Microsoft Sans Serif", TamTextBox, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The red, green and blue parts come from f for the CONCOLOR1 setting; CByte
                ' throws if any part falls outside 0 to 255.
                ctl.ForeColor = Color.FromArgb(CByte(f.ColorRed(CONCOLOR1)), CByte(f.ColorGreen(CONCOLOR1)), CByte(f.ColorBlue(CONCOLOR1)))
            End If
            If ctl.GetType().Name = "Label" Or ctl.GetType().Name = "GroupBox" Then
                ctl.Font = New Font("Microsoft Sans Serif", TamLabel, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(CByte(f.ColorRed(CONCOLOR2)), CByte(f.ColorGreen(CONCOLOR2)), CByte(f.ColorBlue(CONCOLOR2)))
            End If
            If ctl.GetType().Name = "CheckBox" Or ctl.GetType.Name = "CheckedListBox" Then
                ctl.Font = New Font("Microsoft Sans Serif", TamTextBox, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(CByte(f.ColorRed(CONCOLOR4)), CByte(f.ColorGreen(CONCOLOR4)), CByte(f.ColorBlue(CONCOLOR4)))
            End If
            If ctl.GetType().Name = "Button" Then
                ctl.Font = New Font("Microsoft Sans Serif", TamButton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(CByte(f.ColorRed(CONCOLOR3)), CByte(f.ColorGreen(CONCOLOR3)), CByte(f.ColorBlue(CONCOLOR3)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' color1 and color2 are the names that the Closing handler saves, so they change only through
    ''' this handler.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Refresh forces OnPaintBackground to redraw the gradient with the new colors.
        Me.Refresh() 'refresh the form to redraw the gradient
        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints a diagonal gradient from TopLeftColor at the top left to BottomRightColor at the
    ''' bottom right. Errors are swallowed, so a client rectangle with zero width or height, which
    ''' makes the brush constructor throw, simply leaves the background unpainted.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        'Set up a new gradient blend
        Dim fade As System.Drawing.Brush
        Try
            fade = New  _
            System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(fade, Me.ClientRectangle)
        Catch
        Finally
            If Not fade Is Nothing Then
                fade.Dispose()
            End If
        End Try
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Key As Short = Asc(e.KeyChar)
        ' Character code 27 is Escape.
        If Key = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Idle state: only Verificar is usable until a verification has been run.
    ''' </summary>
    Public Sub HabilitarBotones()
        cmdVerificar.Enabled = True
        cmdCancelar.Enabled = False
        cmdGenerar.Enabled = False
    End Sub

    Public Sub DeshabilitarBotones()
        cmdVerificar.Enabled = False
        cmdCancelar.Enabled = True
        ' Generar is enabled only when DtGenerar holds at least one row, so an empty result cannot
        ' be submitted.
        If DtGenerar.Rows.Count > 0 Then
            cmdGenerar.Enabled = True
        Else
            cmdGenerar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the inputs and the two tables, sets both dates to today and then reloads the default
    ''' currency. Fecha6 must be set before MonedaPredeterminada, because the exchange rate is
    ''' looked up for that date.
    ''' </summary>
    Public Sub Limpiar()
        Fecha4.ResetText()
        Fecha6.ResetText()
        Fecha7.ResetText()
        FlatCheckBox3.Checked = True
        TxtMoneda1.Text = ""
        TextBox1.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Label21.Text = ""
        TxtMoneda8.Text = 0
        Label16.Text = ""
        DtGenerar.Rows.Clear()
        DtOtro.Rows.Clear()
        DataGrid1.DataSource = Nothing
        DataGrid1.TableStyles.Clear()
        condicion = ""
        FlatCheckBox1.Checked = False
        FlatCheckBox2.Checked = False
        Fecha6.Text = Now.ToShortDateString()
        Fecha5.Text = Now.ToShortDateString()
        MonedaPredeterminada()


    End Sub

    ''' <summary>
    ''' Must run before Limpiar. It creates DtGenerar and DtOtro, which Limpiar clears, and sets
    ''' TextBox6, which MonedaCotizacion reads.
    ''' </summary>
    Public Sub texto()

        Label5.Text = "Fecha Vencimiento Desde"
        Label3.Text = "Fecha Vencimiento Hasta"

        Label14.Text = "Cotizacion"
        Label10.Text = "Fecha Planilla "
        Label1.Text = "Proveedor"
        Label2.Text = "Nº Factura"
        Label15.Text = "Total Importe Pago"
        Label17.Text = "Moneda"
        TextBox6.Text = "GS"
        ' The Tag keeps the currency number found for the code in TextBox6, here GS.
        TextBox6.Tag = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)

        cmdVerificar.Text = "&Verificar"
        cmdCancelar.Text = "&Cancelar"
        cmdGenerar.Text = "&GENERAR PLANILLA"

        Tool.SetToolTip(Me.cmdVerificar, "Muestra la lista de comprobantes")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(Me.cmdGenerar, "Actualiza el estado de los comprobantes marcados")

        Label3.Visible = True
        MakeTableGenerar()
        MakeTableOtro()
        DGStyle2()
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' The order matters: controls are styled first, then the tables and captions are built, the
    ''' fields are cleared and the rate is loaded, and only then are the saved window state and
    ''' colors applied.
    ''' </summary>
    Private Sub DesmarcarComprobantes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        texto()
        Limpiar()
        Configuraciones()
        Me.HabilitarBotones()
        TextBox4.Focus()
        Fecha8.Text = Today
    End Sub


    Private Sub MonedaPredeterminada()
        Dim dts As DataSet
        Try
            dts = New DataSet
            ' Any failure here or in MonedaCotizacion is ignored, and the form continues with
            ' whatever the rate field holds.
            dts = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            MonedaCotizacion()
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the currency number from TextBox6, fetches its rate for the Fecha6 date and sets
    ''' canDecimales to 0 or CANDECIMALESIMPORTE according to the currency's DECIMALES column.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Dim dts As DataSet
        Try
            dts = New DataSet
            Dim mon As Int64
            mon = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)
            TextBox6.Tag = mon
            dts = sentFuncion.Moneda_Cotizacion(EmpCodigo, mon, Fecha6.FechaCadena)
            If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", mon, EmpCodigo) = "0" Then
                canDecimales = 0
            Else
                canDecimales = CANDECIMALESIMPORTE
            End If
            TxtMoneda1.DataBindings.Clear()
            ' Binding to Table.Cotizacion2Venta copies the first rate into the text box. Clearing
            ' the binding straight away keeps that text but detaches the box from the data set.
            TxtMoneda1.DataBindings.Add(New Binding("Text", dts, "Table.Cotizacion2Venta"))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch
        Finally
            ' This check is in Finally, so it also runs after a swallowed exception. An empty rate
            ' field always produces the warning.
            If TxtMoneda1.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha6.FechaCadena & " , por favor ingrese una")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites the Precios entry as 1 when the form is maximized and 0 otherwise, and writes
    ''' color1 and color2 into PreciosColor1 and PreciosColor2. The Desmarcar color keys read by
    ''' Configuraciones are left as they were. The whole document is then saved back over
    ''' ElriVo.xml.
    ''' </summary>
    Private Sub DesmarcarComprobantes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Arc As System.Reflection.Assembly
        ' Busca el Archivo de Configuracion 
        Arc = System.Reflection.Assembly.GetExecutingAssembly()
        Dim bdPath As String = Arc.Location
        bdPath = System.IO.Path.GetDirectoryName(bdPath)
        Dim boundary As New FileInfo(bdPath & "\ElriVo.xml")
        Dim xmlReadingDoc As XmlDocument = New XmlDocument()
        'Carga todos los nodos y los nombre de las claves que contiene el archivo de configuracion
        xmlReadingDoc.Load(boundary.FullName)

        Dim node As XmlNode
        For Each node In xmlReadingDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "Precios" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "PreciosColor1" Then
                    node.Attributes.GetNamedItem("value").Value = color1
                End If
                If node.Attributes.GetNamedItem("key").Value = "PreciosColor2" Then
                    node.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        xmlReadingDoc.Save(boundary.FullName)
    End Sub

    Private Sub DesmarcarComprobantes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The gradient depends on ClientRectangle, so the whole form is repainted on every resize.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles the Verificar button.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVerificar.Click
        Verificar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    ''' <summary>
    ''' Requires a date in Fecha5 and a rate in TxtMoneda1. It then drops every row of DtGenerar not
    ''' marked AUTORIZADO, reloads the grid, and recomputes the total. Any unexpected exception is
    ''' reported only with a generic message.
    ''' </summary>
    Public Sub Verificar()
        If Fecha5.FechaCadena = "" Then
            Mensaje("Ingrese la fecha")
            Fecha5.Focus()
            Exit Sub
        End If
        Try
            DtOtro.Rows.Clear()
            If DtGenerar.Rows.Count > 0 Then
                Dim pos As Long
                pos = DtGenerar.Rows.Count - 1
                ' When a Delete removes the row from the collection, the following rows shift
                ' down. The index is therefore stepped back and the upper bound refreshed, so the
                ' row that moved into slot i is checked next.
                For i As Integer = 0 To pos
                    If i <= pos Then
                        If DtGenerar.Rows(i)("AUTORIZADO") = False Then
                            DtGenerar.Rows(i).Delete()
                            pos = DtGenerar.Rows.Count - 1
                            i = i - 1
                        End If
                    End If
                Next i
            End If
            If TxtMoneda1.Text = "" Then
                Mensaje("Ingrese la Cotizacion del Dolar")
                TxtMoneda1.Focus()
                Exit Sub
            End If
            Try
                ' Passing the text through CDate rejects unreadable dates and rewrites valid ones
                ' in the standard date format.
                Fecha5.Text = CDate(Fecha5.Text)
            Catch ex As Exception
                Mensaje("La fecha esta mal escrita")
                Fecha5.Focus()
                Exit Sub
            End Try
            Me.cargargrilla()
            Me.totalPago()
            Me.DeshabilitarBotones()
            ' DeshabilitarBotones turns Verificar off, so it is turned back on here to allow
            ' repeated verifications.
            Me.cmdVerificar.Enabled = True
            TextBox4.Focus()
            FlatCheckBox1.Checked = False
            FlatCheckBox2.Checked = False
        Catch ex As Exception
            Mensaje("Ha ocurrido un error grave!!")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Sums Importe Pago over the rows marked AUTORIZADO. For example, authorized amounts 1000 and
    ''' 250.5 give 1250.5. Any authorized row whose currency is not GS switches TxtMoneda8 to
    ''' CANDECIMALESIMPORTE decimals. When DtGenerar is empty, TxtMoneda8 keeps its previous value,
    ''' which Limpiar sets to 0.
    ''' </summary>
    Public Sub totalPago()
        Dim nada As Boolean = False
        Dim suma As Decimal = 0
        If DtGenerar.Rows.Count > 0 Then
            For i As Integer = 0 To DtGenerar.Rows.Count - 1 Step 1
                If DtGenerar.Rows(i)("AUTORIZADO") = True Then
                    If (DtGenerar.Rows(i)("moneda") <> "GS") Then
                        TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
                    End If
                    suma = suma + CDec(DtGenerar.Rows(i)("Importe Pago"))
                    nada = True
                End If
            Next i
            If nada = False Then
                suma = 0
            End If
            TxtMoneda8.Text = suma
            TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        End If

    End Sub
    ''' <summary>
    ''' Returns the form to its idle state: the buttons are reset and then every field is cleared.
    ''' </summary>
    Public Sub Cancelar()
        HabilitarBotones()
        Limpiar()
        Fecha7.Focus()
    End Sub

    ''' <summary>
    ''' Stretches the last visible column to fill the remaining width. The scroll bar term is always
    ''' 0, so the available width is the client width minus 4. For example, a client width of 500, a
    ''' row header of 20 and columns of 100 and 150 give a total of 270 against 496, so the last
    ''' column becomes 226 wide. Nothing changes when the columns already fill the grid.
    ''' </summary>
    Public Sub CalcularAncho(ByVal data_grid As DataGrid)
        Dim num_columns As Integer = 0
        Dim cli As New DataTable
        cli = data_grid.DataSource
        num_columns = data_grid.VisibleColumnCount
        Dim scroll_bar_wid As Integer = CType(IIf(False, SystemInformation.VerticalScrollBarWidth, 0), Integer)
        Dim wid As Integer = data_grid.ClientSize.Width - scroll_bar_wid - 4
        Dim total_width As Long = data_grid.TableStyles("table").RowHeaderWidth
        Dim i As Integer = 0
        While i < num_columns - 1
            total_width = total_width + data_grid.TableStyles("Table").GridColumnStyles(i).Width
            i += 1
        End While
        'Make the last column take any remaining space.
        If total_width < wid Then
            data_grid.TableStyles("table").GridColumnStyles(num_columns - 1).Width = CInt(wid - total_width)
        End If
    End Sub


    ''' <summary>
    ''' Shows the Buscar dialog filled with the rows read for the given table and fields. Only when
    ''' the user confirms with OK is the chosen code stored in Campo_clave_tablas; otherwise the
    ''' previous value stays.
    ''' </summary>
    Public Sub buscar_tablaDC(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim pantalla As New Buscar
        Dim f As New Funcion.Funcion
        pantalla.Text = nombre_tabla
        Dim sent As SqlDataReader = f.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda, nombre_tabla, EmpCodigo, 1)
        pantalla.Cargar_Datos(sent)

        pantalla.ShowDialog()

        If pantalla.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim resultado As Parametros = pantalla.ResultadoBusqueda
            Campo_clave_tablas = resultado.CodBuscar
        End If
        ' Disposed only after ResultadoBusqueda has been read, since the result comes from the
        ' dialog instance.
        pantalla.Dispose()

    End Sub

End Class
