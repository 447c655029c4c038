<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeneracionRetenciones
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar una lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents FlatCheckBox3 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnProcesar As System.Windows.Forms.Button
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents txtProveedor As System.Windows.Forms.TextBox
    Friend WithEvents lblProveedor As System.Windows.Forms.Label
    Friend WithEvents dgRetenciones As System.Windows.Forms.DataGrid
    Friend WithEvents txtConcepto As System.Windows.Forms.TextBox
    Friend WithEvents txtRUCCI As System.Windows.Forms.TextBox
    Friend WithEvents txtResponsable As System.Windows.Forms.TextBox
    Friend WithEvents chkMarcarTodo As System.Windows.Forms.CheckBox
    Friend WithEvents lblTotalRegistros As System.Windows.Forms.Label
    Friend WithEvents lblRegistrosAProcesar As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda18 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda17 As TxtMoneda.TxtMoneda
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FechaHasta As Fecha.Fecha
    Friend WithEvents FechaDesde As Fecha.Fecha
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnProcesar = New System.Windows.Forms.Button
        Me.txtProveedor = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtConcepto = New System.Windows.Forms.TextBox
        Me.txtRUCCI = New System.Windows.Forms.TextBox
        Me.txtResponsable = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.dgRetenciones = New System.Windows.Forms.DataGrid
        Me.Label42 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.lblProveedor = New System.Windows.Forms.Label
        Me.chkMarcarTodo = New System.Windows.Forms.CheckBox
        Me.lblTotalRegistros = New System.Windows.Forms.Label
        Me.lblRegistrosAProcesar = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TxtMoneda18 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda17 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Fecha1 = New Fecha.Fecha
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.FechaHasta = New Fecha.Fecha
        Me.Label2 = New System.Windows.Forms.Label
        Me.FechaDesde = New Fecha.Fecha
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.dgRetenciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(832, 496)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 75
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 34
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'btnProcesar
        '
        Me.btnProcesar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProcesar.BackColor = System.Drawing.Color.Transparent
        Me.btnProcesar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnProcesar.ForeColor = System.Drawing.Color.SteelBlue
        Me.btnProcesar.Location = New System.Drawing.Point(648, 16)
        Me.btnProcesar.Name = "btnProcesar"
        Me.btnProcesar.Size = New System.Drawing.Size(96, 23)
        Me.btnProcesar.TabIndex = 6
        Me.btnProcesar.Text = "Procesar"
        Me.Tool.SetToolTip(Me.btnProcesar, "Genera las retenciones para los comprobantes marcados")
        '
        'txtProveedor
        '
        Me.txtProveedor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProveedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProveedor.Location = New System.Drawing.Point(112, 136)
        Me.txtProveedor.MaxLength = 25
        Me.txtProveedor.Name = "txtProveedor"
        Me.txtProveedor.Size = New System.Drawing.Size(120, 20)
        Me.txtProveedor.TabIndex = 1
        Me.txtProveedor.Text = "TEXTBOX10"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(48, 136)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(56, 16)
        Me.Label27.TabIndex = 9
        Me.Label27.Text = "Proveedor"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label34
        '
        Me.Label34.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(-40, 453)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(168, 24)
        Me.Label34.TabIndex = 383
        Me.Label34.Text = "Concepto"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConcepto
        '
        Me.txtConcepto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConcepto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConcepto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConcepto.Location = New System.Drawing.Point(136, 453)
        Me.txtConcepto.MaxLength = 60
        Me.txtConcepto.Name = "txtConcepto"
        Me.txtConcepto.Size = New System.Drawing.Size(624, 20)
        Me.txtConcepto.TabIndex = 3
        Me.txtConcepto.Text = "TEXTBOX9"
        '
        'txtRUCCI
        '
        Me.txtRUCCI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRUCCI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRUCCI.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRUCCI.Location = New System.Drawing.Point(488, 477)
        Me.txtRUCCI.MaxLength = 25
        Me.txtRUCCI.Name = "txtRUCCI"
        Me.txtRUCCI.Size = New System.Drawing.Size(272, 20)
        Me.txtRUCCI.TabIndex = 5
        Me.txtRUCCI.Text = "TEXTBOX14"
        '
        'txtResponsable
        '
        Me.txtResponsable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtResponsable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResponsable.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtResponsable.Location = New System.Drawing.Point(136, 477)
        Me.txtResponsable.MaxLength = 40
        Me.txtResponsable.Name = "txtResponsable"
        Me.txtResponsable.Size = New System.Drawing.Size(264, 20)
        Me.txtResponsable.TabIndex = 4
        Me.txtResponsable.Text = "TEXTBOX13"
        '
        'Label16
        '
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(328, 477)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(152, 23)
        Me.Label16.TabIndex = 366
        Me.Label16.Text = "RUC/C.I. Nº"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(-32, 477)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(160, 23)
        Me.Label15.TabIndex = 365
        Me.Label15.Text = "Responsable"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgRetenciones
        '
        Me.dgRetenciones.AllowSorting = False
        Me.dgRetenciones.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgRetenciones.BackgroundColor = System.Drawing.Color.White
        Me.dgRetenciones.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgRetenciones.CaptionBackColor = System.Drawing.Color.DarkSeaGreen
        Me.dgRetenciones.CaptionText = "Retenciones a generar"
        Me.dgRetenciones.DataMember = ""
        Me.dgRetenciones.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgRetenciones.Location = New System.Drawing.Point(16, 176)
        Me.dgRetenciones.Name = "dgRetenciones"
        Me.dgRetenciones.ReadOnly = True
        Me.dgRetenciones.RowHeadersVisible = False
        Me.dgRetenciones.RowHeaderWidth = 20
        Me.dgRetenciones.Size = New System.Drawing.Size(752, 272)
        Me.dgRetenciones.TabIndex = 2
        '
        'Label42
        '
        Me.Label42.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Location = New System.Drawing.Point(328, 477)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(152, 23)
        Me.Label42.TabIndex = 366
        Me.Label42.Text = "RUC/C.I. Nº"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(552, 397)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 74
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'lblProveedor
        '
        Me.lblProveedor.BackColor = System.Drawing.Color.Transparent
        Me.lblProveedor.Location = New System.Drawing.Point(240, 136)
        Me.lblProveedor.Name = "lblProveedor"
        Me.lblProveedor.Size = New System.Drawing.Size(440, 16)
        Me.lblProveedor.TabIndex = 384
        Me.lblProveedor.Text = "lblProveedor"
        Me.lblProveedor.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkMarcarTodo
        '
        Me.chkMarcarTodo.BackColor = System.Drawing.Color.Transparent
        Me.chkMarcarTodo.Checked = True
        Me.chkMarcarTodo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMarcarTodo.Location = New System.Drawing.Point(24, 160)
        Me.chkMarcarTodo.Name = "chkMarcarTodo"
        Me.chkMarcarTodo.Size = New System.Drawing.Size(104, 16)
        Me.chkMarcarTodo.TabIndex = 385
        Me.chkMarcarTodo.Text = "Marcar Todos"
        '
        'lblTotalRegistros
        '
        Me.lblTotalRegistros.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalRegistros.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalRegistros.Location = New System.Drawing.Point(648, 160)
        Me.lblTotalRegistros.Name = "lblTotalRegistros"
        Me.lblTotalRegistros.Size = New System.Drawing.Size(120, 16)
        Me.lblTotalRegistros.TabIndex = 386
        Me.lblTotalRegistros.Text = "Total Registros: 0"
        Me.lblTotalRegistros.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRegistrosAProcesar
        '
        Me.lblRegistrosAProcesar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRegistrosAProcesar.BackColor = System.Drawing.Color.Transparent
        Me.lblRegistrosAProcesar.Location = New System.Drawing.Point(440, 160)
        Me.lblRegistrosAProcesar.Name = "lblRegistrosAProcesar"
        Me.lblRegistrosAProcesar.Size = New System.Drawing.Size(152, 16)
        Me.lblRegistrosAProcesar.TabIndex = 387
        Me.lblRegistrosAProcesar.Text = "Registros a procesar: 0"
        Me.lblRegistrosAProcesar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox6.Location = New System.Drawing.Point(96, 16)
        Me.TextBox6.MaxLength = 5
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.TabIndex = 466
        Me.TextBox6.Text = "TEXTBOX6"
        '
        'TxtMoneda18
        '
        Me.TxtMoneda18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda18.Location = New System.Drawing.Point(336, 64)
        Me.TxtMoneda18.Name = "TxtMoneda18"
        Me.TxtMoneda18.TabIndex = 470
        Me.TxtMoneda18.Text = "TXTMONEDA18"
        Me.TxtMoneda18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda18.TxtMonedaBase = "0"
        Me.TxtMoneda18.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda17
        '
        Me.TxtMoneda17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda17.Location = New System.Drawing.Point(336, 88)
        Me.TxtMoneda17.Name = "TxtMoneda17"
        Me.TxtMoneda17.TabIndex = 471
        Me.TxtMoneda17.Text = "TXTMONEDA17"
        Me.TxtMoneda17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda17.TxtMonedaBase = "0"
        Me.TxtMoneda17.TxtMonedaDecimales = Nothing
        '
        'Fecha1
        '
        Me.Fecha1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha1.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Fecha1.Location = New System.Drawing.Point(96, 64)
        Me.Fecha1.MaxLength = 10
        Me.Fecha1.Name = "Fecha1"
        Me.Fecha1.TabIndex = 468
        Me.Fecha1.Text = "Fecha1"
        '
        'TextBox17
        '
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox17.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox17.Location = New System.Drawing.Point(96, 40)
        Me.TextBox17.MaxLength = 5
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.TabIndex = 467
        Me.TextBox17.Text = "TEXTBOX17"
        '
        'TextBox18
        '
        Me.TextBox18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox18.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox18.Location = New System.Drawing.Point(96, 88)
        Me.TextBox18.MaxLength = 5
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.TabIndex = 469
        Me.TextBox18.Text = "TEXTBOX18"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(0, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(88, 16)
        Me.Label33.TabIndex = 477
        Me.Label33.Text = "Sucursal"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(0, 40)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(88, 16)
        Me.Label38.TabIndex = 475
        Me.Label38.Text = "Comprobante"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(32, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 474
        Me.Label5.Text = "Fecha"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(256, 64)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(72, 16)
        Me.Label36.TabIndex = 472
        Me.Label36.Text = "Cotización1"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(24, 88)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(64, 16)
        Me.Label37.TabIndex = 465
        Me.Label37.Text = "Moneda"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(232, 88)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(96, 16)
        Me.Label35.TabIndex = 473
        Me.Label35.Text = "Cotización2"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Location = New System.Drawing.Point(208, 40)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(464, 20)
        Me.Label39.TabIndex = 476
        Me.Label39.Text = "Label39"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Location = New System.Drawing.Point(208, 16)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(464, 20)
        Me.Label43.TabIndex = 478
        Me.Label43.Text = "Label43"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.FechaHasta)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.FechaDesde)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnProcesar)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda18)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.Fecha1)
        Me.GroupBox1.Controls.Add(Me.TextBox17)
        Me.GroupBox1.Controls.Add(Me.TextBox18)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda17)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(752, 120)
        Me.GroupBox1.TabIndex = 479
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Datos generales"
        '
        'FechaHasta
        '
        Me.FechaHasta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FechaHasta.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.FechaHasta.Location = New System.Drawing.Point(640, 88)
        Me.FechaHasta.MaxLength = 10
        Me.FechaHasta.Name = "FechaHasta"
        Me.FechaHasta.TabIndex = 481
        Me.FechaHasta.Text = "FechaHasta"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(576, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 482
        Me.Label2.Text = "Hasta"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FechaDesde
        '
        Me.FechaDesde.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FechaDesde.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.FechaDesde.Location = New System.Drawing.Point(640, 64)
        Me.FechaDesde.MaxLength = 10
        Me.FechaDesde.Name = "FechaDesde"
        Me.FechaDesde.TabIndex = 479
        Me.FechaDesde.Text = "FechaDesde"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(576, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 480
        Me.Label1.Text = "Desde"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmGeneracionRetenciones
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(794, 507)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblRegistrosAProcesar)
        Me.Controls.Add(Me.lblTotalRegistros)
        Me.Controls.Add(Me.chkMarcarTodo)
        Me.Controls.Add(Me.lblProveedor)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.dgRetenciones)
        Me.Controls.Add(Me.txtConcepto)
        Me.Controls.Add(Me.txtProveedor)
        Me.Controls.Add(Me.txtRUCCI)
        Me.Controls.Add(Me.txtResponsable)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.Label16)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "frmGeneracionRetenciones"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generar retenciones por Proveedor"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgRetenciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
