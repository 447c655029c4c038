' A dialog that loads one payment sheet's detail rows, using the form's Tag as the key, into an
' editable grid. The user ticks rows in its Efectivo column, and TxtMoneda8 keeps the sum of the
' ticked rows' Saldo. On load it reuses a grid kept from an earlier accept on this instance if
' that grid has rows; otherwise it clears the concept fields and rebuilds the grid through
' CargarDetalle and MakeTablePlanilla. Accepting needs a concept and checks each provider row of
' dtTotalPagado against the ticked saldos. It then exposes the grid's table through dtResultado
' and sets aceptado. Window state and gradient colours are written back to ElriVo.xml on closing,
' using the key layout Configuraciones reads.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Public Class Agenda

    ''' <summary>
    ''' Supplied from outside this form; cmdretencion_Click reads CODPROVEEDOR, IMPORTE and TOTAL
    ''' from each of its rows as the per-provider limits.
    ''' </summary>
    Public dtTotalPagado As New DataTable
    Private SentInformes As New Global.SentInformes.Informes
    Public monedaPlan As String
    Private totalretencion As New Global.TxtMoneda.TxtMoneda
    Private fin As String
    Private final As String
    Private codmoneda As Long
    ''' <summary>
    ''' Becomes True only after cmdretencion_Click passes every provider check; Agenda_FormClosing
    ''' reads it to decide whether to prompt and whether to cancel the close.
    ''' </summary>
    Public aceptado As Boolean = False
    Public dtResultado As New DataTable
    ''' <summary>
    ''' Starts as a new grid with no rows, so the first _Load always builds the detail.
    ''' GenerarResultado points it at dgDetalleView, and cmdCancelar_Click replaces it with an empty
    ''' grid again.
    ''' </summary>
    Private DatagridResultado As New DataGridView
    ''' <summary>
    ''' Names of the hidden key columns, captured by MakeTablePlanilla so _Load can restyle a reused
    ''' grid without rebuilding the table.
    ''' </summary>
    Private columnasOcultas As ArrayList
    Private SentPlanilla As New Global.SentPlanilla.SentPlanilla
    Private planilla As New Global.SentPlanilla1.SentPlanilla1
    Private sentdetpc As New Global.SentDetallePc.DetPc
    Private SentDebitos As New Global.SentDebitos.SentDebitos
    Private informe As New Global.SentInformes.Informes
    Private Funcion As New Global.Funcion.Funcion
    Private actualizaDetalle As Boolean
    ''' <summary>
    ''' Raw rows as returned by SentPlanilla.CargarDetalleTable2. The legacy dgDetalle handlers
    ''' toggle its EFECTIVO column, while dgDetalleView shows a separate reshaped table built from
    ''' it.
    ''' </summary>
    Public detPlanilla As New DataTable("Planilla")
    Private detDebitos As New DataTable("Debitos")
    Private detOtros As New DataTable("Otros")
    ''' <summary>
    ''' Hold the colour names captured in ColorChanged; _Closing writes them under the form name
    ''' plus "Color1"/"Color2".
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    Private Linea As Integer
    Private LineaOtro As Integer
    Private EstadoDetalle As Integer
    Private EstadoOtro As Integer
    Private CargarDatos As Boolean = True
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private Candecimales As Integer
    Private decimales As Integer
    Private dr As SqlDataReader
    Public CondicionNuevo As Long = 0 'para saber que botones remover
    Private Debitado As Long
    Private univo As Long
    Private Nombre_Reporte As String
    Private decmal As Long
    Public codpla As Integer

    '***************************************************************************************
    Private CODPROVEEDOR As Long
    Private CODPLANILLA As Long

    Private NUMPROVEEDOR As String
    Private DESPROVEEDOR As String
    Private VALORGS As String
    Private VALOR As String
    Private DESCUENTOGS As String
    Private IMPORTE As String

    '******************************************************************************************


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Escape (ASCII 27) closes the form in both branches of the CondicionNuevo test.
    ''' AsignarEventos attaches this handler to each direct child control.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim valor_ascii As Short
        valor_ascii = Asc(e.KeyChar)
        If valor_ascii = 27 Then
            If CondicionNuevo = 0 Then
                Me.Close()
            Else
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refresh repaints the gradient at once. The names are kept so the choice can be persisted
    ''' when the form closes.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' Any exception while drawing is swallowed, so a failed paint leaves the background unpainted
    ''' rather than stopping the form.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

        Dim _Brush As Brush
        Try
            _Brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(_Brush, Me.ClientRectangle)
        Catch
        Finally
            ' _Brush stays Nothing if the brush constructor threw, so this guard keeps Finally
            ' from failing in turn.
            If Not _Brush Is Nothing Then
                _Brush.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the assembly folder. A value of "1" under the form's name means
    ''' maximized, and the Color1 and Color2 keys name the gradient colours.
    ''' </summary>
    Private Sub Configuraciones()
        Dim executing_assembly As System.Reflection.Assembly
        Dim file_name As String
        Dim path_file_name As String
        executing_assembly = System.Reflection.Assembly.GetExecutingAssembly
        file_name = executing_assembly.Location
        path_file_name = file_name
        path_file_name = IO.Path.GetDirectoryName(file_name)
        Dim ArchivoXML As New System.IO.FileInfo(path_file_name & "\ElriVo.xml")
        Dim dom As New Xml.XmlDocument()
        dom.Load(ArchivoXML.FullName)
        ' Only "add" nodes under configuration/Usuario are examined, and keys are matched exactly.
        ' A form with no matching entries keeps its current window state and colours.
        For Each aSetting As Xml.XmlNode In dom("configuration")("Usuario")
            If aSetting.Name = "add" Then
                If aSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If aSetting.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If aSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = LeerColor(aSetting.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If aSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = LeerColor(aSetting.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Updates only existing "add" entries whose key is the form name or the name plus
    ''' Color1/Color2. No entry is created when a key is absent.
    ''' </summary>
    Private Sub _Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Escribe el valor del control en el fichero xml de configuración
        Dim executing_assembly As System.Reflection.Assembly
        Dim file_name As String
        Dim path_file_name As String
        executing_assembly = System.Reflection.Assembly.GetExecutingAssembly
        file_name = executing_assembly.Location
        path_file_name = file_name
        path_file_name = IO.Path.GetDirectoryName(file_name)
        Dim ArchivoXML As New System.IO.FileInfo(path_file_name & "\ElriVo.xml")
        Dim dom As New Xml.XmlDocument()
        dom.Load(ArchivoXML.FullName)
        For Each aSetting As Xml.XmlNode In dom("configuration")("Usuario")
            If aSetting.Name = "add" Then
                If aSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only Maximized is stored as "1"; Normal and Minimized both store "0".
                    If Me.WindowState = FormWindowState.Maximized Then
                        aSetting.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        aSetting.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If aSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    aSetting.Attributes.GetNamedItem("value").Value = Color1
                End If
                If aSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    aSetting.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next

        ' The whole document is saved back, so entries belonging to other forms are rewritten
        ' unchanged.
        dom.Save(ArchivoXML.FullName)
    End Sub

    ''' <summary>
    ''' Walks only the direct children of elControl, without recursion. It attaches Salir to each
    ''' child and sets font and fore colour by the exact runtime type name, so a subclass with a
    ''' different name is left unstyled. Every size is the corresponding module value plus 0.25
    ''' points.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim funcionColor As New Global.Funcion.Funcion
        Dim TAMANO As Single
        TAMANO = CType(TAMANO1, Double) + 0.25
        Dim TAMANO11 As Single = CType(TAMANO2, Double) + 0.25
        Dim TAMANO111 As Single = CType(TAMANO3, Double) + 0.25
        Dim TAMANO1111 As Single = CType(TAMANO4, Double) + 0.25
        Dim l As Control
        For Each l In elControl.Controls
            AddHandler l.KeyPress, AddressOf Salir
            ' Text-entry style controls get the first size and CONCOLOR1. Labels and group boxes
            ' get the second size, check boxes the first size with CONCOLOR4, and buttons the
            ' third size.
            If l.GetType.Name = "TextBox" Or l.GetType.Name = "RadioButton" Or l.GetType.Name = "TxtConta" Or l.GetType.Name = "ComboBox" Or l.GetType.Name = "TxtMoneda" Or l.GetType.Name = "DataGrid" Then
                l.Font = New Font("Microsoft Sans Serif", TAMANO, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                l.ForeColor = Color.FromArgb(CInt(CType(funcionColor.ColorRed(CONCOLOR1), Byte)), CInt(CType(funcionColor.ColorGreen(CONCOLOR1), Byte)), CInt(CType(funcionColor.ColorBlue(CONCOLOR1), Byte)))
            End If
            If l.GetType.Name = "Label" Or l.GetType.Name = "GroupBox" Then
                l.Font = New Font("Microsoft Sans Serif", TAMANO11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                l.ForeColor = Color.FromArgb(CInt(CType(funcionColor.ColorRed(CONCOLOR2), Byte)), CInt(CType(funcionColor.ColorGreen(CONCOLOR2), Byte)), CInt(CType(funcionColor.ColorBlue(CONCOLOR2), Byte)))
            End If

            If l.GetType.Name = "CheckBox" Then
                l.Font = New Font("Microsoft Sans Serif", TAMANO, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                l.ForeColor = Color.FromArgb(CInt(CType(funcionColor.ColorRed(CONCOLOR4), Byte)), CInt(CType(funcionColor.ColorGreen(CONCOLOR4), Byte)), CInt(CType(funcionColor.ColorBlue(CONCOLOR4), Byte)))
            End If

            If l.GetType.Name = "Button" Then
                l.Font = New Font("Microsoft Sans Serif", TAMANO111, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                l.ForeColor = Color.FromArgb(CInt(CType(funcionColor.ColorRed(CONCOLOR3), Byte)), CInt(CType(funcionColor.ColorGreen(CONCOLOR3), Byte)), CInt(CType(funcionColor.ColorBlue(CONCOLOR3), Byte)))
            End If

        Next
    End Sub

    ''' <summary>
    ''' The string "0" means nothing to show; any other text raises an auto-hiding popup titled
    ''' ElriVo.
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

    Private Sub DebitosPlanilla_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.BindingContextChanged

    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Resets the running total to zero and clears the concept number and its description label.
    ''' txtConcepto.Tag keeps whatever code was chosen before.
    ''' </summary>
    Private Sub limpiar()
        TxtMoneda8.TxtMonedaBase = 0
        TxtMoneda8.Text = "0"
        txtConcepto.Text = ""
        Label2.Text = ""
    End Sub

    ''' <summary>
    ''' Must run before anything is written into TxtMoneda8 so the total is formatted with the
    ''' import decimal count; _Load calls it first for that reason.
    ''' </summary>
    Public Sub Texto()
        TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
    End Sub

    Public Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Texto()
        ' A grid with rows exists only after GenerarResultado ran on this instance and no cancel
        ' reset it. Because GenerarResultado stored a reference to dgDetalleView itself, this
        ' restores the same grid with its ticks and only reapplies the column styling.
        If DatagridResultado.RowCount <> 0 Then
            dgDetalleView = DatagridResultado
            MakeStyleDgView(columnasOcultas)
        Else
            limpiar()
            CargarDetalle()
        End If
    End Sub
    ''' <summary>
    ''' Accept path. It requires a concept, then for each provider in dtTotalPagado adds the saldos
    ''' of that provider's ticked rows to the provider's IMPORTE and refuses if the result exceeds
    ''' TOTAL. If dtTotalPagado has no rows, nothing is checked and the form accepts directly.
    ''' </summary>
    Private Sub cmdretencion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdretencion.Click

        If txtConcepto.Text.Trim = "" Then
            Mensaje("Ingrese un Concepto")
            txtConcepto.Focus()
            Return
        End If
        Dim row As DataRow
        For Each row In dtTotalPagado.Rows

            ' Works on a copy so the row filter below does not change the view shown in
            ' dgDetalleView.
            Dim dt As DataTable = DirectCast(dgDetalleView.DataSource, DataTable).Copy

            ' Numeric filter on the hidden CODPROVEEDOR column. For example, provider 12 gives
            ' "CODPROVEEDOR =12", and ToTable then keeps only that provider's rows.
            dt.DefaultView.RowFilter = "CODPROVEEDOR =" & row("CODPROVEEDOR")
            dt = dt.DefaultView.ToTable
            Dim tots As Decimal
            tots = 0
            For i As Integer = 0 To dt.Rows.Count - 1
                If dt.Rows(i)("Efectivo") = True Then
                    tots += CDec(dt.Rows(i)("Saldo"))
                End If
            Next

            ' Strictly greater, so reaching TOTAL exactly is allowed. Example: ticked saldos 300
            ' and 200 plus IMPORTE 100 give 600, which is over a TOTAL of 550 and is refused. With
            ' TOTAL 600 it passes.
            If tots + CDec(row("IMPORTE")) > row("TOTAL") Then
                Mensaje("El monto ingresado sobrepasa el monto de la planilla para el proveedor" + sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+APELLIDO", "PROVEEDOR", "CODPROVEEDOR", row("CODPROVEEDOR"), CStr(EmpCodigo)))
                ' Leaves without setting aceptado, which makes Agenda_FormClosing cancel a close
                ' that came through its save prompt.
                Exit Sub
            End If

        Next

        GenerarResultado()
        aceptado = True

        Me.Close()

    End Sub

    ''' <summary>
    ''' Exposes the grid's own DataTable, not a copy, and keeps a reference to the grid so a later
    ''' _Load on this instance can reuse it.
    ''' </summary>
    Public Sub GenerarResultado()

        dtResultado = dgDetalleView.DataSource
        DatagridResultado = dgDetalleView


    End Sub


    ''' <summary>
    ''' Builds a legacy DataGrid style for dgDetalle mapped to a table named "Planilla", the same
    ''' name as detPlanilla. The style's EFECTIVO column is editable, but dgDetalle itself is
    ''' read-only, so ticks there come from dgDetalle_MouseUp changing detPlanilla.
    ''' </summary>
    Private Sub MakeDataStyle()


        Dim tsNamePlanilla As New DataGridTableStyle
        tsNamePlanilla.MappingName = "Planilla"
        tsNamePlanilla.AlternatingBackColor = Color.LightGray
        tsNamePlanilla.AllowSorting = False
        tsNamePlanilla.ReadOnly = True


        Dim tbc1 As New DataGridTextBoxColumn
        tbc1.MappingName = "Lin"
        tbc1.HeaderText = "Nº"
        tbc1.Width = 40
        tsNamePlanilla.GridColumnStyles.Add(tbc1)

        tbc1 = New DataGridTextBoxColumn
        tbc1.MappingName = "NumCompra"
        tbc1.HeaderText = "Factura Nro."
        tbc1.Width = 180
        tsNamePlanilla.GridColumnStyles.Add(tbc1)

        tbc1 = New DataGridTextBoxColumn
        tbc1.MappingName = "Proveedor"
        tbc1.HeaderText = "Proveedor"
        tbc1.Width = 280
        tsNamePlanilla.GridColumnStyles.Add(tbc1)

        tbc1 = New DataGridTextBoxColumn
        tbc1.MappingName = "Cuota"
        tbc1.HeaderText = "Nro. Cuota"
        tbc1.Width = 75
        tsNamePlanilla.GridColumnStyles.Add(tbc1)


        tbc1 = New DataGridTextBoxColumn
        tbc1.MappingName = "Reten"
        tbc1.HeaderText = "% Reten."
        tbc1.Width = 75
        tsNamePlanilla.GridColumnStyles.Add(tbc1)


        tbc1 = New DataGridTextBoxColumn
        tbc1.MappingName = "ImporteCuota"
        tbc1.HeaderText = "Importe Cuota"
        tbc1.Width = 125
        tsNamePlanilla.GridColumnStyles.Add(tbc1)

        tbc1 = New DataGridTextBoxColumn
        tbc1.MappingName = "ImporteRetencion"
        tbc1.HeaderText = "Importe Retencion"
        tbc1.Width = 125
        tsNamePlanilla.GridColumnStyles.Add(tbc1)

        tbc1 = New DataGridTextBoxColumn
        tbc1.MappingName = "Total"
        tbc1.HeaderText = "Importe a Pagar"
        tbc1.Width = 125
        tsNamePlanilla.GridColumnStyles.Add(tbc1)

        Dim aa1 As New DataGridBoolColumn
        aa1.MappingName = "EFECTIVO"
        aa1.HeaderText = "Efectivo "
        aa1.Alignment = HorizontalAlignment.Center
        aa1.Width = 70
        aa1.ReadOnly = False
        tsNamePlanilla.GridColumnStyles.Add(aa1)


        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(tsNamePlanilla)


    End Sub
    Private Sub MakeDataStyleView()


    End Sub
    ''' <summary>
    ''' Reshapes the raw detail into the display table. Amounts become formatted strings, Efectivo
    ''' is the only Boolean column, and four integer key columns are added but listed for hiding.
    ''' </summary>
    Private Sub MakeTablePlanilla(ByVal dtPlanilla As DataTable)

        Dim dtp As New DataTable
        Dim ocultar As New ArrayList


        Dim dcp18 As New DataColumn("Nro. Compra", GetType(String))
        dtp.Columns.Add(dcp18)
        Dim dcp19 As New DataColumn("Cuota", GetType(String))
        dtp.Columns.Add(dcp19)

        Dim dcp20 As New DataColumn("ImporteCuota", GetType(String))
        dtp.Columns.Add(dcp20)

        Dim dcp21 As New DataColumn("ImporteRetencion", GetType(String))
        dtp.Columns.Add(dcp21)

        Dim dcp22 As New DataColumn("Proveedor", GetType(String))
        dtp.Columns.Add(dcp22)

        Dim dcp23 As New DataColumn("% Reten.", GetType(String))
        dtp.Columns.Add(dcp23)


        Dim dcp7 As New DataColumn("Nro. Orden", GetType(String))
        dtp.Columns.Add(dcp7)

        Dim dcp1 As New DataColumn("Saldo", GetType(String))
        dtp.Columns.Add(dcp1)

        Dim dcp2 As New DataColumn("Efectivo", GetType(Boolean))
        dtp.Columns.Add(dcp2)


        Dim dcp3 As New DataColumn("Modalidad de Pago", GetType(String))
        dtp.Columns.Add(dcp3)


        Dim dcp9 As New DataColumn("CODCOMPRA", GetType(Integer))
        ocultar.Add(dcp9.ColumnName)
        dtp.Columns.Add(dcp9)

        Dim dcp10 As New DataColumn("CODPROVEEDOR", GetType(Integer))
        ocultar.Add(dcp10.ColumnName)
        dtp.Columns.Add(dcp10)

        Dim dcp5 As New DataColumn("MODALIDADPAGO2", GetType(Integer))
        ocultar.Add(dcp5.ColumnName)
        dtp.Columns.Add(dcp5)


        Dim dcp11 As New DataColumn("NROORDEN", GetType(Integer))
        ocultar.Add(dcp11.ColumnName)
        dtp.Columns.Add(dcp11)

        Dim txtMon As New Global.TxtMoneda.TxtMoneda
        txtMon.TxtMonedaDecimales = CANDECIMALESIMPORTE

        'DETALLE 
        For Each row As DataRow In dtPlanilla.Rows
            Dim item As DataRow = dtp.NewRow
            item("Nro. Compra") = row("NUMCOMPRA")
            item("Cuota") = row("CUOTA")
            item.Item("CODCOMPRA") = row("CODCOMPRA")
            item("CODPROVEEDOR") = row("CODPROVEEDOR")
            txtMon.TextoSQL(row("IMPORTECUOTA"))
            item("ImporteCuota") = txtMon.Text
            txtMon.TextoSQL(row("IMPORTERETENCION"))
            item("ImporteRetencion") = txtMon.Text
            txtMon.TextoSQL(row("SALDO"))
            item("Saldo") = txtMon.Text
            item("Proveedor") = row("PROVEEDOR")
            item("% Reten.") = row("RETEN")
            item("Nro. Orden") = row("NROORDEN")
            item("Modalidad de Pago") = row("MODALIDADPAGO")
            item("MODALIDADPAGO2") = row("MODALIDADPAGO2")
            ' Every row starts unticked, so the running total begins at zero after a fresh load.
            item("Efectivo") = 0
            item("NROORDEN") = row("NROORDEN")

            dtp.Rows.Add(item)

        Next


        dgDetalleView.DataSource = dtp
        dgDetalleView.Refresh()
        dgDetalleView.ReadOnly = False

        MakeStyleDgView(ocultar)
        columnasOcultas = ocultar

    End Sub
    ''' <summary>
    ''' Makes every column read-only and unsortable, hides the named ones, and then reopens only the
    ''' column headed "Efectivo" for editing. This leaves the tick box as the one thing the user can
    ''' change.
    ''' </summary>
    Public Sub MakeStyleDgView(ByVal columnaOculta As ArrayList)

        For Each col As DataGridViewColumn In dgDetalleView.Columns
            col.ReadOnly = True
            col.SortMode = DataGridViewColumnSortMode.NotSortable
            If columnaOculta.Contains(col.HeaderText) Then
                col.Visible = False
            End If
            If col.HeaderText = "Efectivo" Then
                col.ReadOnly = False
            End If
        Next
        dgDetalleView.AllowUserToAddRows = False
        dgDetalleView.AllowUserToAddRows = False
        dgDetalleView.AllowUserToDeleteRows = False
        dgDetalleView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill


    End Sub
    ''' <summary>
    ''' The sheet key comes from Me.Tag through Val, so a Tag that is not numeric is read as 0.
    ''' </summary>
    Public Sub CargarDetalle()
        detPlanilla = New DataTable("Planilla")
        detPlanilla.Rows.Clear()

        detPlanilla = SentPlanilla.CargarDetalleTable2(Val(Me.Tag))

        MakeTablePlanilla(detPlanilla)


    End Sub

    ''' <summary>
    ''' Toggles EFECTIVO on the detPlanilla row under the pointer and mirrors the new state into
    ''' FlatCheckBox3. It then selects exactly the rows whose EFECTIVO is 1, so the selection always
    ''' reflects the ticks.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp

        Dim grid As DataGrid = CType(sender, DataGrid)
        Dim hti As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)

        If detPlanilla.Rows(hti.Row)("EFECTIVO") = 0 Then
            detPlanilla.Rows(hti.Row)("EFECTIVO") = 1
            FlatCheckBox3.Checked = True

        Else
            detPlanilla.Rows(hti.Row)("EFECTIVO") = 0
            FlatCheckBox3.Checked = False
        End If

        For i As Integer = 0 To detPlanilla.Rows.Count - 1
            If detPlanilla.Rows(i)("EFECTIVO") = 1 Then
                dgDetalle.Select(i)
            Else
                dgDetalle.UnSelect(i)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Ticks and selects every detPlanilla row, then checks FlatCheckBox1 and unchecks
    ''' FlatCheckBox2 so the "all" and "none" boxes agree with the data.
    ''' </summary>
    Private Sub habilitar_checkbox()

        Dim i As Integer
        i = 0
        While i <= detPlanilla.Rows.Count - 1
            detPlanilla.Rows(i)("EFECTIVO") = 1
            dgDetalle.Select(i)
            i += 1
        End While

        FlatCheckBox1.Checked = True
        FlatCheckBox2.Checked = False


    End Sub


    Private Sub dgDetalle_Navigate(ByVal sender As System.Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate
    End Sub

    ''' <summary>
    ''' Linear search by header text returning the first match. When nothing matches, Exit Function
    ''' returns the Integer default 0, which is the first column's index.
    ''' </summary>
    Public Function getIndex(ByVal dt As DataGridView, ByVal HeaderText As String) As Integer
        Dim i As Integer


        For i = 0 To dt.Columns.Count - 1
            If dt.Columns(i).HeaderText = HeaderText Then

                Return i
            End If
        Next
        Exit Function
    End Function

    ''' <summary>
    ''' Clears every tick when checked; the current cell is released first so no cell is being
    ''' edited while values are written. Total runs in both states, so unchecking only recomputes
    ''' the sum.
    ''' </summary>
    Private Sub FlatCheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox2.CheckedChanged
        If FlatCheckBox2.Checked = True Then

            dgDetalleView.CurrentCell = Nothing
            Dim i As Integer
            i = getIndex(dgDetalleView, "Efectivo")

            For Each row As DataGridViewRow In dgDetalleView.Rows
                row.Cells(i).Value = False
            Next
        End If
        Total()
    End Sub

    ''' <summary>
    ''' Ticks every row when checked. Unchecking does not clear the ticks, but Total still
    ''' recomputes.
    ''' </summary>
    Private Sub FlatCheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox1.CheckedChanged
        If FlatCheckBox1.Checked = True Then

            Dim i As Integer
            i = getIndex(dgDetalleView, "Efectivo")

            For Each row As DataGridViewRow In dgDetalleView.Rows
                row.Cells(i).Value = True
            Next

        End If
        Total()
    End Sub

    ''' <summary>
    ''' Sums Saldo over rows whose Efectivo cell is True. Example: saldos 100, 250 and 40 with the
    ''' first and third ticked give 140, which is written to TxtMoneda8 through TextoSQL.
    ''' </summary>
    Private Sub Total()
        Dim efectivo As Integer
        efectivo = getIndex(dgDetalleView, "Efectivo")
        Dim salgo As Integer
        salgo = getIndex(dgDetalleView, "Saldo")
        Dim suma As Decimal
        suma = 0

        For Each row As DataGridViewRow In dgDetalleView.Rows
            If row.Cells(efectivo).Value = True Then
                suma = suma + CDec(row.Cells(salgo).Value)
            End If
        Next
        TxtMoneda8.TextoSQL(suma)
    End Sub
    ''' <summary>
    ''' A clicked check box keeps its new value in edit state until the edit ends. The 10 ms timer
    ''' defers EndEdit and Total until after the mouse event finishes, so the sum sees the new tick.
    ''' </summary>
    Private Sub dgDetalleView_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgDetalleView.CellMouseUp

        Timer1.Interval = 10
        Timer1.Start()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped first so each click produces exactly one recalculation.
        Timer1.Stop()

        dgDetalleView.EndEdit()
        Total()
    End Sub

    Private Sub txtConcepto_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtConcepto.KeyPress
        Dim valor_ascii As Short
        valor_ascii = Asc(e.KeyChar)
        ' Enter moves focus to the accept button, which also raises Validated on the concept box.
        If valor_ascii = 13 Then
            cmdretencion.Focus()
        End If

        ' An asterisk opens the TIPOEGRESO lookup. On a non-zero pick, Tag holds the code, Text
        ' the number and Label2 the description. Marking the key handled keeps the asterisk out of
        ' the text.
        If valor_ascii = 42 Then
            Buscar_Tabla("TIPOEGRESO", "DESTIPOEGRESO", "CODTIPOEGRESO", "NUMTIPOEGRESO", "Buscar Concepto de Caja", "", "", "", "", "", "", "", "", "", "", "", "", False)
            If Val(MdBuscador.Campo_clave_tablas) <> 0 Then
                txtConcepto.Tag = MdBuscador.Campo_clave_tablas.Trim
                txtConcepto.Text = MdBuscador.Campo_numero_tablas.Trim
                Label2.Text = MdBuscador.Campo_descripcion_tablas.Trim
            End If
            e.Handled = True
        End If

        If valor_ascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtConcepto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConcepto.TextChanged

    End Sub

    ''' <summary>
    ''' The validation result goes straight to Mensaje, so a result of "0" shows nothing and any
    ''' other text is shown as a popup.
    ''' </summary>
    Private Sub txtConcepto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConcepto.Validated
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(Me.cmdretencion, Me.txtConcepto, Me.Label2, "CODTIPOEGRESO", "TIPOEGRESO", "DESTIPOEGRESO", "NUMTIPOEGRESO", EmpCodigo))
    End Sub


    ''' <summary>
    ''' Resetting DatagridResultado to an empty grid makes the next _Load on this instance reload
    ''' the detail instead of reusing ticks the user discarded.
    ''' </summary>
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        DatagridResultado = New DataGridView
        aceptado = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same popup settings as Mensajes; "0" again means no message.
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


    Private Sub Agenda_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The prompt appears only for a user close before a successful accept. Once
        ' cmdretencion_Click has set aceptado, the form closes without asking.
        If (e.CloseReason = CloseReason.UserClosing And aceptado = False) Then
            If MessageBox.Show("¿Desea guardar los cambios?", "", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' The accept path runs with no sender or event args; cmdretencion_Click does not
                ' read them. When it refuses (aceptado stays False) the close is cancelled.
                cmdretencion_Click(Nothing, Nothing)
                e.Cancel = Not aceptado
            End If
        End If

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub dgDetalleView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDetalleView.CellContentClick

    End Sub
End Class
