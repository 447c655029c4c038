' Lists a supplier's purchases that still have VAT to withhold, and creates one withholding
' voucher for each row the user checks. Choosing the supplier runs txtProveedor_Validated, which
' clears any loaded rows and calls GererarDetalles. GererarDetalles fills dtRetenciones from a SQL
' query, and MakeStyleRetenciones binds that table to dgRetenciones. btnProcesar_Click checks the
' header fields, then hands off to GenerarRetencionesParaComprasSeleccionadas. That method numbers
' each voucher from the DETPC counter for this branch, voucher type and machine IP, then calls
' GenerarRetencion. Branch, voucher type, currency and exchange rates are set at load and checked
' again when their boxes lose focus; gradient colours are read from and saved to ElriVo.xml.
Imports System.IO
Imports System.Xml
Imports System.Reflection

Public Class frmGeneracionRetenciones
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Value of the DECIMALES column for the current currency; it only decides whether candecimales
    ''' is zero.
    ''' </summary>
    Dim decimales As Integer
    ''' <summary>
    ''' Number of decimals the two exchange-rate boxes show: 0 for a currency with no decimals,
    ''' otherwise the global CANDECIMALESIMPORTE.
    ''' </summary>
    Dim candecimales As Integer
    ''' <summary>
    ''' In-memory detail of candidate purchases bound to dgRetenciones. It is replaced in
    ''' MakeTableRetenciones, cleared by Limpiar and by the validation handlers, and filled only by
    ''' GererarDetalles.
    ''' </summary>
    Dim dtRetenciones As New DataTable()
    ''' <summary>
    ''' Object whose GenerarRetencion call creates each voucher row by row.
    ''' </summary>
    Dim _sentretenciones As New SentRetencionNuevo.RentencionNuevo
    ''' <summary>
    ''' Name of the top-left gradient colour, kept so the Closing handler can save it.
    ''' </summary>
    Dim color1 As String
    Dim color2 As String
    ''' <summary>
    ''' Stamp number read from DETPC next to the voucher number and passed to every GenerarRetencion
    ''' call in the same run.
    ''' </summary>
    Dim NROTIMBRADO As String
    ''' <summary>
    ''' Reset by Limpiar and at the start of each generation run, and extended by one "0" for every
    ''' padding digit added to a voucher number.
    ''' </summary>
    Dim ceros As String
    ''' <summary>
    ''' Shared lookup helper for every Descripcion_Tabla, Validar_Tabla and dataset call on this
    ''' form.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    Public Sub New()

        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        ' The detail table is built here, before Load, so Limpiar and the validation handlers can
        ' call Clear on it before any query has run.
        MakeTableRetenciones()

    End Sub
    ''' <summary>
    ''' Builds the schema of the detail table. Every column except PROCESAR is a String, so amounts
    ''' and dates are kept as the query formats them.
    ''' </summary>
    Private Sub MakeTableRetenciones()
        ' The table name "dtRetenciones" must match the MappingName in MakeStyleRetenciones, or
        ' the grid ignores the style.
        dtRetenciones = New DataTable("dtRetenciones")
        dtRetenciones.Clear()
        Dim PrimaryKey(1) As DataColumn

        ' Creamos las columnas
        Dim Column0 As New DataColumn("PROCESAR", GetType(System.Boolean))
        Dim Column1 As New DataColumn("CodCompra", GetType(System.String))
        Dim Column2 As New DataColumn("NumCompra", GetType(System.String))
        Dim Column3 As New DataColumn("Cuota", GetType(System.String))
        Dim Column4 As New DataColumn("MONEDA", GetType(System.String))
        Dim Column5 As New DataColumn("Fechacompra", GetType(System.String))
        Dim Column6 As New DataColumn("TotalCompra", GetType(System.String))
        Dim Column7 As New DataColumn("TotalExenta", GetType(System.String))
        Dim Column8 As New DataColumn("TotalGravada", GetType(System.String))
        Dim Column9 As New DataColumn("TotalIva", GetType(System.String))
        Dim Column10 As New DataColumn("Retener", GetType(System.String))
        ' Agregamos las columnas al DataTable
        dtRetenciones.Columns.Add(Column0)
        ' Columns are added in grid order, not in declaration order: PROCESAR 0, CodCompra 1,
        ' Fechacompra 2, NumCompra 3, Cuota 4, MONEDA 5, TotalCompra 6, TotalExenta 7,
        ' TotalGravada 8, TotalIva 9, Retener 10. The grid index reads in
        ' GenerarRetencionesParaComprasSeleccionadas depend on this order.
        dtRetenciones.Columns.Add(Column1)
        dtRetenciones.Columns.Add(Column5)
        dtRetenciones.Columns.Add(Column2)
        dtRetenciones.Columns.Add(Column3)
        dtRetenciones.Columns.Add(Column4)
        dtRetenciones.Columns.Add(Column6)
        dtRetenciones.Columns.Add(Column7)
        dtRetenciones.Columns.Add(Column8)
        dtRetenciones.Columns.Add(Column9)
        dtRetenciones.Columns.Add(Column10)
    End Sub
    ''' <summary>
    ''' Rebuilt every time GererarDetalles loads rows, because txtProveedor_Validated and
    ''' Fecha1_Validated clear the grid's styles along with its data.
    ''' </summary>
    Private Sub MakeStyleRetenciones()
        Dim tsTiempos As New DataGridTableStyle
        tsTiempos.MappingName = "dtRetenciones"
        tsTiempos.AlternatingBackColor = Color.LightGray

        ' Checkbox column for the row's PROCESAR flag. The grid is read-only, so the flag is
        ' flipped in code by dgRetenciones_MouseUp and chkMarcarTodo.
        Dim col0 As New DataGridBoolColumn
        col0.MappingName = "PROCESAR"
        col0.HeaderText = "Procesar"
        col0.Width = 30
        tsTiempos.GridColumnStyles.Add(col0)

        ' Column styles are added in the same order as the table columns. dgRetenciones.Item(row,
        ' n) is read by that position, so any reordering here must match MakeTableRetenciones and
        ' the generation code.
        Dim colCod As New DataGridTextBoxColumn()
        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "codCompra" 'string del mapeo de donde se saca la informacion de ahi
        colCod.HeaderText = "ID"
        ' A width of 1 keeps the purchase key in the grid, where it can be read as column 1, while
        ' the user effectively cannot see it.
        colCod.Width = 1
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "fechacompra"
        colCod.HeaderText = "FechaCompra"
        colCod.Width = 80
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "numCompra"
        colCod.HeaderText = "Nro.Compra."
        colCod.Width = 100
        colCod.Alignment = HorizontalAlignment.Right
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "Cuota"
        colCod.HeaderText = "Cuota"
        colCod.Width = 30
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "MONEDA"
        colCod.HeaderText = "Moneda"
        colCod.Width = 90
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "TotalCompra"
        colCod.HeaderText = "Total Factura."
        colCod.Width = 100
        colCod.Alignment = HorizontalAlignment.Right
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "TotalExenta"
        colCod.HeaderText = "TotalExenta."
        colCod.Width = 100
        colCod.Alignment = HorizontalAlignment.Right
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "TotalGravada"
        colCod.HeaderText = "TotalGravada."
        colCod.Width = 100
        colCod.Alignment = HorizontalAlignment.Right
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "TotalIva"
        colCod.HeaderText = "Iva."
        colCod.Width = 100
        colCod.Alignment = HorizontalAlignment.Right
        tsTiempos.GridColumnStyles.Add(colCod)

        colCod = New DataGridTextBoxColumn
        colCod.MappingName = "Retener"
        colCod.HeaderText = "IVA Retenido."
        colCod.Width = 100
        colCod.Alignment = HorizontalAlignment.Right
        tsTiempos.GridColumnStyles.Add(colCod)

        tsTiempos.SelectionBackColor = Color.SkyBlue
        tsTiempos.RowHeaderWidth = 10
        ' Asignamos al Grid lo que hemos creado
        dgRetenciones.ReadOnly = True
        ' Existing styles are cleared first so that repeated loads do not add a second style with
        ' the same mapping name.
        dgRetenciones.TableStyles.Clear()
        dgRetenciones.TableStyles.Add(tsTiempos)
    End Sub
    ''' <summary>
    ''' color1 and color2 are set only here, and ComprobanteRetencion_Closing writes them back to
    ''' ElriVo.xml as they stand.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Repaints so the new colours show at once through OnPaintBackground.
        Me.Refresh()
        color1 = Me.TopLeftColor.Color.Name.ToString
        color2 = Me.BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Paints the form with a diagonal gradient from TopLeftColor to BottomRightColor across the
    ''' whole client area, in place of a flat background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim MyBrush As Brush
        Try
            ' LinearGradientBrush throws on a rectangle with zero width or height, such as a
            ' minimised window. The empty Catch below then skips the paint for that pass.
            MyBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(MyBrush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush stays Nothing if the constructor threw, so Dispose is only called on a
            ' brush that was actually created.
            If Not MyBrush Is Nothing Then
                MyBrush.Dispose()
            End If
        End Try
    End Sub

    Private Sub ComprobanteRetencion_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' A gradient drawn for the old size would be stretched wrongly, so any resize forces a
        ' full repaint.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ComprobanteRetenColor1 and ComprobanteRetenColor2 from the add entries under
    ''' configuration/Usuario in ElriVo.xml, beside the executing assembly. A missing file or node
    ''' throws.
    ''' </summary>
    Public Sub Configuraciones()
        ' The XML file is found next to the running assembly, not in the current working
        ' directory.
        Dim oAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim sPath As String = oAssembly.Location
        Dim file As String
        file = sPath
        file = Path.GetDirectoryName(sPath)
        Dim oINFO As New FileInfo(file & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(oINFO.FullName)
        Dim node As XmlNode
        ' Only the add children of configuration/Usuario are scanned. Nodes whose key matches
        ' neither colour entry are ignored.
        For Each node In xmlDoc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "ComprobanteReten" Then
                End If
                If node.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then
                    Me.TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then
                    Me.BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the current color1 and color2 into the same ElriVo.xml entries that Configuraciones
    ''' reads, then saves the file, so the colours carry over to the next time the form opens.
    ''' </summary>
    Private Sub ComprobanteRetencion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim oAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim sPath As String = oAssembly.Location
        Dim file As String
        file = sPath
        file = Path.GetDirectoryName(sPath)
        Dim oINFO As New FileInfo(file & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(oINFO.FullName)
        Dim node As XmlNode
        ' Any other add entries in the file keep their values; Save rewrites the file with only
        ' these two attributes changed.
        For Each node In xmlDoc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "ComprobanteReten" Then
                End If
                If node.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then
                    node.Attributes.GetNamedItem("value").Value = color1
                End If
                If node.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then
                    node.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        xmlDoc.Save(oINFO.FullName)
    End Sub

#Region "Temas1"

    ''' <summary>
    ''' Applies the shared font sizes and colours to the form's direct child controls and attaches
    ''' the Escape handler to each of them. It does not recurse, so controls nested inside a
    ''' GroupBox or Panel keep their designer styling and do not get Salir.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Funcion As New Funcion.Funcion
        ' Each configured size is raised by a quarter point. For example, a TAMANO1 of 8 gives
        ' 8.25 pt.
        Dim TamanoLetra1 As Single = TAMANO1 + 0.25
        Dim TamanoLetra2 As Single = TAMANO2 + 0.25
        Dim TamanoLetra3 As Single = TAMANO3 + 0.25
        Dim TamanoLetra4 As Single = TAMANO4 + 0.25
        Dim item As Control
        For Each item In elControl.Controls
            AddHandler item.KeyPress, AddressOf Salir
            ' Matching is by exact runtime type name, so a control subclass with any other name is
            ' not styled.
            If item.GetType.Name = "TextBox" Or _
                    item.GetType.Name = "RadioButton" Or _
                            item.GetType.Name = "TxtConta" Or _
                                    item.GetType.Name = "TxtMoneda" Or _
                                            item.GetType.Name = "ComboBox" Or _
                                                    item.GetType.Name = "GroupBox" Or _
                    item.GetType.Name = "Panel" Then
                item.Font = New Drawing.Font("Microsoft Sans Serif", TamanoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                item.ForeColor = Color.FromArgb(CType(Funcion.ColorRed(CONCOLOR1), Byte), CType(Funcion.ColorGreen(CONCOLOR1), Byte), CType(Funcion.ColorBlue(CONCOLOR1), Byte))
            End If
            ' A GroupBox matches both this block and the one above. Because this block runs later,
            ' it ends up with TamanoLetra2 and CONCOLOR2.
            If item.GetType.Name = "Label" Or _
                 item.GetType.Name = "GroupBox" Then
                item.Font = New Drawing.Font("Microsoft Sans Serif", TamanoLetra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                item.ForeColor = Color.FromArgb(CType(Funcion.ColorRed(CONCOLOR2), Byte), CType(Funcion.ColorGreen(CONCOLOR2), Byte), CType(Funcion.ColorBlue(CONCOLOR2), Byte))
            End If
            If item.GetType.Name = "CheckBox" Then
                item.Font = New Drawing.Font("Microsoft Sans Serif", TamanoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                item.ForeColor = Color.FromArgb(CType(Funcion.ColorRed(CONCOLOR4), Byte), CType(Funcion.ColorGreen(CONCOLOR4), Byte), CType(Funcion.ColorBlue(CONCOLOR4), Byte))
            End If
            If item.GetType.Name = "Button" Then
                item.Font = New Drawing.Font("Microsoft Sans Serif", TamanoLetra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                item.ForeColor = Color.FromArgb(CType(Funcion.ColorRed(CONCOLOR3), Byte), CType(Funcion.ColorGreen(CONCOLOR3), Byte), CType(Funcion.ColorBlue(CONCOLOR3), Byte))
            End If

        Next
    End Sub

#End Region

    ''' <summary>
    ''' Attached by AsignarEventos to every direct child, so pressing Escape (code 27) in any of
    ''' them closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Shows a self-hiding popup. The string "0" means there is nothing to report; the validation
    ''' helpers and the date controls' Mensaje property return it in that case.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the supplier header and detail. The supplier's Tag is left untouched, which
    ''' FechaDesde_Validated and FechaHasta_Validated later test.
    ''' </summary>
    Public Sub Limpiar()
        Me.txtProveedor.Text = ""
        Me.lblProveedor.Text = ""
        Me.txtConcepto.Text = ""
        Me.txtResponsable.Text = ""
        Me.txtRUCCI.Text = ""
        ceros = ""
        Me.dgRetenciones.DataSource = Nothing
        Me.dtRetenciones.Clear()
    End Sub

    ''' <summary>
    ''' Order matters. Theming runs first, then the fields are cleared, then IniciarTexto fills the
    ''' defaults (currency and rates need Fecha1 set by then). Configuraciones runs last, so the
    ''' saved colours override the designer values before the first paint.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        IniciarTexto()
        Configuraciones()
        FechaDesde.Focus()
        Me.FechaDesde.Focus()
        Me.FechaDesde.Select()
    End Sub
    ''' <summary>
    ''' Fills the header defaults: the user's branch, voucher type "RT", the default currency with
    ''' its rates, and a search range from six months ago to today.
    ''' </summary>
    Public Sub IniciarTexto()
        Fecha1.ResetText()
        Fecha1.Text = System.DateTime.Today.ToShortDateString
        ' SucCodigo is the branch key; the visible branch number and name are looked up from it.
        TextBox6.Tag = SucCodigo
        TextBox6.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox6.Tag, EmpCodigo)
        Label43.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox6.Tag, EmpCodigo)

        TextBox17.Text = "RT"
        MonedaPredeterminada()
        ' The validation handlers are called directly with no sender, so the defaults are checked
        ' just as if the user had typed them and left the box.
        TextBox17_Validated(Nothing, Nothing)
        TextBox18_Validated(Nothing, Nothing)
        FechaDesde.ResetText()
        Dim hoy As Date
        ' The short date string is turned back into a Date, so this round trip depends on the
        ' current culture's date format.
        hoy = System.DateTime.Today.ToShortDateString
        ' AddMonths clamps the day to the last day of the target month when that month is shorter.
        Dim primer As Date = hoy.AddMonths(-6)
        FechaDesde.Text = primer
        FechaHasta.ResetText()
        FechaHasta.Text = System.DateTime.Today.ToShortDateString

    End Sub

#Region "Moneda"

    ''' <summary>
    ''' Binds TextBox18's Text and Tag to the currency that Predeterminado returns under PRIORIDAD,
    ''' then reloads decimals and exchange rates for it. Any failure is swallowed; an empty box
    ''' afterwards means no default was found.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim ds As New System.Data.DataSet
            ds = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox18.DataBindings.Clear()
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMMONEDA"))
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.CODMONEDA"))
            decimalmoneda()
            MonedaCotizacion()
        Catch
        Finally
            If TextBox18.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    Public Sub decimalmoneda()
        ' The currency is looked up by the visible number in TextBox18.Text, not by the key in its
        ' Tag.
        decimales = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
        If decimales = 0 Then
            candecimales = 0
        Else
            candecimales = CANDECIMALESIMPORTE
        End If
        TxtMoneda17.TxtMonedaDecimales = candecimales
        TxtMoneda18.TxtMonedaDecimales = candecimales
    End Sub

    ''' <summary>
    ''' Loads the two exchange rates for the chosen currency on Fecha1's date into TxtMoneda18 and
    ''' TxtMoneda17. GenerarRetencion later receives their TxtMonedaBase values.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim dss As New System.Data.DataSet
            If Me.Fecha1.FechaCadena = "" Then
                Mensaje("Debe ingresar una fecha..!!!")
                Me.Fecha1.Focus()
                ' Exit Sub inside Try still runs the Finally block, so a missing date can also
                ' bring up the missing-rate message.
                Exit Sub
            End If

            dss = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox18.Tag, Me.Fecha1.FechaCadena)
            TxtMoneda17.DataBindings.Clear()
            TxtMoneda18.DataBindings.Clear()
            TxtMoneda18.DataBindings.Add(New System.Windows.Forms.Binding("Text", dss, "Table.Cotizacion1Venta"))
            ' TextoSQL is called right after each binding, while the bound text is still what the
            ' rate dataset supplied.
            TxtMoneda18.TextoSQL(TxtMoneda18.Text)
            TxtMoneda17.DataBindings.Add(New System.Windows.Forms.Binding("text", dss, "Table.Cotizacion2Venta"))
            TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        Catch
        Finally
            ' A zero rate, whether nothing was found or the lookup threw, is reported as a missing
            ' rate for that date.
            If TxtMoneda18.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una")
            End If
        End Try
    End Sub

