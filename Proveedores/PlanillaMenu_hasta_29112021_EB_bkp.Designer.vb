Option Strict Off
Option Explicit On
Partial Public Class PlanillaMenu_hasta_29112021_EB_bkp
	Inherits System.Windows.Forms.Form
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlanillaMenu))
		Me.WinPopup1 = New WinPopup.WinPopup
		Me.Label15 = New System.Windows.Forms.Label
		Me.TxtMoneda8 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TxtMoneda9 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label14 = New System.Windows.Forms.Label
		Me.TxtMoneda7 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label13 = New System.Windows.Forms.Label
		Me.TxtMoneda6 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label9 = New System.Windows.Forms.Label
		Me.Fecha2 = New Fecha.Fecha
		Me.Linea5 = New System.Windows.Forms.Label
		Me.Linea3 = New System.Windows.Forms.Label
		Me.Linea4 = New System.Windows.Forms.Label
		Me.Linea6 = New System.Windows.Forms.Label
		Me.Linea1 = New System.Windows.Forms.Label
		Me.Linea2 = New System.Windows.Forms.Label
		Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TxtMoneda5 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TextBox9 = New System.Windows.Forms.TextBox
		Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TextBox3 = New System.Windows.Forms.TextBox
		Me.TextBox6 = New System.Windows.Forms.TextBox
		Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TextBox17 = New System.Windows.Forms.TextBox
		Me.TxtMoneda12 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
		Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.cmdGrabar = New System.Windows.Forms.Button
		Me.cmdModificar = New System.Windows.Forms.Button
		Me.cmdEliminar = New System.Windows.Forms.Button
		Me.cmdNuevo = New System.Windows.Forms.Button
		Me.cmdPrimero = New System.Windows.Forms.Button
		Me.cmdBuscar = New System.Windows.Forms.Button
		Me.cmdCancelar = New System.Windows.Forms.Button
		Me.cmdUltimo = New System.Windows.Forms.Button
		Me.cmdSiguiente = New System.Windows.Forms.Button
		Me.cmdAnterior = New System.Windows.Forms.Button
		Me.Label31 = New System.Windows.Forms.Label
		Me.Label20 = New System.Windows.Forms.Label
		Me.Label21 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Textbox4 = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Volcar2 = New System.Windows.Forms.PictureBox
		Me.Borrar2 = New System.Windows.Forms.PictureBox
		Me.Label32 = New System.Windows.Forms.Label
		Me.Label18 = New System.Windows.Forms.Label
		Me.dgDetalle = New System.Windows.Forms.DataGrid
		Me.txtFocus = New System.Windows.Forms.TextBox
		Me.TextBox1 = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
		Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.Label23 = New System.Windows.Forms.Label
		Me.Label22 = New System.Windows.Forms.Label
		Me.TextBox5 = New System.Windows.Forms.TextBox
		Me.Label19 = New System.Windows.Forms.Label
		Me.cmdaceptar = New System.Windows.Forms.Button
		Me.Label17 = New System.Windows.Forms.Label
		Me.TextBox2 = New System.Windows.Forms.TextBox
		Me.Label16 = New System.Windows.Forms.Label
		Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
		Me.LinkLabel4 = New System.Windows.Forms.LinkLabel
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.cmdActualiza = New System.Windows.Forms.Button
		Me.cmdretencion = New System.Windows.Forms.Button
		Me.Label43 = New System.Windows.Forms.Label
		Me.TextBox11 = New System.Windows.Forms.TextBox
		Me.Label42 = New System.Windows.Forms.Label
		Me.TextBox10 = New System.Windows.Forms.TextBox
		Me.Label41 = New System.Windows.Forms.Label
		Me.Label40 = New System.Windows.Forms.Label
		Me.CachedItaug11 = New CachedItaug1
		Me.Panel2.SuspendLayout()
		CType(Me.Volcar2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Borrar2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.SuspendLayout()
		'
		'WinPopup1
		'
		Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.WinPopup1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.WinPopup1.Location = New System.Drawing.Point(480, 480)
		Me.WinPopup1.Name = "WinPopup1"
		Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
		Me.WinPopup1.TabIndex = 632
		Me.WinPopup1.Visible = False
		Me.WinPopup1.WinPopupAutoHide = False
		Me.WinPopup1.WinPopupAutoShow = False
		Me.WinPopup1.WinPopupGosth = False
		Me.WinPopup1.WinPopupGosthSpeed = 25
		'
		'Label15
		'
		Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label15.BackColor = System.Drawing.Color.Transparent
		Me.Label15.Location = New System.Drawing.Point(488, 536)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(192, 23)
		Me.Label15.TabIndex = 641
		Me.Label15.Text = "Total Planilla"
		Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TxtMoneda8
		'
		Me.TxtMoneda8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtMoneda8.Location = New System.Drawing.Point(256, 560)
		Me.TxtMoneda8.Name = "TxtMoneda8"
		Me.TxtMoneda8.ReadOnly = True
		Me.TxtMoneda8.Size = New System.Drawing.Size(200, 20)
		Me.TxtMoneda8.TabIndex = 638
		Me.TxtMoneda8.Text = "TxtMoneda8"
		Me.TxtMoneda8.TxtMonedaBase = "0"
		Me.TxtMoneda8.TxtMonedaDecimales = Nothing
		'
		'TxtMoneda9
		'
		Me.TxtMoneda9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtMoneda9.Location = New System.Drawing.Point(488, 560)
		Me.TxtMoneda9.Name = "TxtMoneda9"
		Me.TxtMoneda9.ReadOnly = True
		Me.TxtMoneda9.Size = New System.Drawing.Size(200, 20)
		Me.TxtMoneda9.TabIndex = 640
		Me.TxtMoneda9.Text = "TxtMoneda9"
		Me.TxtMoneda9.TxtMonedaBase = "0"
		Me.TxtMoneda9.TxtMonedaDecimales = Nothing
		'
		'Label14
		'
		Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.Label14.BackColor = System.Drawing.Color.Transparent
		Me.Label14.Location = New System.Drawing.Point(256, 536)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(192, 23)
		Me.Label14.TabIndex = 639
		Me.Label14.Text = "Total Retención"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TxtMoneda7
		'
		Me.TxtMoneda7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda7.Location = New System.Drawing.Point(296, 216)
		Me.TxtMoneda7.Name = "TxtMoneda7"
		Me.TxtMoneda7.ReadOnly = True
		Me.TxtMoneda7.Size = New System.Drawing.Size(50, 20)
		Me.TxtMoneda7.TabIndex = 637
		Me.TxtMoneda7.Text = "TxtMoneda7"
		Me.TxtMoneda7.TxtMonedaBase = "0"
		Me.TxtMoneda7.TxtMonedaDecimales = Nothing
		Me.TxtMoneda7.Visible = False
		'
		'Label13
		'
		Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label13.BackColor = System.Drawing.Color.Transparent
		Me.Label13.Location = New System.Drawing.Point(296, 192)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(48, 20)
		Me.Label13.TabIndex = 636
		Me.Label13.Text = "% Ret."
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label13.Visible = False
		'
		'TxtMoneda6
		'
		Me.TxtMoneda6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda6.Location = New System.Drawing.Point(456, 216)
		Me.TxtMoneda6.Name = "TxtMoneda6"
		Me.TxtMoneda6.Size = New System.Drawing.Size(120, 20)
		Me.TxtMoneda6.TabIndex = 635
		Me.TxtMoneda6.Text = "TxtMoneda6"
		Me.TxtMoneda6.TxtMonedaBase = "0"
		Me.TxtMoneda6.TxtMonedaDecimales = Nothing
		Me.TxtMoneda6.Visible = False
		'
		'Label9
		'
		Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label9.BackColor = System.Drawing.Color.Transparent
		Me.Label9.Location = New System.Drawing.Point(464, 192)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(128, 20)
		Me.Label9.TabIndex = 634
		Me.Label9.Text = "Importe Retención"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label9.Visible = False
		'
		'Fecha2
		'
		Me.Fecha2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Fecha2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Fecha2.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
		Me.Fecha2.Location = New System.Drawing.Point(528, 72)
		Me.Fecha2.MaxLength = 10
		Me.Fecha2.Name = "Fecha2"
		Me.Fecha2.Size = New System.Drawing.Size(100, 20)
		Me.Fecha2.TabIndex = 633
		Me.Fecha2.Text = "Fecha2"
		'
		'Linea5
		'
		Me.Linea5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea5.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea5.Location = New System.Drawing.Point(218, 240)
		Me.Linea5.Name = "Linea5"
		Me.Linea5.Size = New System.Drawing.Size(43, 42)
		Me.Linea5.TabIndex = 630
		Me.Linea5.Visible = False
		'
		'Linea3
		'
		Me.Linea3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea3.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea3.Location = New System.Drawing.Point(58, 240)
		Me.Linea3.Name = "Linea3"
		Me.Linea3.Size = New System.Drawing.Size(43, 42)
		Me.Linea3.TabIndex = 629
		Me.Linea3.Visible = False
		'
		'Linea4
		'
		Me.Linea4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea4.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea4.Cursor = System.Windows.Forms.Cursors.SizeNWSE
		Me.Linea4.Location = New System.Drawing.Point(138, 240)
		Me.Linea4.Name = "Linea4"
		Me.Linea4.Size = New System.Drawing.Size(43, 42)
		Me.Linea4.TabIndex = 628
		'
		'Linea6
		'
		Me.Linea6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea6.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea6.Location = New System.Drawing.Point(98, 240)
		Me.Linea6.Name = "Linea6"
		Me.Linea6.Size = New System.Drawing.Size(43, 42)
		Me.Linea6.TabIndex = 627
		Me.Linea6.Visible = False
		'
		'Linea1
		'
		Me.Linea1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea1.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea1.Location = New System.Drawing.Point(178, 240)
		Me.Linea1.Name = "Linea1"
		Me.Linea1.Size = New System.Drawing.Size(43, 42)
		Me.Linea1.TabIndex = 626
		Me.Linea1.Visible = False
		'
		'Linea2
		'
		Me.Linea2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea2.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea2.Location = New System.Drawing.Point(18, 240)
		Me.Linea2.Name = "Linea2"
		Me.Linea2.Size = New System.Drawing.Size(43, 42)
		Me.Linea2.TabIndex = 631
		Me.Linea2.Visible = False
		'
		'TxtMoneda3
		'
		Me.TxtMoneda3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda3.Location = New System.Drawing.Point(256, 216)
		Me.TxtMoneda3.Name = "TxtMoneda3"
		Me.TxtMoneda3.Size = New System.Drawing.Size(40, 20)
		Me.TxtMoneda3.TabIndex = 605
		Me.TxtMoneda3.Text = "TxtMoneda3"
		Me.TxtMoneda3.TxtMonedaBase = "0"
		Me.TxtMoneda3.TxtMonedaDecimales = Nothing
		Me.TxtMoneda3.Visible = False
		'
		'TxtMoneda5
		'
		Me.TxtMoneda5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda5.Location = New System.Drawing.Point(576, 216)
		Me.TxtMoneda5.Name = "TxtMoneda5"
		Me.TxtMoneda5.ReadOnly = True
		Me.TxtMoneda5.Size = New System.Drawing.Size(112, 20)
		Me.TxtMoneda5.TabIndex = 608
		Me.TxtMoneda5.Text = "TxtMoneda5"
		Me.TxtMoneda5.TxtMonedaBase = "0"
		Me.TxtMoneda5.TxtMonedaDecimales = Nothing
		Me.TxtMoneda5.Visible = False
		'
		'TxtMoneda4
		'
		Me.TxtMoneda4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda4.Location = New System.Drawing.Point(344, 216)
		Me.TxtMoneda4.Name = "TxtMoneda4"
		Me.TxtMoneda4.ReadOnly = True
		Me.TxtMoneda4.Size = New System.Drawing.Size(112, 20)
		Me.TxtMoneda4.TabIndex = 607
		Me.TxtMoneda4.Text = "TxtMoneda4"
		Me.TxtMoneda4.TxtMonedaBase = "0"
		Me.TxtMoneda4.TxtMonedaDecimales = Nothing
		Me.TxtMoneda4.Visible = False
		'
		'TextBox9
		'
		Me.TextBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox9.Location = New System.Drawing.Point(16, 216)
		Me.TextBox9.Name = "TextBox9"
		Me.TextBox9.Size = New System.Drawing.Size(104, 20)
		Me.TextBox9.TabIndex = 604
		Me.TextBox9.Text = "TEXTBOX9"
		Me.TextBox9.Visible = False
		'
		'TxtMoneda2
		'
		Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda2.Location = New System.Drawing.Point(208, 152)
		Me.TxtMoneda2.MaxLength = 9
		Me.TxtMoneda2.Name = "TxtMoneda2"
		Me.TxtMoneda2.Size = New System.Drawing.Size(100, 20)
		Me.TxtMoneda2.TabIndex = 602
		Me.TxtMoneda2.Text = "TxtMoneda2"
		Me.TxtMoneda2.TxtMonedaBase = "0"
		Me.TxtMoneda2.TxtMonedaDecimales = Nothing
		'
		'TextBox3
		'
		Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox3.Location = New System.Drawing.Point(208, 48)
		Me.TextBox3.MaxLength = 5
		Me.TextBox3.Name = "TextBox3"
		Me.TextBox3.Size = New System.Drawing.Size(72, 20)
		Me.TextBox3.TabIndex = 596
		Me.TextBox3.Text = "TEXTBOX3"
		'
		'TextBox6
		'
		Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox6.Location = New System.Drawing.Point(208, 104)
		Me.TextBox6.MaxLength = 5
		Me.TextBox6.Name = "TextBox6"
		Me.TextBox6.Size = New System.Drawing.Size(72, 20)
		Me.TextBox6.TabIndex = 599
		Me.TextBox6.Text = "TEXTBOX6"
		'
		'TxtMoneda1
		'
		Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda1.Location = New System.Drawing.Point(208, 128)
		Me.TxtMoneda1.MaxLength = 9
		Me.TxtMoneda1.Name = "TxtMoneda1"
		Me.TxtMoneda1.Size = New System.Drawing.Size(100, 20)
		Me.TxtMoneda1.TabIndex = 601
		Me.TxtMoneda1.Text = "TxtMoneda1"
		Me.TxtMoneda1.TxtMonedaBase = "0"
		Me.TxtMoneda1.TxtMonedaDecimales = Nothing
		'
		'TextBox17
		'
		Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox17.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox17.Location = New System.Drawing.Point(208, 25)
		Me.TextBox17.MaxLength = 5
		Me.TextBox17.Name = "TextBox17"
		Me.TextBox17.Size = New System.Drawing.Size(72, 20)
		Me.TextBox17.TabIndex = 593
		Me.TextBox17.Text = "TEXTBOX17"
		'
		'TxtMoneda12
		'
		Me.TxtMoneda12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtMoneda12.Location = New System.Drawing.Point(16, 560)
		Me.TxtMoneda12.Name = "TxtMoneda12"
		Me.TxtMoneda12.ReadOnly = True
		Me.TxtMoneda12.Size = New System.Drawing.Size(200, 20)
		Me.TxtMoneda12.TabIndex = 618
		Me.TxtMoneda12.Text = "TxtMoneda12"
		Me.TxtMoneda12.TxtMonedaBase = "0"
		Me.TxtMoneda12.TxtMonedaDecimales = Nothing
		'
		'Label12
		'
		Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label12.BackColor = System.Drawing.Color.Transparent
		Me.Label12.Location = New System.Drawing.Point(592, 192)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(128, 20)
		Me.Label12.TabIndex = 624
		Me.Label12.Text = "Saldo"
		Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label12.Visible = False
		'
		'Label11
		'
		Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label11.BackColor = System.Drawing.Color.Transparent
		Me.Label11.Location = New System.Drawing.Point(344, 192)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(120, 20)
		Me.Label11.TabIndex = 617
		Me.Label11.Text = "Importe Cuota"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label11.Visible = False
		'
		'Label10
		'
		Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label10.BackColor = System.Drawing.Color.Transparent
		Me.Label10.Location = New System.Drawing.Point(256, 192)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(40, 20)
		Me.Label10.TabIndex = 616
		Me.Label10.Text = "Nro. Cuota"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label10.Visible = False
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Location = New System.Drawing.Point(16, 192)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(216, 20)
		Me.Label8.TabIndex = 615
		Me.Label8.Text = "Factura Compra Nro."
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label8.Visible = False
		'
		'TopLeftColor
		'
		Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
		Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
		Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
		Me.TopLeftColor.Name = "TopLeftColor"
		Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
		Me.TopLeftColor.TabIndex = 592
		Me.TopLeftColor.Text = "ColorPicker1"
		Me.TopLeftColor.TextDisplayed = False
		'
		'BottomRightColor
		'
		Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
		Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.BottomRightColor.Location = New System.Drawing.Point(709, 579)
		Me.BottomRightColor.Name = "BottomRightColor"
		Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
		Me.BottomRightColor.TabIndex = 590
		Me.BottomRightColor.Text = "ColorPicker1"
		Me.BottomRightColor.TextDisplayed = False
		'
		'Panel2
		'
		Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Panel2.BackColor = System.Drawing.Color.Transparent
		Me.Panel2.Controls.Add(Me.cmdGrabar)
		Me.Panel2.Controls.Add(Me.cmdModificar)
		Me.Panel2.Controls.Add(Me.cmdEliminar)
		Me.Panel2.Controls.Add(Me.cmdNuevo)
		Me.Panel2.Controls.Add(Me.cmdPrimero)
		Me.Panel2.Controls.Add(Me.cmdBuscar)
		Me.Panel2.Controls.Add(Me.cmdCancelar)
		Me.Panel2.Controls.Add(Me.cmdUltimo)
		Me.Panel2.Controls.Add(Me.cmdSiguiente)
		Me.Panel2.Controls.Add(Me.cmdAnterior)
		Me.Panel2.Location = New System.Drawing.Point(640, 16)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(72, 171)
		Me.Panel2.TabIndex = 589
		'
		'cmdGrabar
		'
		Me.cmdGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
		Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdGrabar.Image = CType(resources.GetObject("cmdGrabar.Image"), System.Drawing.Image)
		Me.cmdGrabar.Location = New System.Drawing.Point(3, 68)
		Me.cmdGrabar.Name = "cmdGrabar"
		Me.cmdGrabar.Size = New System.Drawing.Size(35, 35)
		Me.cmdGrabar.TabIndex = 2
		Me.cmdGrabar.Tag = ""
		Me.ToolTip1.SetToolTip(Me.cmdGrabar, "Grabar el Comprobante")
		Me.cmdGrabar.UseVisualStyleBackColor = False
		'
		'cmdModificar
		'
		Me.cmdModificar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdModificar.BackColor = System.Drawing.Color.Transparent
		Me.cmdModificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdModificar.Image = CType(resources.GetObject("cmdModificar.Image"), System.Drawing.Image)
		Me.cmdModificar.Location = New System.Drawing.Point(3, 38)
		Me.cmdModificar.Name = "cmdModificar"
		Me.cmdModificar.Size = New System.Drawing.Size(35, 35)
		Me.cmdModificar.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.cmdModificar, "Modificar un Comprobante")
		Me.cmdModificar.UseVisualStyleBackColor = False
		'
		'cmdEliminar
		'
		Me.cmdEliminar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdEliminar.BackColor = System.Drawing.Color.Transparent
		Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdEliminar.Image = CType(resources.GetObject("cmdEliminar.Image"), System.Drawing.Image)
		Me.cmdEliminar.Location = New System.Drawing.Point(3, 132)
		Me.cmdEliminar.Name = "cmdEliminar"
		Me.cmdEliminar.Size = New System.Drawing.Size(35, 35)
		Me.cmdEliminar.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.cmdEliminar, "Eliminar un Comprobante")
		Me.cmdEliminar.UseVisualStyleBackColor = False
		'
		'cmdNuevo
		'
		Me.cmdNuevo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
		Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdNuevo.Image = CType(resources.GetObject("cmdNuevo.Image"), System.Drawing.Image)
		Me.cmdNuevo.Location = New System.Drawing.Point(3, 4)
		Me.cmdNuevo.Name = "cmdNuevo"
		Me.cmdNuevo.Size = New System.Drawing.Size(35, 35)
		Me.cmdNuevo.TabIndex = 0
		Me.ToolTip1.SetToolTip(Me.cmdNuevo, "Crear un nuevo Comprobante")
		Me.cmdNuevo.UseVisualStyleBackColor = False
		'
		'cmdPrimero
		'
		Me.cmdPrimero.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdPrimero.BackColor = System.Drawing.Color.Transparent
		Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdPrimero.Location = New System.Drawing.Point(35, 4)
		Me.cmdPrimero.Name = "cmdPrimero"
		Me.cmdPrimero.Size = New System.Drawing.Size(35, 35)
		Me.cmdPrimero.TabIndex = 5
		Me.cmdPrimero.Text = "<<"
		Me.ToolTip1.SetToolTip(Me.cmdPrimero, "Ir al primer registro")
		Me.cmdPrimero.UseVisualStyleBackColor = False
		'
		'cmdBuscar
		'
		Me.cmdBuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdBuscar.BackColor = System.Drawing.Color.Transparent
		Me.cmdBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdBuscar.Image = CType(resources.GetObject("cmdBuscar.Image"), System.Drawing.Image)
		Me.cmdBuscar.Location = New System.Drawing.Point(35, 132)
		Me.cmdBuscar.Name = "cmdBuscar"
		Me.cmdBuscar.Size = New System.Drawing.Size(35, 35)
		Me.cmdBuscar.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.cmdBuscar, "Buscar Comprobante")
		Me.cmdBuscar.UseVisualStyleBackColor = False
		'
		'cmdCancelar
		'
		Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
		Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
		Me.cmdCancelar.Location = New System.Drawing.Point(3, 100)
		Me.cmdCancelar.Name = "cmdCancelar"
		Me.cmdCancelar.Size = New System.Drawing.Size(35, 35)
		Me.cmdCancelar.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.cmdCancelar, "Cancelar la acción actual")
		Me.cmdCancelar.UseVisualStyleBackColor = False
		'
		'cmdUltimo
		'
		Me.cmdUltimo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdUltimo.BackColor = System.Drawing.Color.Transparent
		Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdUltimo.Location = New System.Drawing.Point(35, 100)
		Me.cmdUltimo.Name = "cmdUltimo"
		Me.cmdUltimo.Size = New System.Drawing.Size(35, 35)
		Me.cmdUltimo.TabIndex = 8
		Me.cmdUltimo.Text = ">>"
		Me.ToolTip1.SetToolTip(Me.cmdUltimo, "Ir al últmo registro")
		Me.cmdUltimo.UseVisualStyleBackColor = False
		'
		'cmdSiguiente
		'
		Me.cmdSiguiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSiguiente.BackColor = System.Drawing.Color.Transparent
		Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdSiguiente.Location = New System.Drawing.Point(35, 68)
		Me.cmdSiguiente.Name = "cmdSiguiente"
		Me.cmdSiguiente.Size = New System.Drawing.Size(35, 35)
		Me.cmdSiguiente.TabIndex = 7
		Me.cmdSiguiente.Text = ">"
		Me.ToolTip1.SetToolTip(Me.cmdSiguiente, "Ir al registro siguiente")
		Me.cmdSiguiente.UseVisualStyleBackColor = False
		'
		'cmdAnterior
		'
		Me.cmdAnterior.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdAnterior.BackColor = System.Drawing.Color.Transparent
		Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdAnterior.Location = New System.Drawing.Point(35, 36)
		Me.cmdAnterior.Name = "cmdAnterior"
		Me.cmdAnterior.Size = New System.Drawing.Size(35, 35)
		Me.cmdAnterior.TabIndex = 6
		Me.cmdAnterior.Text = "<"
		Me.ToolTip1.SetToolTip(Me.cmdAnterior, "Ir al registro anterior")
		Me.cmdAnterior.UseVisualStyleBackColor = False
		'
		'Label31
		'
		Me.Label31.BackColor = System.Drawing.Color.Transparent
		Me.Label31.Location = New System.Drawing.Point(296, 24)
		Me.Label31.Name = "Label31"
		Me.Label31.Size = New System.Drawing.Size(408, 23)
		Me.Label31.TabIndex = 623
		Me.Label31.Text = "Label31"
		Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.Color.Transparent
		Me.Label20.Location = New System.Drawing.Point(296, 48)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(384, 23)
		Me.Label20.TabIndex = 611
		Me.Label20.Text = "Label20"
		Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.Color.Transparent
		Me.Label21.Location = New System.Drawing.Point(296, 104)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(384, 23)
		Me.Label21.TabIndex = 609
		Me.Label21.Text = "Label21"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(8, 48)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(192, 23)
		Me.Label2.TabIndex = 591
		Me.Label2.Text = "tipo comprobante"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.Location = New System.Drawing.Point(8, 72)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(192, 23)
		Me.Label3.TabIndex = 594
		Me.Label3.Text = "numero"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label4
		'
		Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Location = New System.Drawing.Point(392, 72)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(128, 23)
		Me.Label4.TabIndex = 598
		Me.Label4.Text = "fecha"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Location = New System.Drawing.Point(8, 104)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(192, 23)
		Me.Label5.TabIndex = 600
		Me.Label5.Text = "moneda"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Location = New System.Drawing.Point(8, 128)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(192, 23)
		Me.Label6.TabIndex = 603
		Me.Label6.Text = "Label6"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Location = New System.Drawing.Point(64, 152)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(136, 23)
		Me.Label7.TabIndex = 606
		Me.Label7.Text = "Label7"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Textbox4
		'
		Me.Textbox4.BackColor = System.Drawing.Color.White
		Me.Textbox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Textbox4.ForeColor = System.Drawing.Color.IndianRed
		Me.Textbox4.Location = New System.Drawing.Point(208, 72)
		Me.Textbox4.Name = "Textbox4"
		Me.Textbox4.Size = New System.Drawing.Size(168, 24)
		Me.Textbox4.TabIndex = 625
		Me.Textbox4.Text = "Label13"
		Me.Textbox4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Volcar2
		'
		Me.Volcar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Volcar2.BackColor = System.Drawing.Color.WhiteSmoke
		Me.Volcar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Volcar2.Image = CType(resources.GetObject("Volcar2.Image"), System.Drawing.Image)
		Me.Volcar2.Location = New System.Drawing.Point(687, 216)
		Me.Volcar2.Name = "Volcar2"
		Me.Volcar2.Size = New System.Drawing.Size(25, 25)
		Me.Volcar2.TabIndex = 613
		Me.Volcar2.TabStop = False
		Me.ToolTip1.SetToolTip(Me.Volcar2, "Agregar detalle")
		'
		'Borrar2
		'
		Me.Borrar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Borrar2.BackColor = System.Drawing.Color.WhiteSmoke
		Me.Borrar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Borrar2.Image = CType(resources.GetObject("Borrar2.Image"), System.Drawing.Image)
		Me.Borrar2.Location = New System.Drawing.Point(687, 240)
		Me.Borrar2.Name = "Borrar2"
		Me.Borrar2.Size = New System.Drawing.Size(25, 25)
		Me.Borrar2.TabIndex = 614
		Me.Borrar2.TabStop = False
		Me.ToolTip1.SetToolTip(Me.Borrar2, "Eliminar Detalle")
		'
		'Label32
		'
		Me.Label32.BackColor = System.Drawing.Color.Transparent
		Me.Label32.Location = New System.Drawing.Point(8, 24)
		Me.Label32.Name = "Label32"
		Me.Label32.Size = New System.Drawing.Size(192, 23)
		Me.Label32.TabIndex = 622
		Me.Label32.Text = "Sucursal"
		Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label18
		'
		Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label18.BackColor = System.Drawing.Color.Transparent
		Me.Label18.Location = New System.Drawing.Point(16, 536)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(200, 23)
		Me.Label18.TabIndex = 620
		Me.Label18.Text = "Total Factura"
		Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'dgDetalle
		'
		Me.dgDetalle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dgDetalle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.dgDetalle.DataMember = ""
		Me.dgDetalle.FlatMode = True
		Me.dgDetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dgDetalle.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.dgDetalle.Location = New System.Drawing.Point(16, 216)
		Me.dgDetalle.Name = "dgDetalle"
		Me.dgDetalle.Size = New System.Drawing.Size(670, 288)
		Me.dgDetalle.TabIndex = 597
		'
		'txtFocus
		'
		Me.txtFocus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtFocus.Location = New System.Drawing.Point(262, 236)
		Me.txtFocus.Name = "txtFocus"
		Me.txtFocus.Size = New System.Drawing.Size(152, 20)
		Me.txtFocus.TabIndex = 612
		Me.txtFocus.Text = "txtFocus"
		'
		'TextBox1
		'
		Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox1.Location = New System.Drawing.Point(120, 216)
		Me.TextBox1.Name = "TextBox1"
		Me.TextBox1.Size = New System.Drawing.Size(136, 20)
		Me.TextBox1.TabIndex = 642
		Me.TextBox1.Text = "TextBox1"
		Me.TextBox1.Visible = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(120, 192)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(136, 20)
		Me.Label1.TabIndex = 643
		Me.Label1.Text = "Proveedor"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label1.Visible = False
		'
		'LinkLabel1
		'
		Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
		Me.LinkLabel1.Location = New System.Drawing.Point(530, 150)
		Me.LinkLabel1.Name = "LinkLabel1"
		Me.LinkLabel1.Size = New System.Drawing.Size(104, 23)
		Me.LinkLabel1.TabIndex = 644
		Me.LinkLabel1.TabStop = True
		Me.LinkLabel1.Text = "Imprimir Planilla"
		Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LinkLabel2
		'
		Me.LinkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
		Me.LinkLabel2.Location = New System.Drawing.Point(522, 172)
		Me.LinkLabel2.Name = "LinkLabel2"
		Me.LinkLabel2.Size = New System.Drawing.Size(112, 23)
		Me.LinkLabel2.TabIndex = 645
		Me.LinkLabel2.TabStop = True
		Me.LinkLabel2.Text = "Imprimir Orden Pago"
		Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Panel1
		'
		Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Panel1.BackColor = System.Drawing.Color.Transparent
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Panel1.Controls.Add(Me.Label23)
		Me.Panel1.Controls.Add(Me.Label22)
		Me.Panel1.Controls.Add(Me.TextBox5)
		Me.Panel1.Controls.Add(Me.Label19)
		Me.Panel1.Controls.Add(Me.cmdaceptar)
		Me.Panel1.Controls.Add(Me.Label17)
		Me.Panel1.Controls.Add(Me.TextBox2)
		Me.Panel1.Controls.Add(Me.Label16)
		Me.Panel1.Location = New System.Drawing.Point(156, 240)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(521, 162)
		Me.Panel1.TabIndex = 646
		'
		'Label23
		'
		Me.Label23.BackColor = System.Drawing.Color.Transparent
		Me.Label23.Location = New System.Drawing.Point(16, 48)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(80, 23)
		Me.Label23.TabIndex = 617
		Me.Label23.Text = "23 - Proveedor"
		Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label22
		'
		Me.Label22.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label22.BackColor = System.Drawing.Color.Transparent
		Me.Label22.Location = New System.Drawing.Point(184, 48)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(369, 23)
		Me.Label22.TabIndex = 616
		Me.Label22.Text = "Label22"
		Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TextBox5
		'
		Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox5.Location = New System.Drawing.Point(104, 48)
		Me.TextBox5.MaxLength = 15
		Me.TextBox5.Name = "TextBox5"
		Me.TextBox5.Size = New System.Drawing.Size(72, 20)
		Me.TextBox5.TabIndex = 615
		Me.TextBox5.Text = "TEXTBOX5"
		'
		'Label19
		'
		Me.Label19.BackColor = System.Drawing.Color.Transparent
		Me.Label19.Location = New System.Drawing.Point(3, 7)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(513, 32)
		Me.Label19.TabIndex = 614
		Me.Label19.Text = "Label19"
		Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdaceptar
		'
		Me.cmdaceptar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdaceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdaceptar.Location = New System.Drawing.Point(16, 112)
		Me.cmdaceptar.Name = "cmdaceptar"
		Me.cmdaceptar.Size = New System.Drawing.Size(497, 24)
		Me.cmdaceptar.TabIndex = 613
		Me.cmdaceptar.Text = "&Aceptar"
		'
		'Label17
		'
		Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label17.BackColor = System.Drawing.Color.Transparent
		Me.Label17.Location = New System.Drawing.Point(184, 72)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(369, 23)
		Me.Label17.TabIndex = 610
		Me.Label17.Text = "Label17"
		Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TextBox2
		'
		Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox2.Location = New System.Drawing.Point(104, 72)
		Me.TextBox2.MaxLength = 15
		Me.TextBox2.Name = "TextBox2"
		Me.TextBox2.Size = New System.Drawing.Size(72, 20)
		Me.TextBox2.TabIndex = 601
		Me.TextBox2.Text = "TEXTBOX2"
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.Color.Transparent
		Me.Label16.Location = New System.Drawing.Point(16, 72)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(80, 23)
		Me.Label16.TabIndex = 602
		Me.Label16.Text = "16 - Proveedor"
		Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LinkLabel3
		'
		Me.LinkLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LinkLabel3.BackColor = System.Drawing.Color.Transparent
		Me.LinkLabel3.Location = New System.Drawing.Point(538, 104)
		Me.LinkLabel3.Name = "LinkLabel3"
		Me.LinkLabel3.Size = New System.Drawing.Size(96, 23)
		Me.LinkLabel3.TabIndex = 647
		Me.LinkLabel3.TabStop = True
		Me.LinkLabel3.Text = "Imprimir Cheques"
		Me.LinkLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LinkLabel4
		'
		Me.LinkLabel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LinkLabel4.BackColor = System.Drawing.Color.Transparent
		Me.LinkLabel4.Location = New System.Drawing.Point(514, 128)
		Me.LinkLabel4.Name = "LinkLabel4"
		Me.LinkLabel4.Size = New System.Drawing.Size(120, 23)
		Me.LinkLabel4.TabIndex = 648
		Me.LinkLabel4.TabStop = True
		Me.LinkLabel4.Text = "Imprimir Retención"
		Me.LinkLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Panel3
		'
		Me.Panel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Panel3.BackColor = System.Drawing.Color.Transparent
		Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Panel3.Controls.Add(Me.cmdActualiza)
		Me.Panel3.Controls.Add(Me.cmdretencion)
		Me.Panel3.Controls.Add(Me.Label43)
		Me.Panel3.Controls.Add(Me.TextBox11)
		Me.Panel3.Controls.Add(Me.Label42)
		Me.Panel3.Controls.Add(Me.TextBox10)
		Me.Panel3.Controls.Add(Me.Label41)
		Me.Panel3.Controls.Add(Me.Label40)
		Me.Panel3.Location = New System.Drawing.Point(123, 258)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(504, 200)
		Me.Panel3.TabIndex = 649
		'
		'cmdActualiza
		'
		Me.cmdActualiza.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdActualiza.BackColor = System.Drawing.Color.Transparent
		Me.cmdActualiza.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdActualiza.ForeColor = System.Drawing.Color.SteelBlue
		Me.cmdActualiza.Location = New System.Drawing.Point(32, 160)
		Me.cmdActualiza.Name = "cmdActualiza"
		Me.cmdActualiza.Size = New System.Drawing.Size(224, 23)
		Me.cmdActualiza.TabIndex = 502
		Me.cmdActualiza.Text = "Imprimir"
		Me.cmdActualiza.UseVisualStyleBackColor = False
		'
		'cmdretencion
		'
		Me.cmdretencion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdretencion.BackColor = System.Drawing.Color.Transparent
		Me.cmdretencion.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdretencion.ForeColor = System.Drawing.Color.SteelBlue
		Me.cmdretencion.Location = New System.Drawing.Point(264, 160)
		Me.cmdretencion.Name = "cmdretencion"
		Me.cmdretencion.Size = New System.Drawing.Size(232, 23)
		Me.cmdretencion.TabIndex = 503
		Me.cmdretencion.Text = "&Cerrar"
		Me.cmdretencion.UseVisualStyleBackColor = False
		'
		'Label43
		'
		Me.Label43.BackColor = System.Drawing.Color.Transparent
		Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label43.Location = New System.Drawing.Point(40, 104)
		Me.Label43.Name = "Label43"
		Me.Label43.Size = New System.Drawing.Size(456, 40)
		Me.Label43.TabIndex = 500
		Me.Label43.Text = "Label43"
		Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TextBox11
		'
		Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox11.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox11.Location = New System.Drawing.Point(176, 73)
		Me.TextBox11.MaxLength = 13
		Me.TextBox11.Name = "TextBox11"
		Me.TextBox11.Size = New System.Drawing.Size(72, 20)
		Me.TextBox11.TabIndex = 499
		Me.TextBox11.Text = "TEXTBOX11"
		'
		'Label42
		'
		Me.Label42.BackColor = System.Drawing.Color.Transparent
		Me.Label42.Location = New System.Drawing.Point(24, 73)
		Me.Label42.Name = "Label42"
		Me.Label42.Size = New System.Drawing.Size(144, 23)
		Me.Label42.TabIndex = 498
		Me.Label42.Text = "Hasta Numero"
		Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBox10
		'
		Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox10.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox10.Location = New System.Drawing.Point(176, 49)
		Me.TextBox10.MaxLength = 13
		Me.TextBox10.Name = "TextBox10"
		Me.TextBox10.Size = New System.Drawing.Size(72, 20)
		Me.TextBox10.TabIndex = 497
		Me.TextBox10.Text = "TEXTBOX10"
		'
		'Label41
		'
		Me.Label41.BackColor = System.Drawing.Color.Transparent
		Me.Label41.Location = New System.Drawing.Point(24, 49)
		Me.Label41.Name = "Label41"
		Me.Label41.Size = New System.Drawing.Size(144, 23)
		Me.Label41.TabIndex = 496
		Me.Label41.Text = "Desde Numero"
		Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label40
		'
		Me.Label40.BackColor = System.Drawing.Color.Transparent
		Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label40.Location = New System.Drawing.Point(176, 16)
		Me.Label40.Name = "Label40"
		Me.Label40.Size = New System.Drawing.Size(320, 23)
		Me.Label40.TabIndex = 494
		Me.Label40.Text = "Impresión de Retenciones"
		Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'PlanillaMenu
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(720, 590)
		Me.Controls.Add(Me.WinPopup1)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Panel3)
		Me.Controls.Add(Me.LinkLabel4)
		Me.Controls.Add(Me.LinkLabel3)
		Me.Controls.Add(Me.LinkLabel2)
		Me.Controls.Add(Me.LinkLabel1)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label15)
		Me.Controls.Add(Me.TxtMoneda8)
		Me.Controls.Add(Me.TxtMoneda9)
		Me.Controls.Add(Me.Fecha2)
		Me.Controls.Add(Me.TxtMoneda2)
		Me.Controls.Add(Me.TextBox3)
		Me.Controls.Add(Me.TextBox6)
		Me.Controls.Add(Me.TxtMoneda1)
		Me.Controls.Add(Me.TextBox17)
		Me.Controls.Add(Me.TxtMoneda12)
		Me.Controls.Add(Me.TxtMoneda5)
		Me.Controls.Add(Me.TxtMoneda6)
		Me.Controls.Add(Me.TextBox9)
		Me.Controls.Add(Me.TextBox1)
		Me.Controls.Add(Me.TxtMoneda3)
		Me.Controls.Add(Me.TxtMoneda7)
		Me.Controls.Add(Me.TxtMoneda4)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.TopLeftColor)
		Me.Controls.Add(Me.BottomRightColor)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Label31)
		Me.Controls.Add(Me.Label20)
		Me.Controls.Add(Me.Label21)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Textbox4)
		Me.Controls.Add(Me.Volcar2)
		Me.Controls.Add(Me.Borrar2)
		Me.Controls.Add(Me.Label32)
		Me.Controls.Add(Me.Label18)
		Me.Controls.Add(Me.dgDetalle)
		Me.Controls.Add(Me.Linea3)
		Me.Controls.Add(Me.Linea4)
		Me.Controls.Add(Me.Linea6)
		Me.Controls.Add(Me.Linea1)
		Me.Controls.Add(Me.Linea2)
		Me.Controls.Add(Me.Linea5)
		Me.Controls.Add(Me.txtFocus)
		Me.Name = "PlanillaMenu"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Planilla"
		Me.Panel2.ResumeLayout(False)
		CType(Me.Volcar2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Borrar2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.Panel3.ResumeLayout(False)
		Me.Panel3.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
