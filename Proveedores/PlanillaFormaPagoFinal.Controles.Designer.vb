Partial Class PlanillaFormaPagoFinal
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlanillaFormaPagoFinal))
        Me.cmdAceptar = New System.Windows.Forms.Button()
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.Tool1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblDescripcionCaja = New System.Windows.Forms.Label()
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox38 = New System.Windows.Forms.TextBox()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmdAceptaFormaPago = New System.Windows.Forms.Button()
        Me.cmdEliminaFormaPago = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgFormaPago = New System.Windows.Forms.DataGrid()
        Me.TxtMoneda32 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TxtMoneda35 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda36 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.tabIndex3 = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.TxtMoneda34 = New TxtMoneda.TxtMoneda(Me.components)
        Me.btn_Compras = New System.Windows.Forms.LinkLabel()
        Me.btnReporte = New System.Windows.Forms.LinkLabel()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.dgNotaCredito = New System.Windows.Forms.DataGrid()
        Me.tabIndex6 = New System.Windows.Forms.TextBox()
        Me.TextBox33 = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.dgTarjeta = New System.Windows.Forms.DataGrid()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.tabIndex5 = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.dgCheque = New System.Windows.Forms.DataGrid()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.tabIndex4 = New System.Windows.Forms.TextBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtMoneda37 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Fecha2 = New Fecha.Fecha()
        Me.dgRetencion = New System.Windows.Forms.DataGrid()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtFecha2 = New Fecha.Fecha()
        Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda8 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtMoneda12 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TxtMoneda9 = New TxtMoneda.TxtMoneda(Me.components)
        Me.lblsucursal = New System.Windows.Forms.Label()
        Me.txtclasemoneda = New System.Windows.Forms.TextBox()
        Me.txtcomprobante = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtsucursal = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblcomprobante = New System.Windows.Forms.Label()
        Me.lblmoneda = New System.Windows.Forms.Label()
        Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdGrabar = New System.Windows.Forms.Button()
        Me.cmdModificar = New System.Windows.Forms.Button()
        Me.cmdEliminar = New System.Windows.Forms.Button()
        Me.cmdNuevo = New System.Windows.Forms.Button()
        Me.cmdPrimero = New System.Windows.Forms.Button()
        Me.cmdBuscar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdUltimo = New System.Windows.Forms.Button()
        Me.cmdSiguiente = New System.Windows.Forms.Button()
        Me.cmdAnterior = New System.Windows.Forms.Button()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox115 = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgFormaPago, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.dgNotaCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgTarjeta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.dgRetencion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdAceptar.BackColor = System.Drawing.Color.Transparent
        Me.cmdAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAceptar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdAceptar.Location = New System.Drawing.Point(115, 325)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(532, 23)
        Me.cmdAceptar.TabIndex = 9
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.UseVisualStyleBackColor = False
        Me.cmdAceptar.Visible = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 8
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.ForeColor = System.Drawing.Color.Cyan
        Me.BottomRightColor.Location = New System.Drawing.Point(779, 681)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 7
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(557, 587)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 96)
        Me.WinPopup1.TabIndex = 566
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupMensaje = "Mensaje"
        Me.WinPopup1.WinPopupTitulo = "by autor@example.com"
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.IndianRed
        Me.Label73.Location = New System.Drawing.Point(304, 235)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(408, 40)
        Me.Label73.TabIndex = 573
        Me.Label73.Text = "Label73"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label73.Visible = False
        '
        'Label74
        '
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.Black
        Me.Label74.Location = New System.Drawing.Point(315, 10)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(408, 24)
        Me.Label74.TabIndex = 572
        Me.Label74.Text = "Label74"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label75
        '
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.Black
        Me.Label75.Location = New System.Drawing.Point(304, 155)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(408, 40)
        Me.Label75.TabIndex = 571
        Me.Label75.Text = "Label75"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label75.Visible = False
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.IndianRed
        Me.Label76.Location = New System.Drawing.Point(26, 235)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(384, 40)
        Me.Label76.TabIndex = 570
        Me.Label76.Text = "Vuelto"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label76.Visible = False
        '
        'Label77
        '
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.ForeColor = System.Drawing.Color.Black
        Me.Label77.Location = New System.Drawing.Point(10, 10)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(384, 24)
        Me.Label77.TabIndex = 569
        Me.Label77.Text = "Total Pagado"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label78
        '
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.ForeColor = System.Drawing.Color.Black
        Me.Label78.Location = New System.Drawing.Point(26, 155)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(384, 40)
        Me.Label78.TabIndex = 568
        Me.Label78.Text = "Total Factura"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label78.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(6, 37)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(781, 451)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lblDescripcionCaja)
        Me.TabPage2.Controls.Add(Me.LinkLabel6)
        Me.TabPage2.Controls.Add(Me.LinkLabel5)
        Me.TabPage2.Controls.Add(Me.LinkLabel4)
        Me.TabPage2.Controls.Add(Me.LinkLabel1)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.TextBox38)
        Me.TabPage2.Controls.Add(Me.LinkLabel3)
        Me.TabPage2.Controls.Add(Me.Label24)
        Me.TabPage2.Controls.Add(Me.cmdAceptaFormaPago)
        Me.TabPage2.Controls.Add(Me.cmdEliminaFormaPago)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.TextBox2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.TextBox1)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.dgFormaPago)
        Me.TabPage2.Controls.Add(Me.TxtMoneda32)
        Me.TabPage2.Controls.Add(Me.Label52)
        Me.TabPage2.Controls.Add(Me.TxtMoneda35)
        Me.TabPage2.Controls.Add(Me.TxtMoneda36)
        Me.TabPage2.Controls.Add(Me.Label53)
        Me.TabPage2.Controls.Add(Me.Label56)
        Me.TabPage2.Controls.Add(Me.TextBox5)
        Me.TabPage2.Controls.Add(Me.TextBox24)
        Me.TabPage2.Controls.Add(Me.Label59)
        Me.TabPage2.Controls.Add(Me.tabIndex3)
        Me.TabPage2.Controls.Add(Me.Label55)
        Me.TabPage2.Controls.Add(Me.Label60)
        Me.TabPage2.Controls.Add(Me.TxtMoneda34)
        Me.TabPage2.Controls.Add(Me.cmdAceptar)
        Me.TabPage2.Controls.Add(Me.btn_Compras)
        Me.TabPage2.Controls.Add(Me.btnReporte)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(773, 425)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Formas de Pago"
        '
        'lblDescripcionCaja
        '
        Me.lblDescripcionCaja.BackColor = System.Drawing.Color.Transparent
        Me.lblDescripcionCaja.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescripcionCaja.Location = New System.Drawing.Point(219, 70)
        Me.lblDescripcionCaja.Name = "lblDescripcionCaja"
        Me.lblDescripcionCaja.Size = New System.Drawing.Size(368, 21)
        Me.lblDescripcionCaja.TabIndex = 649
        Me.lblDescripcionCaja.Text = "lblDescripcionCaja"
        Me.lblDescripcionCaja.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkLabel6
        '
        Me.LinkLabel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel6.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel6.Location = New System.Drawing.Point(665, 47)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(95, 15)
        Me.LinkLabel6.TabIndex = 648
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Text = "Imprimir Cheques"
        Me.LinkLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkLabel5
        '
        Me.LinkLabel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel5.Location = New System.Drawing.Point(635, 96)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(128, 13)
        Me.LinkLabel5.TabIndex = 600
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "Imprimir Orden de Pago"
        Me.LinkLabel5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LinkLabel4
        '
        Me.LinkLabel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel4.Location = New System.Drawing.Point(663, 79)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(100, 16)
        Me.LinkLabel4.TabIndex = 596
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Imprimir Planilla"
        Me.LinkLabel4.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LinkLabel4.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Location = New System.Drawing.Point(607, 130)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(156, 13)
        Me.LinkLabel1.TabIndex = 597
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Pago Masivo en Efectivo"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(3, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(104, 21)
        Me.Label23.TabIndex = 142
        Me.Label23.Text = "Proveedor"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox38
        '
        Me.TextBox38.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox38.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox38.Location = New System.Drawing.Point(115, 23)
        Me.TextBox38.MaxLength = 55
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(90, 20)
        Me.TextBox38.TabIndex = 141
        Me.TextBox38.Text = "TEXTBOX38"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel3.Location = New System.Drawing.Point(664, 63)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(100, 13)
        Me.LinkLabel3.TabIndex = 595
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Imprimir Retención"
        Me.LinkLabel3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LinkLabel3.Visible = False
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(219, 23)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(368, 21)
        Me.Label24.TabIndex = 140
        Me.Label24.Text = "Label24"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAceptaFormaPago
        '
        Me.cmdAceptaFormaPago.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAceptaFormaPago.BackColor = System.Drawing.Color.Transparent
        Me.cmdAceptaFormaPago.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAceptaFormaPago.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdAceptaFormaPago.Location = New System.Drawing.Point(668, 2)
        Me.cmdAceptaFormaPago.Name = "cmdAceptaFormaPago"
        Me.cmdAceptaFormaPago.Size = New System.Drawing.Size(96, 22)
        Me.cmdAceptaFormaPago.TabIndex = 10
        Me.cmdAceptaFormaPago.Text = "&Agregar"
        Me.cmdAceptaFormaPago.UseVisualStyleBackColor = False
        '
        'cmdEliminaFormaPago
        '
        Me.cmdEliminaFormaPago.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEliminaFormaPago.BackColor = System.Drawing.Color.Transparent
        Me.cmdEliminaFormaPago.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEliminaFormaPago.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdEliminaFormaPago.Location = New System.Drawing.Point(668, 25)
        Me.cmdEliminaFormaPago.Name = "cmdEliminaFormaPago"
        Me.cmdEliminaFormaPago.Size = New System.Drawing.Size(96, 20)
        Me.cmdEliminaFormaPago.TabIndex = 11
        Me.cmdEliminaFormaPago.Text = "&Eliminar"
        Me.cmdEliminaFormaPago.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(363, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 20)
        Me.Label3.TabIndex = 139
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.Location = New System.Drawing.Point(448, 96)
        Me.TextBox2.MaxLength = 5
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(90, 20)
        Me.TextBox2.TabIndex = 138
        Me.TextBox2.Text = "TEXTBOX2"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(3, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 20)
        Me.Label1.TabIndex = 136
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.Location = New System.Drawing.Point(115, 70)
        Me.TextBox1.MaxLength = 5
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(90, 20)
        Me.TextBox1.TabIndex = 135
        Me.TextBox1.Text = "TEXTBOX1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(544, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(216, 15)
        Me.Label2.TabIndex = 137
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgFormaPago
        '
        Me.dgFormaPago.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgFormaPago.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgFormaPago.CaptionText = "Forma de Pago"
        Me.dgFormaPago.DataMember = ""
        Me.dgFormaPago.FlatMode = True
        Me.dgFormaPago.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgFormaPago.Location = New System.Drawing.Point(9, 153)
        Me.dgFormaPago.Name = "dgFormaPago"
        Me.dgFormaPago.Size = New System.Drawing.Size(756, 266)
        Me.dgFormaPago.TabIndex = 82
        Me.dgFormaPago.TabStop = False
        '
        'TxtMoneda32
        '
        Me.TxtMoneda32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMoneda32.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtMoneda32.Location = New System.Drawing.Point(115, 118)
        Me.TxtMoneda32.MaxLength = 9
        Me.TxtMoneda32.Name = "TxtMoneda32"
        Me.TxtMoneda32.Size = New System.Drawing.Size(184, 26)
        Me.TxtMoneda32.TabIndex = 3
        Me.TxtMoneda32.Text = "TxtMoneda32"
        Me.TxtMoneda32.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda32.TxtMonedaBase = "0"
        Me.TxtMoneda32.TxtMonedaDecimales = Nothing
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(3, 121)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(104, 20)
        Me.Label52.TabIndex = 133
        Me.Label52.Text = "Label52"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMoneda35
        '
        Me.TxtMoneda35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda35.Location = New System.Drawing.Point(9, 183)
        Me.TxtMoneda35.MaxLength = 9
        Me.TxtMoneda35.Name = "TxtMoneda35"
        Me.TxtMoneda35.ReadOnly = True
        Me.TxtMoneda35.Size = New System.Drawing.Size(136, 20)
        Me.TxtMoneda35.TabIndex = 8
        Me.TxtMoneda35.Text = "TxtMoneda29"
        Me.TxtMoneda35.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda35.TxtMonedaBase = "0"
        Me.TxtMoneda35.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda36
        '
        Me.TxtMoneda36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda36.Location = New System.Drawing.Point(448, 120)
        Me.TxtMoneda36.MaxLength = 9
        Me.TxtMoneda36.Name = "TxtMoneda36"
        Me.TxtMoneda36.ReadOnly = True
        Me.TxtMoneda36.Size = New System.Drawing.Size(112, 20)
        Me.TxtMoneda36.TabIndex = 2
        Me.TxtMoneda36.Text = "TxtMoneda36"
        Me.TxtMoneda36.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda36.TxtMonedaBase = "0"
        Me.TxtMoneda36.TxtMonedaDecimales = Nothing
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label53.Location = New System.Drawing.Point(344, 120)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(96, 20)
        Me.Label53.TabIndex = 129
        Me.Label53.Text = "Label53"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label56.Location = New System.Drawing.Point(3, 94)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(104, 20)
        Me.Label56.TabIndex = 123
        Me.Label56.Text = "Label56"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox5.Location = New System.Drawing.Point(115, 46)
        Me.TextBox5.MaxLength = 5
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(90, 20)
        Me.TextBox5.TabIndex = 0
        Me.TextBox5.Text = "TEXTBOX5"
        '
        'TextBox24
        '
        Me.TextBox24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox24.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox24.Location = New System.Drawing.Point(115, 94)
        Me.TextBox24.MaxLength = 5
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(90, 20)
        Me.TextBox24.TabIndex = 1
        Me.TextBox24.Text = "TEXTBOX24"
        '
        'Label59
        '
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label59.Location = New System.Drawing.Point(3, 46)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(104, 20)
        Me.Label59.TabIndex = 120
        Me.Label59.Text = "Label59"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabIndex3
        '
        Me.tabIndex3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabIndex3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tabIndex3.Location = New System.Drawing.Point(9, 176)
        Me.tabIndex3.MaxLength = 5
        Me.tabIndex3.Name = "tabIndex3"
        Me.tabIndex3.Size = New System.Drawing.Size(136, 20)
        Me.tabIndex3.TabIndex = 12
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label55.Location = New System.Drawing.Point(219, 94)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(139, 20)
        Me.Label55.TabIndex = 128
        Me.Label55.Text = "Label55"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label60.Location = New System.Drawing.Point(219, 46)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(440, 20)
        Me.Label60.TabIndex = 122
        Me.Label60.Text = "Label60"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMoneda34
        '
        Me.TxtMoneda34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda34.Location = New System.Drawing.Point(394, 176)
        Me.TxtMoneda34.MaxLength = 9
        Me.TxtMoneda34.Name = "TxtMoneda34"
        Me.TxtMoneda34.ReadOnly = True
        Me.TxtMoneda34.Size = New System.Drawing.Size(112, 20)
        Me.TxtMoneda34.TabIndex = 134
        Me.TxtMoneda34.Text = "TxtMoneda34"
        Me.TxtMoneda34.TxtMonedaBase = "0"
        Me.TxtMoneda34.TxtMonedaDecimales = Nothing
        '
        'btn_Compras
        '
        Me.btn_Compras.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btn_Compras.Location = New System.Drawing.Point(525, 114)
        Me.btn_Compras.Name = "btn_Compras"
        Me.btn_Compras.Size = New System.Drawing.Size(238, 14)
        Me.btn_Compras.TabIndex = 597
        Me.btn_Compras.TabStop = True
        Me.btn_Compras.Text = "Vista Previa de Formas de Pago"
        Me.btn_Compras.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnReporte
        '
        Me.btnReporte.BackColor = System.Drawing.Color.Transparent
        Me.btnReporte.Location = New System.Drawing.Point(586, 128)
        Me.btnReporte.Name = "btnReporte"
        Me.btnReporte.Size = New System.Drawing.Size(174, 15)
        Me.btnReporte.TabIndex = 601
        Me.btnReporte.TabStop = True
        Me.btnReporte.Text = "Imprimir Facturas "
        Me.btnReporte.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.dgNotaCredito)
        Me.TabPage5.Controls.Add(Me.tabIndex6)
        Me.TabPage5.Controls.Add(Me.TextBox33)
        Me.TabPage5.Controls.Add(Me.Label71)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(773, 425)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Notas de Credito"
        Me.TabPage5.Visible = False
        '
        'dgNotaCredito
        '
        Me.dgNotaCredito.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgNotaCredito.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgNotaCredito.CaptionText = "Nota de Crédito"
        Me.dgNotaCredito.DataMember = ""
        Me.dgNotaCredito.FlatMode = True
        Me.dgNotaCredito.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgNotaCredito.Location = New System.Drawing.Point(8, 40)
        Me.dgNotaCredito.Name = "dgNotaCredito"
        Me.dgNotaCredito.Size = New System.Drawing.Size(756, 371)
        Me.dgNotaCredito.TabIndex = 83
        Me.dgNotaCredito.TabStop = False
        '
        'tabIndex6
        '
        Me.tabIndex6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabIndex6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tabIndex6.Location = New System.Drawing.Point(8, 40)
        Me.tabIndex6.MaxLength = 5
        Me.tabIndex6.Name = "tabIndex6"
        Me.tabIndex6.Size = New System.Drawing.Size(94, 20)
        Me.tabIndex6.TabIndex = 21
        '
        'TextBox33
        '
        Me.TextBox33.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox33.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox33.Location = New System.Drawing.Point(120, 8)
        Me.TextBox33.MaxLength = 9
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(644, 20)
        Me.TextBox33.TabIndex = 19
        Me.TextBox33.Text = "TEXTBOX33"
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label71.Location = New System.Drawing.Point(8, 8)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(104, 20)
        Me.Label71.TabIndex = 141
        Me.Label71.Text = "Label71"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.dgTarjeta)
        Me.TabPage4.Controls.Add(Me.Label68)
        Me.TabPage4.Controls.Add(Me.TextBox31)
        Me.TabPage4.Controls.Add(Me.Label69)
        Me.TabPage4.Controls.Add(Me.TextBox32)
        Me.TabPage4.Controls.Add(Me.Label70)
        Me.TabPage4.Controls.Add(Me.tabIndex5)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(773, 425)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Tarjetas"
        Me.TabPage4.Visible = False
        '
        'dgTarjeta
        '
        Me.dgTarjeta.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgTarjeta.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgTarjeta.CaptionText = "Tarjeta"
        Me.dgTarjeta.DataMember = ""
        Me.dgTarjeta.FlatMode = True
        Me.dgTarjeta.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgTarjeta.Location = New System.Drawing.Point(8, 64)
        Me.dgTarjeta.Name = "dgTarjeta"
        Me.dgTarjeta.Size = New System.Drawing.Size(756, 347)
        Me.dgTarjeta.TabIndex = 84
        Me.dgTarjeta.TabStop = False
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label68.Location = New System.Drawing.Point(240, 8)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(520, 20)
        Me.Label68.TabIndex = 138
        Me.Label68.Text = "Label68"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox31
        '
        Me.TextBox31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox31.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox31.Location = New System.Drawing.Point(120, 32)
        Me.TextBox31.MaxLength = 30
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(644, 20)
        Me.TextBox31.TabIndex = 20
        Me.TextBox31.Text = "TEXTBOX31"
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label69.Location = New System.Drawing.Point(8, 32)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(104, 20)
        Me.Label69.TabIndex = 137
        Me.Label69.Text = "Label69"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox32
        '
        Me.TextBox32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox32.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox32.Location = New System.Drawing.Point(120, 8)
        Me.TextBox32.MaxLength = 5
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(112, 20)
        Me.TextBox32.TabIndex = 19
        Me.TextBox32.Text = "TEXTBOX32"
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label70.Location = New System.Drawing.Point(8, 8)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(104, 20)
        Me.Label70.TabIndex = 133
        Me.Label70.Text = "Label70"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabIndex5
        '
        Me.tabIndex5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabIndex5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tabIndex5.Location = New System.Drawing.Point(8, 136)
        Me.tabIndex5.MaxLength = 5
        Me.tabIndex5.Name = "tabIndex5"
        Me.tabIndex5.Size = New System.Drawing.Size(94, 20)
        Me.tabIndex5.TabIndex = 21
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TextBox4)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.TextBox3)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.Label50)
        Me.TabPage3.Controls.Add(Me.TextBox29)
        Me.TabPage3.Controls.Add(Me.Label43)
        Me.TabPage3.Controls.Add(Me.dgCheque)
        Me.TabPage3.Controls.Add(Me.TextBox26)
        Me.TabPage3.Controls.Add(Me.TextBox27)
        Me.TabPage3.Controls.Add(Me.TextBox28)
        Me.TabPage3.Controls.Add(Me.Label61)
        Me.TabPage3.Controls.Add(Me.Label62)
        Me.TabPage3.Controls.Add(Me.Label65)
        Me.TabPage3.Controls.Add(Me.TextBox30)
        Me.TabPage3.Controls.Add(Me.Label66)
        Me.TabPage3.Controls.Add(Me.Label67)
        Me.TabPage3.Controls.Add(Me.tabIndex4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(773, 425)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Cheques"
        Me.TabPage3.Visible = False
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox4.Location = New System.Drawing.Point(120, 80)
        Me.TextBox4.MaxLength = 5
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(112, 20)
        Me.TextBox4.TabIndex = 148
        Me.TextBox4.Text = "TEXTBOX4"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 20)
        Me.Label6.TabIndex = 149
        Me.Label6.Text = "Label6"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(248, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(512, 20)
        Me.Label7.TabIndex = 150
        Me.Label7.Text = "Label7"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox3.Location = New System.Drawing.Point(120, 56)
        Me.TextBox3.MaxLength = 5
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(112, 20)
        Me.TextBox3.TabIndex = 145
        Me.TextBox3.Text = "TEXTBOX3"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 20)
        Me.Label4.TabIndex = 146
        Me.Label4.Text = "Label4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(248, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(512, 20)
        Me.Label5.TabIndex = 147
        Me.Label5.Text = "Label5"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(296, 32)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(424, 20)
        Me.Label50.TabIndex = 144
        Me.Label50.Text = "Label50"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox29
        '
        Me.TextBox29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox29.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox29.Location = New System.Drawing.Point(120, 32)
        Me.TextBox29.MaxLength = 5
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(162, 20)
        Me.TextBox29.TabIndex = 143
        Me.TextBox29.Text = "TEXTBOX29"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(8, 32)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(104, 20)
        Me.Label43.TabIndex = 142
        Me.Label43.Text = "Label43"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgCheque
        '
        Me.dgCheque.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgCheque.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgCheque.CaptionText = "Cheque"
        Me.dgCheque.DataMember = ""
        Me.dgCheque.FlatMode = True
        Me.dgCheque.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgCheque.Location = New System.Drawing.Point(8, 176)
        Me.dgCheque.Name = "dgCheque"
        Me.dgCheque.Size = New System.Drawing.Size(756, 243)
        Me.dgCheque.TabIndex = 83
        Me.dgCheque.TabStop = False
        '
        'TextBox26
        '
        Me.TextBox26.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox26.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox26.Location = New System.Drawing.Point(120, 128)
        Me.TextBox26.MaxLength = 60
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(644, 20)
        Me.TextBox26.TabIndex = 16
        Me.TextBox26.Text = "TEXTBOX26"
        '
        'TextBox27
        '
        Me.TextBox27.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox27.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox27.Location = New System.Drawing.Point(120, 104)
        Me.TextBox27.MaxLength = 30
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(644, 20)
        Me.TextBox27.TabIndex = 14
        Me.TextBox27.Text = "TEXTBOX27"
        '
        'TextBox28
        '
        Me.TextBox28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox28.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox28.Location = New System.Drawing.Point(120, 152)
        Me.TextBox28.MaxLength = 10
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(112, 20)
        Me.TextBox28.TabIndex = 17
        Me.TextBox28.Text = "TEXTBOX28"
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label61.Location = New System.Drawing.Point(8, 152)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(104, 20)
        Me.Label61.TabIndex = 141
        Me.Label61.Text = "Label61"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label62.Location = New System.Drawing.Point(8, 128)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(104, 20)
        Me.Label62.TabIndex = 140
        Me.Label62.Text = "Label62"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label65.Location = New System.Drawing.Point(8, 104)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(104, 20)
        Me.Label65.TabIndex = 133
        Me.Label65.Text = "Label65"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox30
        '
        Me.TextBox30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox30.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox30.Location = New System.Drawing.Point(120, 8)
        Me.TextBox30.MaxLength = 5
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(112, 20)
        Me.TextBox30.TabIndex = 13
        Me.TextBox30.Text = "TEXTBOX30"
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label66.Location = New System.Drawing.Point(8, 8)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(104, 20)
        Me.Label66.TabIndex = 130
        Me.Label66.Text = "Label66"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label67.Location = New System.Drawing.Point(248, 8)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(512, 20)
        Me.Label67.TabIndex = 132
        Me.Label67.Text = "Label67"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabIndex4
        '
        Me.tabIndex4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabIndex4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tabIndex4.Location = New System.Drawing.Point(8, 176)
        Me.tabIndex4.MaxLength = 5
        Me.tabIndex4.Name = "tabIndex4"
        Me.tabIndex4.Size = New System.Drawing.Size(112, 20)
        Me.tabIndex4.TabIndex = 18
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label12)
        Me.TabPage6.Controls.Add(Me.TxtMoneda37)
        Me.TabPage6.Controls.Add(Me.Label11)
        Me.TabPage6.Controls.Add(Me.Fecha2)
        Me.TabPage6.Controls.Add(Me.dgRetencion)
        Me.TabPage6.Controls.Add(Me.TextBox7)
        Me.TabPage6.Controls.Add(Me.Label10)
        Me.TabPage6.Controls.Add(Me.Label8)
        Me.TabPage6.Controls.Add(Me.TextBox6)
        Me.TabPage6.Controls.Add(Me.Label9)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(773, 425)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Retención"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(240, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 24)
        Me.Label12.TabIndex = 148
        Me.Label12.Text = "% Renta"
        '
        'TxtMoneda37
        '
        Me.TxtMoneda37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda37.Location = New System.Drawing.Point(296, 56)
        Me.TxtMoneda37.MaxLength = 9
        Me.TxtMoneda37.Name = "TxtMoneda37"
        Me.TxtMoneda37.Size = New System.Drawing.Size(136, 20)
        Me.TxtMoneda37.TabIndex = 147
        Me.TxtMoneda37.Text = "TxtMoneda37"
        Me.TxtMoneda37.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda37.TxtMonedaBase = "0"
        Me.TxtMoneda37.TxtMonedaDecimales = Nothing
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(8, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 20)
        Me.Label11.TabIndex = 146
        Me.Label11.Text = "Fecha"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Fecha2
        '
        Me.Fecha2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fecha2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha2.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Fecha2.Location = New System.Drawing.Point(139, 56)
        Me.Fecha2.MaxLength = 10
        Me.Fecha2.Name = "Fecha2"
        Me.Fecha2.Size = New System.Drawing.Size(100, 20)
        Me.Fecha2.TabIndex = 145
        Me.Fecha2.Text = "Fecha2"
        '
        'dgRetencion
        '
        Me.dgRetencion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgRetencion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgRetencion.CaptionText = "Retención"
        Me.dgRetencion.DataMember = ""
        Me.dgRetencion.FlatMode = True
        Me.dgRetencion.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgRetencion.Location = New System.Drawing.Point(9, 88)
        Me.dgRetencion.Name = "dgRetencion"
        Me.dgRetencion.Size = New System.Drawing.Size(756, 334)
        Me.dgRetencion.TabIndex = 144
        Me.dgRetencion.TabStop = False
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox7.Location = New System.Drawing.Point(120, 32)
        Me.TextBox7.MaxLength = 13
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(613, 20)
        Me.TextBox7.TabIndex = 143
        Me.TextBox7.Text = "TEXTBOX7"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(8, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 20)
        Me.Label10.TabIndex = 142
        Me.Label10.Text = "Número"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(240, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(520, 20)
        Me.Label8.TabIndex = 141
        Me.Label8.Text = "Label8"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox6.Location = New System.Drawing.Point(120, 8)
        Me.TextBox6.MaxLength = 5
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(112, 20)
        Me.TextBox6.TabIndex = 139
        Me.TextBox6.Text = "TEXTBOX6"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 20)
        Me.Label9.TabIndex = 140
        Me.Label9.Text = "Comprobante"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txtFecha2)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda2)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda8)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda12)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda9)
        Me.GroupBox1.Controls.Add(Me.lblsucursal)
        Me.GroupBox1.Controls.Add(Me.txtclasemoneda)
        Me.GroupBox1.Controls.Add(Me.txtcomprobante)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtsucursal)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.lblcomprobante)
        Me.GroupBox1.Controls.Add(Me.lblmoneda)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda1)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(790, 190)
        Me.GroupBox1.TabIndex = 592
        Me.GroupBox1.TabStop = False
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(452, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(136, 23)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "Cotizacion2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(460, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(128, 23)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "fecha"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFecha2
        '
        Me.txtFecha2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFecha2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFecha2.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.txtFecha2.Location = New System.Drawing.Point(596, 18)
        Me.txtFecha2.MaxLength = 10
        Me.txtFecha2.Name = "txtFecha2"
        Me.txtFecha2.Size = New System.Drawing.Size(100, 20)
        Me.txtFecha2.TabIndex = 580
        Me.txtFecha2.Text = "txtFecha2"
        '
        'TxtMoneda2
        '
        Me.TxtMoneda2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda2.Location = New System.Drawing.Point(596, 76)
        Me.TxtMoneda2.MaxLength = 9
        Me.TxtMoneda2.Name = "TxtMoneda2"
        Me.TxtMoneda2.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda2.TabIndex = 11
        Me.TxtMoneda2.Text = "TxtMoneda2"
        Me.TxtMoneda2.TxtMonedaBase = "0"
        Me.TxtMoneda2.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda8
        '
        Me.TxtMoneda8.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TxtMoneda8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMoneda8.Location = New System.Drawing.Point(298, 163)
        Me.TxtMoneda8.Name = "TxtMoneda8"
        Me.TxtMoneda8.ReadOnly = True
        Me.TxtMoneda8.Size = New System.Drawing.Size(130, 20)
        Me.TxtMoneda8.TabIndex = 591
        Me.TxtMoneda8.Text = "TxtMoneda8"
        Me.TxtMoneda8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtMoneda8.TxtMonedaBase = "0"
        Me.TxtMoneda8.TxtMonedaDecimales = Nothing
        '
        'Label20
        '
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(532, 141)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(138, 15)
        Me.Label20.TabIndex = 594
        Me.Label20.Text = "Total Planilla a Pagar"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(72, 141)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(114, 15)
        Me.Label21.TabIndex = 590
        Me.Label21.Text = "Total Factura"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtMoneda12
        '
        Me.TxtMoneda12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtMoneda12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMoneda12.Location = New System.Drawing.Point(72, 163)
        Me.TxtMoneda12.Name = "TxtMoneda12"
        Me.TxtMoneda12.ReadOnly = True
        Me.TxtMoneda12.Size = New System.Drawing.Size(122, 20)
        Me.TxtMoneda12.TabIndex = 589
        Me.TxtMoneda12.Text = "TxtMoneda12"
        Me.TxtMoneda12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtMoneda12.TxtMonedaBase = "0"
        Me.TxtMoneda12.TxtMonedaDecimales = Nothing
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(298, 141)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(122, 15)
        Me.Label22.TabIndex = 592
        Me.Label22.Text = "Total Retención"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtMoneda9
        '
        Me.TxtMoneda9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtMoneda9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMoneda9.Location = New System.Drawing.Point(532, 163)
        Me.TxtMoneda9.Name = "TxtMoneda9"
        Me.TxtMoneda9.ReadOnly = True
        Me.TxtMoneda9.Size = New System.Drawing.Size(138, 20)
        Me.TxtMoneda9.TabIndex = 593
        Me.TxtMoneda9.Text = "TxtMoneda9"
        Me.TxtMoneda9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtMoneda9.TxtMonedaBase = "0"
        Me.TxtMoneda9.TxtMonedaDecimales = Nothing
        '
        'lblsucursal
        '
        Me.lblsucursal.BackColor = System.Drawing.Color.Transparent
        Me.lblsucursal.Location = New System.Drawing.Point(248, 9)
        Me.lblsucursal.Name = "lblsucursal"
        Me.lblsucursal.Size = New System.Drawing.Size(408, 23)
        Me.lblsucursal.TabIndex = 483
        Me.lblsucursal.Text = "lblsucursal"
        Me.lblsucursal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtclasemoneda
        '
        Me.txtclasemoneda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtclasemoneda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtclasemoneda.Location = New System.Drawing.Point(160, 89)
        Me.txtclasemoneda.MaxLength = 5
        Me.txtclasemoneda.Name = "txtclasemoneda"
        Me.txtclasemoneda.Size = New System.Drawing.Size(72, 20)
        Me.txtclasemoneda.TabIndex = 9
        Me.txtclasemoneda.Text = "TXTCLASEMONEDA"
        '
        'txtcomprobante
        '
        Me.txtcomprobante.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcomprobante.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtcomprobante.Location = New System.Drawing.Point(160, 33)
        Me.txtcomprobante.MaxLength = 5
        Me.txtcomprobante.Name = "txtcomprobante"
        Me.txtcomprobante.Size = New System.Drawing.Size(72, 20)
        Me.txtcomprobante.TabIndex = 5
        Me.txtcomprobante.Text = "TXTCOMPROBANTE"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.White
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.IndianRed
        Me.Label14.Location = New System.Drawing.Point(160, 57)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(168, 24)
        Me.Label14.TabIndex = 493
        Me.Label14.Text = "lblnumero"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtsucursal
        '
        Me.txtsucursal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtsucursal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtsucursal.Location = New System.Drawing.Point(160, 9)
        Me.txtsucursal.MaxLength = 5
        Me.txtsucursal.Name = "txtsucursal"
        Me.txtsucursal.Size = New System.Drawing.Size(72, 20)
        Me.txtsucursal.TabIndex = 3
        Me.txtsucursal.Text = "TXTSUCURSAL"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(8, 89)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(144, 23)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "moneda"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblcomprobante
        '
        Me.lblcomprobante.BackColor = System.Drawing.Color.Transparent
        Me.lblcomprobante.Location = New System.Drawing.Point(248, 33)
        Me.lblcomprobante.Name = "lblcomprobante"
        Me.lblcomprobante.Size = New System.Drawing.Size(384, 23)
        Me.lblcomprobante.TabIndex = 36
        Me.lblcomprobante.Text = "lblcomprobante"
        Me.lblcomprobante.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblmoneda
        '
        Me.lblmoneda.BackColor = System.Drawing.Color.Transparent
        Me.lblmoneda.Location = New System.Drawing.Point(248, 89)
        Me.lblmoneda.Name = "lblmoneda"
        Me.lblmoneda.Size = New System.Drawing.Size(384, 23)
        Me.lblmoneda.TabIndex = 23
        Me.lblmoneda.Text = "lblmoneda"
        Me.lblmoneda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMoneda1
        '
        Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda1.Location = New System.Drawing.Point(160, 115)
        Me.TxtMoneda1.MaxLength = 9
        Me.TxtMoneda1.Name = "TxtMoneda1"
        Me.TxtMoneda1.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda1.TabIndex = 10
        Me.TxtMoneda1.Text = "TxtMoneda1"
        Me.TxtMoneda1.TxtMonedaBase = "0"
        Me.TxtMoneda1.TxtMonedaDecimales = Nothing
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(8, 33)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(144, 23)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "tipo comprobante"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(8, 115)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(144, 23)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "Cotizacion1"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(8, 9)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(144, 23)
        Me.Label32.TabIndex = 482
        Me.Label32.Text = "Sucursal"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(8, 57)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(144, 23)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "numero"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.Panel2.Controls.Add(Me.LinkLabel2)
        Me.Panel2.Location = New System.Drawing.Point(709, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(72, 171)
        Me.Panel2.TabIndex = 593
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
        Me.cmdEliminar.UseVisualStyleBackColor = False
        '
        'cmdNuevo
        '
        Me.cmdNuevo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
        Me.cmdNuevo.Enabled = False
        Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNuevo.Image = CType(resources.GetObject("cmdNuevo.Image"), System.Drawing.Image)
        Me.cmdNuevo.Location = New System.Drawing.Point(3, 4)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(35, 35)
        Me.cmdNuevo.TabIndex = 0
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
        Me.cmdPrimero.UseVisualStyleBackColor = False
        '
        'cmdBuscar
        '
        Me.cmdBuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBuscar.BackColor = System.Drawing.Color.Transparent
        Me.cmdBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBuscar.Image = CType(resources.GetObject("cmdBuscar.Image"), System.Drawing.Image)
        Me.cmdBuscar.Location = New System.Drawing.Point(37, 132)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(35, 35)
        Me.cmdBuscar.TabIndex = 9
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
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel2.Location = New System.Drawing.Point(-7, 100)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(88, 23)
        Me.LinkLabel2.TabIndex = 595
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Cargar Detalle"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkLabel2.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label74)
        Me.GroupBox2.Controls.Add(Me.TabControl1)
        Me.GroupBox2.Controls.Add(Me.Label77)
        Me.GroupBox2.Controls.Add(Me.Label78)
        Me.GroupBox2.Controls.Add(Me.Label75)
        Me.GroupBox2.Controls.Add(Me.Label76)
        Me.GroupBox2.Controls.Add(Me.Label73)
        Me.GroupBox2.Controls.Add(Me.TextBox115)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 189)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(790, 501)
        Me.GroupBox2.TabIndex = 594
        Me.GroupBox2.TabStop = False
        '
        'TextBox115
        '
        Me.TextBox115.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox115.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox115.Location = New System.Drawing.Point(6, -180)
        Me.TextBox115.MaxLength = 5
        Me.TextBox115.Name = "TextBox115"
        Me.TextBox115.Size = New System.Drawing.Size(73, 20)
        Me.TextBox115.TabIndex = 596
        Me.TextBox115.Text = "TXTCLASEMONEDA"
        '
        'PlanillaFormaPagoFinal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(790, 692)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "PlanillaFormaPagoFinal"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formas de Pago"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgFormaPago, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.dgNotaCredito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.dgTarjeta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.dgCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.dgRetencion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