#End Region

#Region "Generar Devolucion"
    Private Sub txtProveedor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProveedor.TextChanged

    End Sub

    ''' <summary>
    ''' Checks run in this order, each stopping at the first failure: supplier, loaded rows, at
    ''' least one checked row, responsible person, RUC/CI, then user confirmation showing the number
    ''' of vouchers.
    ''' </summary>
    Private Sub btnProcesar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProcesar.Click
        If Me.txtProveedor.Text.Trim = "" Then
            Mensaje("Ingrese un Proveedor")
            Me.txtProveedor.Focus()
            Exit Sub
        End If
        If Me.dtRetenciones.Rows.Count = 0 Then
            Mensaje("No hay compras!")
            Me.txtProveedor.Focus()
            Exit Sub
        End If
        '*******************************
        Dim cantRetenciones As Int32 = 0
        Dim bhay As Boolean = False
        Try
            Dim i As Integer
            ' Counts checked rows through grid column 0 (PROCESAR). Grid rows are read by
            ' position, so this count matches the table only while the grid is unsorted.
            For i = 1 To dtRetenciones.Rows.Count
                If dgRetenciones.Item(i - 1, 0) = True Then
                    bhay = True
                    cantRetenciones = cantRetenciones + 1
                End If
            Next

        Catch ex As Exception
        End Try
        If bhay = False Then
            Mensaje("No hay retenciones a generar.")
            Exit Sub
        End If
        '*******************************

        If Me.txtResponsable.Text.Trim = "" Then
            Mensaje("Ingrese un Responsable")
            Me.txtResponsable.Focus()
            Exit Sub
        End If
        If Me.txtRUCCI.Text.Trim = "" Then
            Mensaje("Ingrese RUC/CI")
            Me.txtRUCCI.Focus()
            Exit Sub
        End If


        ' Anything other than OK, including closing the box, cancels without changing any data.
        If MsgBox("¿Desea generar " & cantRetenciones & " retencion/es ?", MsgBoxStyle.OkCancel, "Atención") <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        '*****PROCESOS**************
        GenerarRetencionesParaComprasSeleccionadas()

    End Sub
    ''' <summary>
    ''' For each checked row, works out the next voucher number and calls GenerarRetencion with that
    ''' row's purchase, instalment and amounts. Afterwards it reloads the supplier's pending
    ''' purchases and clears the text fields.
    ''' </summary>
    Private Sub GenerarRetencionesParaComprasSeleccionadas()
        Try
            Dim dtNumComprobante As New DataTable
            Dim strNumDev As String = ""
            ceros = ""
            Dim i As Integer
            Dim bSinNumero As Boolean = False
            ' Rows are read from the grid by position, using the column indexes set in
            ' MakeTableRetenciones and MakeStyleRetenciones.
            For i = 1 To dtRetenciones.Rows.Count

                If dgRetenciones.Item(i - 1, 0) = True Then
                    strNumDev = ""
                    ' ULTIMO (the last number used) is read again for every row, from the DETPC
                    ' entry for this branch, voucher type and machine IP. Rows after the first get
                    ' a new number only if that counter changes between calls.
                    strNumDev = sentFuncion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo)

                    ' An empty ULTIMO means no DETPC entry matched, so strNumDev stays empty and
                    ' the row is reported as unnumbered below.
                    If strNumDev <> "" Then
                        strNumDev = Val(strNumDev) + 1

                        ' A next number beyond RANGO2, the top of the authorised range, clears
                        ' strNumDev, so the row is skipped with the numbering message.
                        If Val(strNumDev) > sentFuncion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo) Then
                            strNumDev = ""

                        Else
                            Me.Tag = strNumDev
                            strNumDev = ""
                            ' The number passes through Me.Tag, so the form's Tag ends up holding
                            ' the last raw number issued.
                            Dim pNum As String = Me.Tag
                            If Len(pNum) < 13 Then
                                Dim j As Integer
                                ' Left-pads to seven digits. For example, ULTIMO "41" gives 42,
                                ' then "0000042", which follows SucursalTimbrado and CajaTimbrado.
                                ' The loop does not run for numbers of seven or more digits, and
                                ' ceros keeps growing across rows.
                                For j = Len(pNum) + 1 To 7
                                    pNum = "0" & pNum
                                    ceros = ceros & "0"
                                Next
                            End If
                            strNumDev = SucursalTimbrado & CajaTimbrado & pNum
                            NROTIMBRADO = sentFuncion.Descripcion_Tabla("NROTIMBRADO", "DETPC", "CODSUCURSAL = " & Val(TextBox6.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox17.Tag) & " AND IP", IpMaquina, EmpCodigo)

                        End If
                    End If

                    ' A row that cannot be numbered gets a message and sets bSinNumero, but the
                    ' loop carries on with the remaining checked rows.
                    If strNumDev = "" Or strNumDev = "0" Then
                        Mensaje("No se pudo generar la numeración de retencion. Verifique su configuración de SUCURSAL e IP/MAQUINA.")
                        bSinNumero = True
                    Else
                        ' Grid columns passed: 1 purchase key, 4 instalment, 6 invoice total, 8
                        ' taxed, 9 VAT, 7 exempt, and 10 amount to withhold. The currency key and
                        ' both rates come from the header controls.
                        _sentretenciones.GenerarRetencion( _
                        dgRetenciones.Item(i - 1, 1), _
                         dgRetenciones.Item(i - 1, 4), _
                         Val(TextBox17.Tag), _
                         strNumDev, _
                         Fecha1.FechaCadena, _
                         Val(txtProveedor.Tag), _
                         Val(TextBox18.Tag), _
                         TxtMoneda18.TxtMonedaBase, _
                         TxtMoneda17.TxtMonedaBase, _
                         dgRetenciones.Item(i - 1, 6), _
                         dgRetenciones.Item(i - 1, 8), _
                         dgRetenciones.Item(i - 1, 9), _
                         dgRetenciones.Item(i - 1, 7), 0, _
                         dgRetenciones.Item(i - 1, 10), _
                         txtConcepto.Text, txtResponsable.Text, txtRUCCI.Text, _
                         IpMaquina, SucursalTimbrado, CajaTimbrado, _
                         Val(TextBox6.Tag), EmpCodigo, UsuCodigo, _
                         NROTIMBRADO, 0)
                    End If
                End If
            Next i

            ' The success box is shown only if every checked row got a number. Rows that did get
            ' one were still sent to GenerarRetencion even when this box is not shown.
            If Not bSinNumero Then MsgBox("Retenciones generadas correctamente.")

            ' Re-running the supplier validation clears the grid and loads it again from the
            ' database for the same supplier and range.
            txtProveedor_Validated(Nothing, Nothing)
            txtConcepto.Text = ""
            txtResponsable.Text = ""
            txtRUCCI.Text = ""
        Catch ex As Exception
            Mensaje("Ocurrió un error al generar las retenciones, por favor verifique.")

        End Try
    End Sub


    ''' <summary>
    ''' Enter moves to the concept box. '*' (code 42) opens a search limited to non-exempt
    ''' suppliers; a key of 0 from the search means it was cancelled. The key is then swallowed so
    ''' '*' never reaches the text.
    ''' </summary>
    Private Sub txtProveedor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProveedor.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then Me.txtConcepto.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "ISNULL(EXENTO,0) = 0 AND CODEMPRESA = ", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                Me.txtProveedor.Tag = 0
                Me.lblProveedor.Text = ""
            Else
                Me.txtProveedor.Tag = Campo_clave_tablas
                Me.txtProveedor.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Me.lblProveedor.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                ' The label reads "(RUC)   surname name", the same format txtProveedor_Validated
                ' builds.
                Me.lblProveedor.Text = "(" & Me.lblProveedor.Text & ")   " & sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Runs whenever the supplier box loses focus, and is also called directly after a date change
    ''' or a generation run. It always drops the loaded detail first, so the grid never mixes rows
    ''' from two queries.
    ''' </summary>
    Private Sub txtProveedor_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProveedor.Validated

        If Me.dtRetenciones.Rows.Count > 0 Then
            Mensaje("Ya había cargado detalles." & vbCrLf & "Detalle será borrado.")
            Me.dtRetenciones.Clear()
            Me.dgRetenciones.TableStyles.Clear()
            Me.dgRetenciones.DataSource = Nothing
        End If

        txtProveedor.Text = txtProveedor.Text.ToUpper
        ' Only non-exempt suppliers count as valid. A Tag of 0 means no match for the typed number
        ' within the company.
        Me.txtProveedor.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "ISNULL(EXENTO,0) = 0 AND NUMPROVEEDOR", Me.txtProveedor.Text, EmpCodigo)
        If Me.txtProveedor.Tag = 0 Then
            Mensaje("Código no existe!" & vbCrLf & "Ingrese uno válido.")
            Me.txtProveedor.Text = ""
            Me.lblProveedor.Text = ""
            txtProveedor.Focus()
        Else
            Me.lblProveedor.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "CODPROVEEDOR", Me.txtProveedor.Tag, EmpCodigo)
            Me.lblProveedor.Text = "(" & Me.lblProveedor.Text & ")   " & sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Me.txtProveedor.Tag, EmpCodigo)
            ' Checking this box fires CheckedChanged only if it was unchecked. Even then the table
            ' is still empty at this point, so the rows end up checked by GererarDetalles setting
            ' PROCESAR, not by the checkbox.
            chkMarcarTodo.Checked = True

            GererarDetalles()
        End If

    End Sub

    ''' <summary>
    ''' Appends rows to dtRetenciones from the query below without clearing it first, so callers
    ''' must clear the table before calling. The range bounds are inclusive.
    ''' </summary>
    Sub GererarDetalles()
        Dim therows As String = ""
        ' Cash purchases (MODALIDADPAGO 0) qualify when no withholding with ESTADO other than 1
        ' already covers them. Credit purchases (1) qualify per instalment while the instalment
        ' has a balance and its amount is greater than what is already withheld for it. RETENER is
        ' 30% of TOTALIVA; for example, a VAT of 15000 gives 4500.
        Dim ssql As String = " " & vbCrLf & _
" SELECT C.CODCOMPRA AS CODCOMPRA, CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA," & vbCrLf & _
" CASE WHEN ISNULL(FECHAFISCAL,'')<>'' AND FECHACOMPRA>FECHAFISCAL THEN CONVERT(VARCHAR(10),FECHAFISCAL,103 )" & vbCrLf & _
" ELSE  " & vbCrLf & _
" CONVERT(VARCHAR(10),FECHACOMPRA,103) END FECHACOMPRA3," & vbCrLf & _
" C.FECHACOMPRA AS FECHACOMPRA2, C.NUMCOMPRA AS NUMCOMPRA, ISNULL(FP.NUMEROCUOTA, 0) AS CUOTA," & _
" M.DESMONEDA AS MONEDA, C.TOTALCOMPRA, C.TOTALCOMPRA, C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, (C.TOTALIVA * 30/100) AS RETENER " & vbCrLf & _
" FROM COMPRAS C  " & vbCrLf & "" & _
" INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE   " & vbCrLf & _
" INNER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA " & vbCrLf & _
" LEFT OUTER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA  " & vbCrLf & _
" WHERE /*RTRIM(TC.DESCOMPROBANTE) LIKE '%%'   " & vbCrLf & _
" AND*/  C.CODPROVEEDOR = " & Val(txtProveedor.Tag) & vbCrLf & _
" AND C.FECHACOMPRA >= '" & Replace(FechaDesde.FechaCadena, "'", "''") & "' " & vbCrLf & _
" AND C.FECHACOMPRA <= '" & Replace(FechaHasta.FechaCadena, "'", "''") & "' " & vbCrLf & _
" AND (C.MODALIDADPAGO = 0 AND C.CODCOMPRA NOT IN(SELECT P.CODCOMPRA FROM PAGORETENFACTURA P INNER JOIN PAGORETENCION F ON P.CODRETEN = F.CODRETEN WHERE F.ESTADO <> 1) OR  " & _
" (ISNULL(FP.SALDOCUOTA,1) > 0 AND C.MODALIDADPAGO = 1  AND (FP.IMPORTECUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = FP.CODCOMPRA AND FP.NUMEROCUOTA = R.CUOTA),0)) > 0 ))  " & vbCrLf & _
" AND C.CODEMPRESA = " & EmpCodigo & vbCrLf & _
" ORDER BY C.FECHACOMPRA DESC "


        Dim dtRetencionesCopy As DataTable = sentFuncion.GetDataTable(ssql)
        Dim row1 As DataRow
        For Each row1 In dtRetencionesCopy.Rows
            '******cargando detalles***************
            Dim dr As DataRow
            ' registros is the row count after the add, so registros - 1 is the row just added.
            Dim registros As Int32 = Me.dtRetenciones.Rows.Count + 1
            dr = dtRetenciones.NewRow()
            dtRetenciones.Rows.Add(dr)
            ' Every loaded row starts checked, which is why both labels below show the full count.
            dtRetenciones.Rows(registros - 1).Item("PROCESAR") = True
            dtRetenciones.Rows(registros - 1).Item("CODCOMPRA") = row1("CODCOMPRA")
            dtRetenciones.Rows(registros - 1).Item("NUMCOMPRA") = row1("NUMCOMPRA")
            ' The grid's date is FECHACOMPRA3: the fiscal date when it is set and earlier than the
            ' purchase date, otherwise the purchase date, both as dd/mm/yyyy.
            dtRetenciones.Rows(registros - 1).Item("FECHACOMPRA") = row1("FECHACOMPRA3")
            dtRetenciones.Rows(registros - 1).Item("CUOTA") = row1("CUOTA")
            dtRetenciones.Rows(registros - 1).Item("MONEDA") = row1("MONEDA")
            dtRetenciones.Rows(registros - 1).Item("TOTALCOMPRA") = row1("TOTALCOMPRA")

            dtRetenciones.Rows(registros - 1).Item("TOTALEXENTA") = row1("TOTALEXENTA")
            dtRetenciones.Rows(registros - 1).Item("TOTALGRAVADA") = row1("TOTALGRAVADA")
            dtRetenciones.Rows(registros - 1).Item("TOTALIVA") = row1("TOTALIVA")
            dtRetenciones.Rows(registros - 1).Item("RETENER") = row1("RETENER")
            '**************************************
        Next
        MakeStyleRetenciones()

        dgRetenciones.DataSource = dtRetenciones

        lblTotalRegistros.Text = "Total registros: " & dtRetenciones.Rows.Count.ToString
        lblRegistrosAProcesar.Text = "Registros a procesar: " & dtRetenciones.Rows.Count.ToString

    End Sub

    ''' <summary>
    ''' Sets every row's PROCESAR cell to the checkbox state and updates the selected count to
    ''' either all rows or zero. An exception partway through leaves the rows set so far.
    ''' </summary>
    Private Sub chkMarcarTodo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMarcarTodo.CheckedChanged
        Try
            Dim bOption As Boolean = chkMarcarTodo.Checked
            Dim i As Integer
            For i = 1 To dtRetenciones.Rows.Count
                dgRetenciones.Item(i - 1, 0) = bOption
            Next
            If bOption = True Then
                lblRegistrosAProcesar.Text = "Registros a procesar: " & dtRetenciones.Rows.Count.ToString
            Else
                lblRegistrosAProcesar.Text = "Registros a procesar: 0"
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any mouse-up over the grid toggles the check on the current row, wherever the click landed,
    ''' then recounts the checked rows.
    ''' </summary>
    Private Sub dgRetenciones_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgRetenciones.MouseUp


        Try
            ' With no rows, CurrentRowIndex is -1 and this read throws; the empty Catch turns that
            ' case into a no-op.
            Dim bGrilla As Boolean = dgRetenciones.Item(dgRetenciones.CurrentRowIndex, 0)
            dgRetenciones.Item(dgRetenciones.CurrentRowIndex, 0) = Not bGrilla
            Dim i As Integer
            Dim cantSeleccionados As Integer = 0
            For i = 1 To dtRetenciones.Rows.Count
                If dgRetenciones.Item(i - 1, 0) = True Then
                    cantSeleccionados = cantSeleccionados + 1
                End If
            Next
            lblRegistrosAProcesar.Text = "Registros a procesar: " & cantSeleccionados.ToString
        Catch ex As Exception

        Finally

        End Try
    End Sub


    Private Sub txtConcepto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConcepto.TextChanged

    End Sub

    ''' <summary>
    ''' Enter here and in the next two handlers moves focus along concept, responsible, RUC/CI, then
    ''' the process button.
    ''' </summary>
    Private Sub txtConcepto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtConcepto.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then Me.txtResponsable.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub txtResponsable_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtResponsable.TextChanged

    End Sub

    Private Sub txtResponsable_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtResponsable.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then Me.txtRUCCI.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub txtRUCCI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRUCCI.TextChanged

    End Sub

    Private Sub txtRUCCI_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRUCCI.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then Me.btnProcesar.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub dgRetenciones_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgRetenciones.Navigate

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub
    ''' <summary>
    ''' The helper's message is shown unless it returns "0".
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(btnProcesar, TextBox6, Label43, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
    End Sub
    ''' <summary>
    ''' Only characters found in StringCadena are accepted; InStr returns 0 for the others, so they
    ''' are swallowed. Enter moves to the voucher type, and '*' opens a branch search that fills
    ''' key, number and name, or clears all three when cancelled.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = False Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.TextBox17.Focus()
            If KeyAscii = 42 Then
                KeyAscii = 0
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas = 0 Then
                    TextBox6.Tag = 0
                    TextBox6.Text = ""
                    Label43.Text = ""
                Else
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label43.Text = Campo_descripcion_tablas
                End If
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox17_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged

    End Sub
    ''' <summary>
    ''' Same character filter as TextBox6. The '*' search leaves the box unchanged when cancelled. A
    ''' pick puts the search's number value into both Tag and Text, and TextBox17_Validated later
    ''' runs the lookup helper on the box.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = False Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.Fecha1.Focus()
            If KeyAscii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> "0" Then
                    TextBox17.Tag = Campo_numero_tablas
                    TextBox17.Text = Campo_numero_tablas
                    Label39.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub


    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub
    ''' <summary>
    ''' A new voucher date drops the loaded detail, like a supplier change. It does not reload the
    ''' exchange rates by itself.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        If Me.dtRetenciones.Rows.Count > 0 Then
            Mensaje("Ya ha había cargado detalles." & vbCrLf & "Detalle será borrado.")
            Me.dtRetenciones.Clear()
            Me.dgRetenciones.TableStyles.Clear()
            Me.dgRetenciones.DataSource = Nothing
        End If
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then Me.TextBox18.Focus()
        If KeyAscii = 42 Then Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub TextBox18_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged
    End Sub
    ''' <summary>
    ''' Looks the typed number up as a currency key. If it is unknown, the default currency is
    ''' restored, which also reloads decimals and rates. If it is known, decimals and rates are
    ''' reloaded for the new currency and Fecha1's date.
    ''' </summary>
    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        TextBox18.Text = TextBox18.Text.ToUpper
        TextBox18.Text = TextBox18.Text.ToUpper
        TextBox18.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
        If TextBox18.Tag = 0 Then
            Mensaje("Codigo no existe!")
            MonedaPredeterminada()
        Else
            Dim descripcion As String = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
            decimalmoneda()
            MonedaCotizacion()
        End If
    End Sub
    ''' <summary>
    ''' '*' opens a currency search and binds Text to the NUMCODIGO column of the chosen record,
    ''' then reloads decimals and rates by that number. Tag is only updated when TextBox18_Validated
    ''' runs.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim ds As New System.Data.DataSet
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox18.DataBindings.Clear()
            ds.Dispose()
            ds.Clear()
            ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(Campo_clave_tablas), EmpCodigo)
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
            TextBox18.Text = TextBox18.Text.Trim
            decimalmoneda()
            MonedaCotizacion()
            e.Handled = True
        End If
        ' Enter moves on to the first exchange rate, and from there through the second rate to the
        ' supplier.
        If KeyAscii = 13 Then Me.TxtMoneda18.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda18_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda18.TextChanged

    End Sub

    ''' <summary>
    ''' Both rate boxes accept only characters in StringCadena, the same filter used for branch and
    ''' voucher type.
    ''' </summary>
    Private Sub TxtMoneda18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda18.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = False Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.TxtMoneda17.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub


    Private Sub TxtMoneda17_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda17.TextChanged

    End Sub

    Private Sub TxtMoneda17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda17.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = False Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.txtProveedor.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(btnProcesar, TextBox17, Label39, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))
    End Sub
#End Region

    Private Sub FechaDesde_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FechaDesde.TextChanged

    End Sub

    ''' <summary>
    ''' Enter moves through the date range to the supplier. '*' shows the date control's own
    ''' message.
    ''' </summary>
    Private Sub FechaDesde_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FechaDesde.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then Me.FechaHasta.Focus()
        If KeyAscii = 42 Then Mensaje(FechaDesde.Mensaje)
    End Sub

    Private Sub FechaHasta_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FechaHasta.TextChanged

    End Sub

    Private Sub FechaHasta_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FechaHasta.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then Me.txtProveedor.Focus()
        If KeyAscii = 42 Then Mensaje(FechaHasta.Mensaje)
    End Sub

    ''' <summary>
    ''' Changing either range date reloads the grid only when a supplier is already chosen (Tag not
    ''' 0). txtProveedor_Validated then clears the old rows and runs the query again.
    ''' </summary>
    Private Sub FechaDesde_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles FechaDesde.Validated
        If Me.txtProveedor.Tag <> 0 Then
            txtProveedor_Validated(Nothing, Nothing)
        End If
    End Sub

    Private Sub FechaHasta_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles FechaHasta.Validated
        If Me.txtProveedor.Tag <> 0 Then
            txtProveedor_Validated(Nothing, Nothing)
        End If
    End Sub
End Class
