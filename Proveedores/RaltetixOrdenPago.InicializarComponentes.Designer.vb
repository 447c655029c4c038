Partial Class RaltetixOrdenPago
    Inherits MetroFramework.Forms.MetroForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RaltetixOrdenPago))
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.Label5 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda10 = New TxtMoneda.TxtMoneda(Me.components)
        Me.DgCheque = New System.Windows.Forms.DataGrid
        Me.Panelcheque = New System.Windows.Forms.Panel
        Me.dgFacturas = New System.Windows.Forms.DataGrid
        Me.linea16 = New MetroFormCustomControls.CustomControl1
        Me.linea15 = New MetroFormCustomControls.CustomControl1
        Me.linea14 = New MetroFormCustomControls.CustomControl1
        Me.linea13 = New MetroFormCustomControls.CustomControl1
        Me.Linea12 = New MetroFormCustomControls.CustomControl1
        Me.linea11 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda14 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.Label26 = New MetroFormCustomControls.CustomControl1
        Me.Label19 = New MetroFormCustomControls.CustomControl1
        Me.Label21 = New MetroFormCustomControls.CustomControl1
        Me.Label23 = New MetroFormCustomControls.CustomControl1
        Me.Label24 = New MetroFormCustomControls.CustomControl1
        Me.Label25 = New MetroFormCustomControls.CustomControl1
        Me.Label27 = New MetroFormCustomControls.CustomControl1
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label28 = New MetroFormCustomControls.CustomControl1
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.TxtMoneda9 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.TxtMoneda11 = New TxtMoneda.TxtMoneda(Me.components)
        Me.label30 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda12 = New TxtMoneda.TxtMoneda(Me.components)
        Me.CmdGrabar1 = New cmdGrabar.cmdGrabar(Me.components)
        Me.CmdNuevo1 = New cmdNuevo.cmdNuevo(Me.components)
        Me.CmdBorrar1 = New cmdBorrar.cmdBorrar(Me.components)
        Me.TxtMoneda13 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda15 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label14 = New MetroFormCustomControls.CustomControl1
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.CmdCargar2 = New cmdCargar.cmdCargar(Me.components)
        Me.PanelDebitos = New System.Windows.Forms.Panel
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.Label7 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label8 = New MetroFormCustomControls.CustomControl1
        Me.Label1 = New MetroFormCustomControls.CustomControl1
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label9 = New MetroFormCustomControls.CustomControl1
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label10 = New MetroFormCustomControls.CustomControl1
        Me.Label2 = New MetroFormCustomControls.CustomControl1
        Me.Label11 = New MetroFormCustomControls.CustomControl1
        Me.Label3 = New MetroFormCustomControls.CustomControl1
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label4 = New MetroFormCustomControls.CustomControl1
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label20 = New MetroFormCustomControls.CustomControl1
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label66 = New MetroFormCustomControls.CustomControl1
        Me.Label59 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda25 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda26 = New TxtMoneda.TxtMoneda(Me.components)
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.cot2venta = New System.Windows.Forms.RadioButton
        Me.cot2compra = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cot1venta = New System.Windows.Forms.RadioButton
        Me.cot1compra = New System.Windows.Forms.RadioButton
        Me.Label15 = New MetroFormCustomControls.CustomControl1
        Me.Label6 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label12 = New MetroFormCustomControls.CustomControl1
        Me.Fecha2 = New Fecha.Fecha
        Me.Label18 = New MetroFormCustomControls.CustomControl1
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label29 = New System.Windows.Forms.Label
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.cmdDebitos = New MetroFormCustomControls.CustomButton
        Me.cmdFormaPago = New MetroFormCustomControls.CustomButton
        Me.Label13 = New MetroFormCustomControls.CustomControl1
        Me.dgformas = New System.Windows.Forms.DataGrid
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.Label61 = New MetroFormCustomControls.CustomControl1
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label63 = New MetroFormCustomControls.CustomControl1
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Linea4 = New MetroFormCustomControls.CustomControl1
        Me.Linea2 = New MetroFormCustomControls.CustomControl1
        Me.Linea1 = New MetroFormCustomControls.CustomControl1
        Me.Linea6 = New MetroFormCustomControls.CustomControl1
        Me.Linea5 = New MetroFormCustomControls.CustomControl1
        Me.Linea3 = New MetroFormCustomControls.CustomControl1
        Me.cmdGrabar2 = New MetroFormCustomControls.CustomButton
        Me.Label51 = New MetroFormCustomControls.CustomControl1
        Me.TextBox51 = New System.Windows.Forms.TextBox
        Me.TextBox25 = New System.Windows.Forms.TextBox
        Me.Label52 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox50 = New System.Windows.Forms.TextBox
        Me.Label22 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda8 = New TxtMoneda.TxtMoneda(Me.components)
        Me.lblDiferencia = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda7 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda5 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda6 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label53 = New MetroFormCustomControls.CustomControl1
        Me.Label54 = New MetroFormCustomControls.CustomControl1
        Me.Label50 = New MetroFormCustomControls.CustomControl1
        Me.Label64 = New MetroFormCustomControls.CustomControl1
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.CmdNuevo2 = New cmdNuevo.cmdNuevo(Me.components)
        Me.CmdCargar1 = New cmdCargar.cmdCargar(Me.components)
        Me.CmdBorrar2 = New cmdBorrar.cmdBorrar(Me.components)
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.Label16 = New MetroFormCustomControls.CustomControl1
        Me.Label17 = New MetroFormCustomControls.CustomControl1
        Me.Label60 = New MetroFormCustomControls.CustomControl1
        Me.PanelFP = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.cmdEliminar = New MetroFormCustomControls.CustomButton
        Me.cmdNuevo = New MetroFormCustomControls.CustomButton
        Me.cmdBuscar = New MetroFormCustomControls.CustomButton
        Me.cmdCancelar = New MetroFormCustomControls.CustomButton
        Me.cmdGrabar = New MetroFormCustomControls.CustomButton
        Me.cmdModificar = New MetroFormCustomControls.CustomButton
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cmdPrimero = New MetroFormCustomControls.CustomButton
        Me.cmdSiguiente = New MetroFormCustomControls.CustomButton
        Me.cmdAnterior = New MetroFormCustomControls.CustomButton
        Me.cmdUltimo = New MetroFormCustomControls.CustomButton
        CType(Me.DgCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panelcheque.SuspendLayout()
        CType(Me.dgFacturas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdGrabar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdNuevo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdBorrar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdCargar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDebitos.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgformas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdNuevo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdCargar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdBorrar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFP.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(322, 150)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 497
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.BorderColor = System.Drawing.Color.Empty
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(176, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(152, 23)
        Me.Label5.TabIndex = 453
        Me.Label5.Text = "Label5"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TxtMoneda10
        '
        Me.TxtMoneda10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda10.Location = New System.Drawing.Point(336, 168)
        Me.TxtMoneda10.Name = "TxtMoneda10"
        Me.TxtMoneda10.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda10.TabIndex = 454
        Me.TxtMoneda10.Text = "TxtMoneda10"
        Me.TxtMoneda10.TxtMonedaBase = "0"
        Me.TxtMoneda10.TxtMonedaDecimales = Nothing
        '
        'DgCheque
        '
        Me.DgCheque.AlternatingBackColor = System.Drawing.Color.Lavender
        Me.DgCheque.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DgCheque.BackgroundColor = System.Drawing.Color.LightGray
        Me.DgCheque.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DgCheque.CaptionBackColor = System.Drawing.Color.LightSteelBlue
        Me.DgCheque.CaptionForeColor = System.Drawing.Color.MidnightBlue
        Me.DgCheque.DataMember = ""
        Me.DgCheque.FlatMode = True
        Me.DgCheque.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.DgCheque.ForeColor = System.Drawing.Color.MidnightBlue
        Me.DgCheque.GridLineColor = System.Drawing.Color.Gainsboro
        Me.DgCheque.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.DgCheque.HeaderBackColor = System.Drawing.Color.MidnightBlue
        Me.DgCheque.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DgCheque.HeaderForeColor = System.Drawing.Color.WhiteSmoke
        Me.DgCheque.LinkColor = System.Drawing.Color.Teal
        Me.DgCheque.Location = New System.Drawing.Point(8, 16)
        Me.DgCheque.Name = "DgCheque"
        Me.DgCheque.ParentRowsBackColor = System.Drawing.Color.Gainsboro
        Me.DgCheque.ParentRowsForeColor = System.Drawing.Color.MidnightBlue
        Me.DgCheque.PreferredColumnWidth = 50
        Me.DgCheque.PreferredRowHeight = 30
        Me.DgCheque.ReadOnly = True
        Me.DgCheque.SelectionBackColor = System.Drawing.Color.CadetBlue
        Me.DgCheque.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.DgCheque.Size = New System.Drawing.Size(720, 144)
        Me.DgCheque.TabIndex = 424
        '
        'Panelcheque
        '
        Me.Panelcheque.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panelcheque.Controls.Add(Me.DgCheque)
        Me.Panelcheque.Controls.Add(Me.TxtMoneda10)
        Me.Panelcheque.Controls.Add(Me.Label5)
        Me.Panelcheque.Location = New System.Drawing.Point(3, 236)
        Me.Panelcheque.Name = "Panelcheque"
        Me.Panelcheque.Size = New System.Drawing.Size(776, 289)
        Me.Panelcheque.TabIndex = 493
        '
        'dgFacturas
        '
        Me.dgFacturas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgFacturas.DataMember = ""
        Me.dgFacturas.FlatMode = True
        Me.dgFacturas.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgFacturas.Location = New System.Drawing.Point(8, 32)
        Me.dgFacturas.Name = "dgFacturas"
        Me.dgFacturas.Size = New System.Drawing.Size(728, 216)
        Me.dgFacturas.TabIndex = 15
        '
        'linea16
        '
        Me.linea16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linea16.BackColor = System.Drawing.Color.SpringGreen
        Me.linea16.BorderColor = System.Drawing.Color.Empty
        Me.linea16.Cursor = System.Windows.Forms.Cursors.Default
        Me.linea16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.linea16.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linea16.ForeColor = System.Drawing.Color.Black
        Me.linea16.Location = New System.Drawing.Point(736, 17)
        Me.linea16.Name = "linea16"
        Me.linea16.Size = New System.Drawing.Size(16, 24)
        Me.linea16.TabIndex = 520
        Me.linea16.Visible = False
        '
        'linea15
        '
        Me.linea15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linea15.BackColor = System.Drawing.Color.SpringGreen
        Me.linea15.BorderColor = System.Drawing.Color.Empty
        Me.linea15.Cursor = System.Windows.Forms.Cursors.Default
        Me.linea15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.linea15.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linea15.ForeColor = System.Drawing.Color.Black
        Me.linea15.Location = New System.Drawing.Point(744, 9)
        Me.linea15.Name = "linea15"
        Me.linea15.Size = New System.Drawing.Size(23, 19)
        Me.linea15.TabIndex = 521
        Me.linea15.Visible = False
        '
        'linea14
        '
        Me.linea14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linea14.BackColor = System.Drawing.Color.SpringGreen
        Me.linea14.BorderColor = System.Drawing.Color.Empty
        Me.linea14.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.linea14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.linea14.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linea14.ForeColor = System.Drawing.Color.Black
        Me.linea14.Location = New System.Drawing.Point(760, 41)
        Me.linea14.Name = "linea14"
        Me.linea14.Size = New System.Drawing.Size(15, 3)
        Me.linea14.TabIndex = 523
        Me.linea14.Visible = False
        '
        'linea13
        '
        Me.linea13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linea13.BackColor = System.Drawing.Color.SpringGreen
        Me.linea13.BorderColor = System.Drawing.Color.Empty
        Me.linea13.Cursor = System.Windows.Forms.Cursors.Default
        Me.linea13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.linea13.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linea13.ForeColor = System.Drawing.Color.Black
        Me.linea13.Location = New System.Drawing.Point(736, 25)
        Me.linea13.Name = "linea13"
        Me.linea13.Size = New System.Drawing.Size(40, 3)
        Me.linea13.TabIndex = 522
        Me.linea13.Visible = False
        '
        'Linea12
        '
        Me.Linea12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea12.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea12.BorderColor = System.Drawing.Color.Empty
        Me.Linea12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Linea12.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Linea12.ForeColor = System.Drawing.Color.Black
        Me.Linea12.Location = New System.Drawing.Point(736, 9)
        Me.Linea12.Name = "Linea12"
        Me.Linea12.Size = New System.Drawing.Size(16, 42)
        Me.Linea12.TabIndex = 519
        Me.Linea12.Visible = False
        '
        'linea11
        '
        Me.linea11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linea11.BackColor = System.Drawing.Color.SpringGreen
        Me.linea11.BorderColor = System.Drawing.Color.Empty
        Me.linea11.Cursor = System.Windows.Forms.Cursors.Default
        Me.linea11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.linea11.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linea11.ForeColor = System.Drawing.Color.Black
        Me.linea11.Location = New System.Drawing.Point(736, 33)
        Me.linea11.Name = "linea11"
        Me.linea11.Size = New System.Drawing.Size(32, 3)
        Me.linea11.TabIndex = 524
        Me.linea11.Visible = False
        '
        'TxtMoneda14
        '
        Me.TxtMoneda14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda14.Enabled = False
        Me.TxtMoneda14.Location = New System.Drawing.Point(16, 256)
        Me.TxtMoneda14.Name = "TxtMoneda14"
        Me.TxtMoneda14.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda14.TabIndex = 484
        Me.TxtMoneda14.Text = "TxtMoneda14"
        Me.TxtMoneda14.TxtMonedaBase = "0"
        Me.TxtMoneda14.TxtMonedaDecimales = Nothing
        '
        'TextBox21
        '
        Me.TextBox21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox21.Location = New System.Drawing.Point(648, 32)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(88, 20)
        Me.TextBox21.TabIndex = 13
        Me.TextBox21.Text = "TextBox21"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.BorderColor = System.Drawing.Color.Empty
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label26.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(496, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(56, 23)
        Me.Label26.TabIndex = 422
        Me.Label26.Text = "Moneda"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.BorderColor = System.Drawing.Color.Empty
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label19.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(8, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 23)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Compte."
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.BorderColor = System.Drawing.Color.Empty
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label21.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(80, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(168, 23)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Descripcion"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.BorderColor = System.Drawing.Color.Empty
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label23.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(248, 8)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(88, 23)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Numero"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.BorderColor = System.Drawing.Color.Empty
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label24.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(344, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(56, 23)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Cuota"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.BorderColor = System.Drawing.Color.Empty
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label25.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(400, 8)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(88, 23)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "Importe"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.BorderColor = System.Drawing.Color.Empty
        Me.Label27.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label27.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(552, 8)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(88, 23)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "Cotizacion"
        '
        'TextBox17
        '
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox17.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox17.Location = New System.Drawing.Point(8, 32)
        Me.TextBox17.MaxLength = 5
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(72, 20)
        Me.TextBox17.TabIndex = 6
        Me.TextBox17.Text = "TEXTBOX17"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.BorderColor = System.Drawing.Color.Empty
        Me.Label28.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label28.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(648, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 23)
        Me.Label28.TabIndex = 7
        Me.Label28.Text = "Vcto"
        '
        'TextBox18
        '
        Me.TextBox18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox18.Location = New System.Drawing.Point(248, 32)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(96, 20)
        Me.TextBox18.TabIndex = 8
        Me.TextBox18.Text = "TextBox18"
        '
        'TextBox19
        '
        Me.TextBox19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox19.Location = New System.Drawing.Point(344, 32)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(56, 20)
        Me.TextBox19.TabIndex = 9
        Me.TextBox19.Text = "TextBox19"
        '
        'TxtMoneda9
        '
        Me.TxtMoneda9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda9.Location = New System.Drawing.Point(400, 32)
        Me.TxtMoneda9.Name = "TxtMoneda9"
        Me.TxtMoneda9.Size = New System.Drawing.Size(96, 20)
        Me.TxtMoneda9.TabIndex = 10
        Me.TxtMoneda9.Text = "TxtMoneda9"
        Me.TxtMoneda9.TxtMonedaBase = "0"
        Me.TxtMoneda9.TxtMonedaDecimales = Nothing
        '
        'TextBox20
        '
        Me.TextBox20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox20.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox20.Enabled = False
        Me.TextBox20.Location = New System.Drawing.Point(496, 32)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(56, 20)
        Me.TextBox20.TabIndex = 11
        Me.TextBox20.Text = "TEXTBOX20"
        '
        'TxtMoneda11
        '
        Me.TxtMoneda11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda11.Enabled = False
        Me.TxtMoneda11.Location = New System.Drawing.Point(552, 32)
        Me.TxtMoneda11.Name = "TxtMoneda11"
        Me.TxtMoneda11.Size = New System.Drawing.Size(96, 20)
        Me.TxtMoneda11.TabIndex = 12
        Me.TxtMoneda11.Text = "TxtMoneda11"
        Me.TxtMoneda11.TxtMonedaBase = "0"
        Me.TxtMoneda11.TxtMonedaDecimales = Nothing
        '
        'label30
        '
        Me.label30.BackColor = System.Drawing.Color.Transparent
        Me.label30.BorderColor = System.Drawing.Color.Empty
        Me.label30.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.label30.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label30.ForeColor = System.Drawing.Color.Black
        Me.label30.Location = New System.Drawing.Point(136, 256)
        Me.label30.Name = "label30"
        Me.label30.Size = New System.Drawing.Size(128, 24)
        Me.label30.TabIndex = 19
        Me.label30.Text = "Label30"
        Me.label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMoneda12
        '
        Me.TxtMoneda12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda12.Enabled = False
        Me.TxtMoneda12.Location = New System.Drawing.Point(272, 256)
        Me.TxtMoneda12.Name = "TxtMoneda12"
        Me.TxtMoneda12.Size = New System.Drawing.Size(128, 20)
        Me.TxtMoneda12.TabIndex = 20
        Me.TxtMoneda12.Text = "TxtMoneda12"
        Me.TxtMoneda12.TxtMonedaBase = "0"
        Me.TxtMoneda12.TxtMonedaDecimales = Nothing
        '
        'CmdGrabar1
        '
        Me.CmdGrabar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdGrabar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdGrabar1.Image = My.Resources.Resources.disquete__1_1
        Me.CmdGrabar1.Location = New System.Drawing.Point(744, 64)
        Me.CmdGrabar1.Name = "CmdGrabar1"
        Me.CmdGrabar1.Size = New System.Drawing.Size(25, 25)
        Me.CmdGrabar1.TabIndex = 21
        Me.CmdGrabar1.TabStop = False
        '
        'CmdNuevo1
        '
        Me.CmdNuevo1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdNuevo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdNuevo1.Image = My.Resources.Resources.archivo__2_
        Me.CmdNuevo1.Location = New System.Drawing.Point(744, 88)
        Me.CmdNuevo1.Name = "CmdNuevo1"
        Me.CmdNuevo1.Size = New System.Drawing.Size(25, 25)
        Me.CmdNuevo1.TabIndex = 22
        Me.CmdNuevo1.TabStop = False
        '
        'CmdBorrar1
        '
        Me.CmdBorrar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdBorrar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdBorrar1.Image = My.Resources.Resources.eliminar__2_
        Me.CmdBorrar1.Location = New System.Drawing.Point(744, 112)
        Me.CmdBorrar1.Name = "CmdBorrar1"
        Me.CmdBorrar1.Size = New System.Drawing.Size(25, 25)
        Me.CmdBorrar1.TabIndex = 23
        Me.CmdBorrar1.TabStop = False
        '
        'TxtMoneda13
        '
        Me.TxtMoneda13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda13.Enabled = False
        Me.TxtMoneda13.Location = New System.Drawing.Point(648, 32)
        Me.TxtMoneda13.Name = "TxtMoneda13"
        Me.TxtMoneda13.Size = New System.Drawing.Size(88, 20)
        Me.TxtMoneda13.TabIndex = 483
        Me.TxtMoneda13.Text = "TxtMoneda13"
        Me.TxtMoneda13.TxtMonedaBase = "0"
        Me.TxtMoneda13.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda15
        '
        Me.TxtMoneda15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda15.Enabled = False
        Me.TxtMoneda15.Location = New System.Drawing.Point(600, 256)
        Me.TxtMoneda15.Name = "TxtMoneda15"
        Me.TxtMoneda15.Size = New System.Drawing.Size(136, 20)
        Me.TxtMoneda15.TabIndex = 485
        Me.TxtMoneda15.Text = "TxtMoneda15"
        Me.TxtMoneda15.TxtMonedaBase = "0"
        Me.TxtMoneda15.TxtMonedaDecimales = Nothing
        '
        'Label14
        '
        Me.Label14.BorderColor = System.Drawing.Color.Empty
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(408, 256)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(184, 24)
        Me.Label14.TabIndex = 486
        Me.Label14.Text = "Label14"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox23
        '
        Me.TextBox23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox23.Location = New System.Drawing.Point(80, 32)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(168, 20)
        Me.TextBox23.TabIndex = 482
        Me.TextBox23.Text = "TextBox23"
        '
        'CmdCargar2
        '
        Me.CmdCargar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdCargar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdCargar2.Image = CType(resources.GetObject("CmdCargar2.Image"), System.Drawing.Image)
        Me.CmdCargar2.Location = New System.Drawing.Point(744, 136)
        Me.CmdCargar2.Name = "CmdCargar2"
        Me.CmdCargar2.Size = New System.Drawing.Size(25, 25)
        Me.CmdCargar2.TabIndex = 487
        Me.CmdCargar2.TabStop = False
        '
        'PanelDebitos
        '
        Me.PanelDebitos.BackColor = System.Drawing.Color.Transparent
        Me.PanelDebitos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelDebitos.Controls.Add(Me.CmdCargar2)
        Me.PanelDebitos.Controls.Add(Me.TextBox23)
        Me.PanelDebitos.Controls.Add(Me.Label14)
        Me.PanelDebitos.Controls.Add(Me.TxtMoneda15)
        Me.PanelDebitos.Controls.Add(Me.TxtMoneda13)
        Me.PanelDebitos.Controls.Add(Me.CmdBorrar1)
        Me.PanelDebitos.Controls.Add(Me.CmdNuevo1)
        Me.PanelDebitos.Controls.Add(Me.CmdGrabar1)
        Me.PanelDebitos.Controls.Add(Me.TxtMoneda12)
        Me.PanelDebitos.Controls.Add(Me.label30)
        Me.PanelDebitos.Controls.Add(Me.TxtMoneda11)
        Me.PanelDebitos.Controls.Add(Me.TextBox20)
        Me.PanelDebitos.Controls.Add(Me.TxtMoneda9)
        Me.PanelDebitos.Controls.Add(Me.TextBox19)
        Me.PanelDebitos.Controls.Add(Me.TextBox18)
        Me.PanelDebitos.Controls.Add(Me.Label28)
        Me.PanelDebitos.Controls.Add(Me.TextBox17)
        Me.PanelDebitos.Controls.Add(Me.Label27)
        Me.PanelDebitos.Controls.Add(Me.Label25)
        Me.PanelDebitos.Controls.Add(Me.Label24)
        Me.PanelDebitos.Controls.Add(Me.Label23)
        Me.PanelDebitos.Controls.Add(Me.Label21)
        Me.PanelDebitos.Controls.Add(Me.Label19)
        Me.PanelDebitos.Controls.Add(Me.Label26)
        Me.PanelDebitos.Controls.Add(Me.TextBox21)
        Me.PanelDebitos.Controls.Add(Me.TxtMoneda14)
        Me.PanelDebitos.Controls.Add(Me.linea11)
        Me.PanelDebitos.Controls.Add(Me.Linea12)
        Me.PanelDebitos.Controls.Add(Me.linea13)
        Me.PanelDebitos.Controls.Add(Me.linea14)
        Me.PanelDebitos.Controls.Add(Me.linea15)
        Me.PanelDebitos.Controls.Add(Me.linea16)
        Me.PanelDebitos.Controls.Add(Me.dgFacturas)
        Me.PanelDebitos.Location = New System.Drawing.Point(3, 236)
        Me.PanelDebitos.Name = "PanelDebitos"
        Me.PanelDebitos.Size = New System.Drawing.Size(776, 289)
        Me.PanelDebitos.TabIndex = 495
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(778, 550)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 489
        Me.BottomRightColor.TextDisplayed = False
        Me.BottomRightColor.Visible = False
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CheckedListBox1.BackColor = System.Drawing.Color.GhostWhite
        Me.CheckedListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CheckedListBox1.Items.AddRange(New Object() {"Afecta Comprobantes", "Recibos a Cuenta"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(606, 165)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(168, 62)
        Me.CheckedListBox1.TabIndex = 497
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.BorderColor = System.Drawing.Color.Empty
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(360, 206)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 16)
        Me.Label7.TabIndex = 465
        Me.Label7.Text = "Descuento"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMoneda2
        '
        Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda2.Location = New System.Drawing.Point(478, 204)
        Me.TxtMoneda2.Name = "TxtMoneda2"
        Me.TxtMoneda2.Size = New System.Drawing.Size(107, 20)
        Me.TxtMoneda2.TabIndex = 11
        Me.TxtMoneda2.Text = "TxtMoneda2"
        Me.TxtMoneda2.TxtMonedaBase = "0"
        Me.TxtMoneda2.TxtMonedaDecimales = Nothing
        '
        'TextBox9
        '
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.Location = New System.Drawing.Point(160, 80)
        Me.TextBox9.MaxLength = 10
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(103, 20)
        Me.TextBox9.TabIndex = 5
        Me.TextBox9.Text = "TextBox9"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.BorderColor = System.Drawing.Color.Empty
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label8.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(6, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 16)
        Me.Label8.TabIndex = 419
        Me.Label8.Text = "Fecha de Pago"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.BorderColor = System.Drawing.Color.Empty
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 16)
        Me.Label1.TabIndex = 343
        Me.Label1.Text = "Sucursal"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(160, 8)
        Me.TextBox2.MaxLength = 5
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(72, 20)
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.Text = "TextBox2"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.BorderColor = System.Drawing.Color.Empty
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(232, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(340, 16)
        Me.Label9.TabIndex = 353
        Me.Label9.Text = "Label9"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox3.Location = New System.Drawing.Point(160, 32)
        Me.TextBox3.MaxLength = 30
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(72, 20)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Text = "TEXTBOX3"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.BorderColor = System.Drawing.Color.Empty
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label10.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(240, 34)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(336, 16)
        Me.Label10.TabIndex = 356
        Me.Label10.Text = "Label10"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderColor = System.Drawing.Color.Empty
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(8, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 16)
        Me.Label2.TabIndex = 355
        Me.Label2.Text = "Proveedor"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.BorderColor = System.Drawing.Color.Empty
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label11.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(240, 58)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(152, 16)
        Me.Label11.TabIndex = 359
        Me.Label11.Text = "Label11"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.BorderColor = System.Drawing.Color.Empty
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(-3, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 16)
        Me.Label3.TabIndex = 358
        Me.Label3.Text = "Tipo de Comprobante"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox4.Location = New System.Drawing.Point(160, 56)
        Me.TextBox4.MaxLength = 5
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(72, 20)
        Me.TextBox4.TabIndex = 3
        Me.TextBox4.Text = "TEXTBOX4"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.BorderColor = System.Drawing.Color.Empty
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(390, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 16)
        Me.Label4.TabIndex = 361
        Me.Label4.Text = "Número"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.Location = New System.Drawing.Point(481, 56)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(104, 20)
        Me.TextBox5.TabIndex = 4
        Me.TextBox5.Text = "TextBox5"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.BorderColor = System.Drawing.Color.Empty
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label20.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(8, 106)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(144, 16)
        Me.Label20.TabIndex = 419
        Me.Label20.Text = "Moneda"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox6.Location = New System.Drawing.Point(160, 104)
        Me.TextBox6.MaxLength = 5
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(72, 20)
        Me.TextBox6.TabIndex = 6
        Me.TextBox6.Text = "TEXTBOX6"
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.BorderColor = System.Drawing.Color.Empty
        Me.Label66.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label66.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.ForeColor = System.Drawing.Color.Black
        Me.Label66.Location = New System.Drawing.Point(13, 154)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(136, 20)
        Me.Label66.TabIndex = 428
        Me.Label66.Text = "cotizacion2"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label59
        '
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.BorderColor = System.Drawing.Color.Empty
        Me.Label59.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label59.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.ForeColor = System.Drawing.Color.Black
        Me.Label59.Location = New System.Drawing.Point(12, 130)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(138, 20)
        Me.Label59.TabIndex = 427
        Me.Label59.Text = "cotizacion1"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMoneda25
        '
        Me.TxtMoneda25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda25.Location = New System.Drawing.Point(160, 128)
        Me.TxtMoneda25.Name = "TxtMoneda25"
        Me.TxtMoneda25.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda25.TabIndex = 7
        Me.TxtMoneda25.Text = "TxtMoneda25"
        Me.TxtMoneda25.TxtMonedaBase = "0"
        Me.TxtMoneda25.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda26
        '
        Me.TxtMoneda26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda26.Location = New System.Drawing.Point(160, 152)
        Me.TxtMoneda26.Name = "TxtMoneda26"
        Me.TxtMoneda26.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda26.TabIndex = 8
        Me.TxtMoneda26.Text = "TxtMoneda26"
        Me.TxtMoneda26.TxtMonedaBase = "0"
        Me.TxtMoneda26.TxtMonedaDecimales = Nothing
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.cot2venta)
        Me.GroupBox5.Controls.Add(Me.cot2compra)
        Me.GroupBox5.Location = New System.Drawing.Point(267, 148)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(168, 30)
        Me.GroupBox5.TabIndex = 432
        Me.GroupBox5.TabStop = False
        '
        'cot2venta
        '
        Me.cot2venta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cot2venta.Location = New System.Drawing.Point(88, 5)
        Me.cot2venta.Name = "cot2venta"
        Me.cot2venta.Size = New System.Drawing.Size(80, 25)
        Me.cot2venta.TabIndex = 12
        Me.cot2venta.Text = "Venta"
        '
        'cot2compra
        '
        Me.cot2compra.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cot2compra.Location = New System.Drawing.Point(6, 5)
        Me.cot2compra.Name = "cot2compra"
        Me.cot2compra.Size = New System.Drawing.Size(88, 24)
        Me.cot2compra.TabIndex = 11
        Me.cot2compra.Text = "Compra"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.cot1venta)
        Me.GroupBox4.Controls.Add(Me.cot1compra)
        Me.GroupBox4.Location = New System.Drawing.Point(267, 124)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(168, 30)
        Me.GroupBox4.TabIndex = 431
        Me.GroupBox4.TabStop = False
        '
        'cot1venta
        '
        Me.cot1venta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cot1venta.Location = New System.Drawing.Point(88, 7)
        Me.cot1venta.Name = "cot1venta"
        Me.cot1venta.Size = New System.Drawing.Size(80, 24)
        Me.cot1venta.TabIndex = 9
        Me.cot1venta.Text = "Venta"
        '
        'cot1compra
        '
        Me.cot1compra.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cot1compra.Location = New System.Drawing.Point(6, 6)
        Me.cot1compra.Name = "cot1compra"
        Me.cot1compra.Size = New System.Drawing.Size(90, 24)
        Me.cot1compra.TabIndex = 8
        Me.cot1compra.Text = "Compra"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.BorderColor = System.Drawing.Color.Empty
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label15.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(312, 182)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(157, 16)
        Me.Label15.TabIndex = 434
        Me.Label15.Text = "Saldo"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.BorderColor = System.Drawing.Color.Empty
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(8, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 16)
        Me.Label6.TabIndex = 433
        Me.Label6.Text = "Importe"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMoneda1
        '
        Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda1.Location = New System.Drawing.Point(160, 176)
        Me.TxtMoneda1.Name = "TxtMoneda1"
        Me.TxtMoneda1.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda1.TabIndex = 9
        Me.TxtMoneda1.Text = "TxtMoneda1"
        Me.TxtMoneda1.TxtMonedaBase = "0"
        Me.TxtMoneda1.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda3
        '
        Me.TxtMoneda3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda3.Enabled = False
        Me.TxtMoneda3.Location = New System.Drawing.Point(478, 180)
        Me.TxtMoneda3.Name = "TxtMoneda3"
        Me.TxtMoneda3.ReadOnly = True
        Me.TxtMoneda3.Size = New System.Drawing.Size(107, 20)
        Me.TxtMoneda3.TabIndex = 436
        Me.TxtMoneda3.Text = "TxtMoneda3"
        Me.TxtMoneda3.TxtMonedaBase = "0"
        Me.TxtMoneda3.TxtMonedaDecimales = Nothing
        '
        'Label12
        '
        Me.Label12.BorderColor = System.Drawing.Color.Empty
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(239, 106)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(343, 19)
        Me.Label12.TabIndex = 466
        Me.Label12.Text = "Label12"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Fecha2
        '
        Me.Fecha2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fecha2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha2.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Fecha2.Location = New System.Drawing.Point(482, 80)
        Me.Fecha2.MaxLength = 10
        Me.Fecha2.Name = "Fecha2"
        Me.Fecha2.Size = New System.Drawing.Size(104, 20)
        Me.Fecha2.TabIndex = 581
        Me.Fecha2.Text = "Fecha2"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.BorderColor = System.Drawing.Color.Empty
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label18.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(390, 83)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(87, 16)
        Me.Label18.TabIndex = 582
        Me.Label18.Text = "Fecha Proceso"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Fecha2)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.TxtMoneda3)
        Me.Panel1.Controls.Add(Me.TxtMoneda1)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox5)
        Me.Panel1.Controls.Add(Me.TxtMoneda26)
        Me.Panel1.Controls.Add(Me.TxtMoneda25)
        Me.Panel1.Controls.Add(Me.Label59)
        Me.Panel1.Controls.Add(Me.Label66)
        Me.Panel1.Controls.Add(Me.TextBox6)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.TextBox5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.TextBox4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.TextBox3)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.TextBox9)
        Me.Panel1.Controls.Add(Me.TxtMoneda2)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 232)
        Me.Panel1.TabIndex = 485
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Red
        Me.Label29.Location = New System.Drawing.Point(393, 21)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(193, 18)
        Me.Label29.TabIndex = 602
        Me.Label29.Text = "Label29"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label29.Visible = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(-6, -4)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 488
        Me.TopLeftColor.TextDisplayed = False
        Me.TopLeftColor.Visible = False
        '
        'TextBox12
        '
        Me.TextBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox12.Location = New System.Drawing.Point(707, 203)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(56, 20)
        Me.TextBox12.TabIndex = 486
        Me.TextBox12.Text = "TextBox12"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(51, -5)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 490
        Me.TextBox1.Text = "TextBox1"
        '
        'cmdDebitos
        '
        Me.cmdDebitos.BackColor = System.Drawing.Color.Transparent
        Me.cmdDebitos.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDebitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDebitos.ForeColor = System.Drawing.Color.Black
        Me.cmdDebitos.Location = New System.Drawing.Point(387, 525)
        Me.cmdDebitos.Name = "cmdDebitos"
        Me.cmdDebitos.OnHoverBackground = System.Drawing.Color.DarkGray
        Me.cmdDebitos.OnHoverFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDebitos.OnHoverForeColor = System.Drawing.Color.White
        Me.cmdDebitos.Size = New System.Drawing.Size(387, 23)
        Me.cmdDebitos.TabIndex = 494
        Me.cmdDebitos.Text = "Facturas a Pagar"
        Me.cmdDebitos.UseVisualStyleBackColor = False
        '
        'cmdFormaPago
        '
        Me.cmdFormaPago.BackColor = System.Drawing.Color.Transparent
        Me.cmdFormaPago.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFormaPago.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaPago.ForeColor = System.Drawing.Color.Black
        Me.cmdFormaPago.Location = New System.Drawing.Point(8, 525)
        Me.cmdFormaPago.Name = "cmdFormaPago"
        Me.cmdFormaPago.OnHoverBackground = System.Drawing.Color.DarkGray
        Me.cmdFormaPago.OnHoverFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaPago.OnHoverForeColor = System.Drawing.Color.White
        Me.cmdFormaPago.Size = New System.Drawing.Size(368, 23)
        Me.cmdFormaPago.TabIndex = 492
        Me.cmdFormaPago.Text = "Forma de Pago"
        Me.cmdFormaPago.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.BorderColor = System.Drawing.Color.Empty
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(8, 64)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 14)
        Me.Label13.TabIndex = 529
        Me.Label13.Text = "Label13"
        '
        'dgformas
        '
        Me.dgformas.AlternatingBackColor = System.Drawing.SystemColors.WindowFrame
        Me.dgformas.BackgroundColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.dgformas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgformas.CaptionBackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(182, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.dgformas.CaptionForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgformas.DataMember = ""
        Me.dgformas.FlatMode = True
        Me.dgformas.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.dgformas.GridLineColor = System.Drawing.Color.SteelBlue
        Me.dgformas.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.dgformas.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.dgformas.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgformas.Location = New System.Drawing.Point(8, 80)
        Me.dgformas.Name = "dgformas"
        Me.dgformas.PreferredColumnWidth = 50
        Me.dgformas.PreferredRowHeight = 30
        Me.dgformas.Size = New System.Drawing.Size(720, 168)
        Me.dgformas.TabIndex = 391
        '
        'TextBox14
        '
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox14.Location = New System.Drawing.Point(480, 80)
        Me.TextBox14.MaxLength = 60
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(248, 20)
        Me.TextBox14.TabIndex = 474
        Me.TextBox14.Text = "TextBox14"
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.BorderColor = System.Drawing.Color.Empty
        Me.Label61.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.ForeColor = System.Drawing.Color.Black
        Me.Label61.Location = New System.Drawing.Point(240, 64)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(96, 14)
        Me.Label61.TabIndex = 466
        Me.Label61.Text = "Cheque N°"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox7.Location = New System.Drawing.Point(8, 80)
        Me.TextBox7.MaxLength = 5
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(64, 20)
        Me.TextBox7.TabIndex = 470
        Me.TextBox7.Text = "TEXTBOX7"
        '
        'Label63
        '
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.BorderColor = System.Drawing.Color.Empty
        Me.Label63.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.ForeColor = System.Drawing.Color.Black
        Me.Label63.Location = New System.Drawing.Point(384, 64)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(72, 14)
        Me.Label63.TabIndex = 468
        Me.Label63.Text = "Vcmto."
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox13
        '
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox13.Location = New System.Drawing.Point(384, 80)
        Me.TextBox13.MaxLength = 10
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(96, 20)
        Me.TextBox13.TabIndex = 473
        Me.TextBox13.Text = "TextBox13"
        '
        'Linea4
        '
        Me.Linea4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea4.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea4.BorderColor = System.Drawing.Color.Empty
        Me.Linea4.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.Linea4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Linea4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Linea4.ForeColor = System.Drawing.Color.Black
        Me.Linea4.Location = New System.Drawing.Point(744, 112)
        Me.Linea4.Name = "Linea4"
        Me.Linea4.Size = New System.Drawing.Size(15, 3)
        Me.Linea4.TabIndex = 523
        Me.Linea4.Visible = False
        '
        'Linea2
        '
        Me.Linea2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea2.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea2.BorderColor = System.Drawing.Color.Empty
        Me.Linea2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Linea2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Linea2.ForeColor = System.Drawing.Color.Black
        Me.Linea2.Location = New System.Drawing.Point(720, 96)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(40, 3)
        Me.Linea2.TabIndex = 522
        Me.Linea2.Visible = False
        '
        'Linea1
        '
        Me.Linea1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea1.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea1.BorderColor = System.Drawing.Color.Empty
        Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Linea1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Linea1.ForeColor = System.Drawing.Color.Black
        Me.Linea1.Location = New System.Drawing.Point(720, 80)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(16, 42)
        Me.Linea1.TabIndex = 519
        Me.Linea1.Visible = False
        '
        'Linea6
        '
        Me.Linea6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea6.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea6.BorderColor = System.Drawing.Color.Empty
        Me.Linea6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Linea6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Linea6.ForeColor = System.Drawing.Color.Black
        Me.Linea6.Location = New System.Drawing.Point(720, 104)
        Me.Linea6.Name = "Linea6"
        Me.Linea6.Size = New System.Drawing.Size(32, 3)
        Me.Linea6.TabIndex = 524
        Me.Linea6.Visible = False
        '
        'Linea5
        '
        Me.Linea5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea5.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea5.BorderColor = System.Drawing.Color.Empty
        Me.Linea5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Linea5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Linea5.ForeColor = System.Drawing.Color.Black
        Me.Linea5.Location = New System.Drawing.Point(720, 88)
        Me.Linea5.Name = "Linea5"
        Me.Linea5.Size = New System.Drawing.Size(16, 24)
        Me.Linea5.TabIndex = 520
        Me.Linea5.Visible = False
        '
        'Linea3
        '
        Me.Linea3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea3.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea3.BorderColor = System.Drawing.Color.Empty
        Me.Linea3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Linea3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Linea3.ForeColor = System.Drawing.Color.Black
        Me.Linea3.Location = New System.Drawing.Point(728, 80)
        Me.Linea3.Name = "Linea3"
        Me.Linea3.Size = New System.Drawing.Size(23, 19)
        Me.Linea3.TabIndex = 521
        Me.Linea3.Visible = False
        '
        'cmdGrabar2
        '
        Me.cmdGrabar2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrabar2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrabar2.ForeColor = System.Drawing.Color.Black
        Me.cmdGrabar2.Image = My.Resources.Resources.disquete__1_1
        Me.cmdGrabar2.Location = New System.Drawing.Point(736, 80)
        Me.cmdGrabar2.Name = "cmdGrabar2"
        Me.cmdGrabar2.OnHoverBackground = System.Drawing.Color.DarkGray
        Me.cmdGrabar2.OnHoverFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrabar2.OnHoverForeColor = System.Drawing.Color.White
        Me.cmdGrabar2.Size = New System.Drawing.Size(25, 25)
        Me.cmdGrabar2.TabIndex = 483
        Me.cmdGrabar2.Text = "Button1"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.BorderColor = System.Drawing.Color.Empty
        Me.Label51.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.Color.Black
        Me.Label51.Location = New System.Drawing.Point(16, 8)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(80, 14)
        Me.Label51.TabIndex = 458
        Me.Label51.Text = "F.Pago"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox51
        '
        Me.TextBox51.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox51.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox51.Location = New System.Drawing.Point(8, 25)
        Me.TextBox51.MaxLength = 5
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(88, 20)
        Me.TextBox51.TabIndex = 12
        Me.TextBox51.Text = "TEXTBOX51"
        '
        'TextBox25
        '
        Me.TextBox25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox25.Location = New System.Drawing.Point(344, 25)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(136, 20)
        Me.TextBox25.TabIndex = 483
        Me.TextBox25.Text = "TextBox25"
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.BorderColor = System.Drawing.Color.Empty
        Me.Label52.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.Color.Black
        Me.Label52.Location = New System.Drawing.Point(680, 8)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(88, 14)
        Me.Label52.TabIndex = 459
        Me.Label52.Text = "Importe"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMoneda4
        '
        Me.TxtMoneda4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda4.Location = New System.Drawing.Point(672, 25)
        Me.TxtMoneda4.Name = "TxtMoneda4"
        Me.TxtMoneda4.Size = New System.Drawing.Size(96, 20)
        Me.TxtMoneda4.TabIndex = 16
        Me.TxtMoneda4.Text = "TxtMoneda4"
        Me.TxtMoneda4.TxtMonedaBase = "0"
        Me.TxtMoneda4.TxtMonedaDecimales = Nothing
        '
        'TextBox50
        '
        Me.TextBox50.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox50.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox50.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox50.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox50.Location = New System.Drawing.Point(264, 25)
        Me.TextBox50.MaxLength = 5
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(80, 20)
        Me.TextBox50.TabIndex = 13
        Me.TextBox50.Text = "TEXTBOX50"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.BorderColor = System.Drawing.Color.Empty
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(16, 256)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(168, 20)
        Me.Label22.TabIndex = 452
        Me.Label22.Text = "Suma de los importes:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMoneda8
        '
        Me.TxtMoneda8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda8.Location = New System.Drawing.Point(544, 256)
        Me.TxtMoneda8.Name = "TxtMoneda8"
        Me.TxtMoneda8.ReadOnly = True
        Me.TxtMoneda8.Size = New System.Drawing.Size(152, 20)
        Me.TxtMoneda8.TabIndex = 455
        Me.TxtMoneda8.Text = "TxtMoneda8"
        Me.TxtMoneda8.TxtMonedaBase = "0"
        Me.TxtMoneda8.TxtMonedaDecimales = Nothing
        '
        'lblDiferencia
        '
        Me.lblDiferencia.BorderColor = System.Drawing.Color.Empty
        Me.lblDiferencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDiferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiferencia.ForeColor = System.Drawing.Color.Black
        Me.lblDiferencia.Location = New System.Drawing.Point(392, 256)
        Me.lblDiferencia.Name = "lblDiferencia"
        Me.lblDiferencia.Size = New System.Drawing.Size(144, 20)
        Me.lblDiferencia.TabIndex = 453
        Me.lblDiferencia.Text = "Diferencia"
        Me.lblDiferencia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMoneda7
        '
        Me.TxtMoneda7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda7.Location = New System.Drawing.Point(192, 256)
        Me.TxtMoneda7.Name = "TxtMoneda7"
        Me.TxtMoneda7.ReadOnly = True
        Me.TxtMoneda7.Size = New System.Drawing.Size(184, 20)
        Me.TxtMoneda7.TabIndex = 454
        Me.TxtMoneda7.Text = "TxtMoneda7"
        Me.TxtMoneda7.TxtMonedaBase = "0"
        Me.TxtMoneda7.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda5
        '
        Me.TxtMoneda5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda5.Location = New System.Drawing.Point(480, 25)
        Me.TxtMoneda5.Name = "TxtMoneda5"
        Me.TxtMoneda5.Size = New System.Drawing.Size(104, 20)
        Me.TxtMoneda5.TabIndex = 14
        Me.TxtMoneda5.Text = "TxtMoneda5"
        Me.TxtMoneda5.TxtMonedaBase = "0"
        Me.TxtMoneda5.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda6
        '
        Me.TxtMoneda6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda6.Location = New System.Drawing.Point(584, 25)
        Me.TxtMoneda6.Name = "TxtMoneda6"
        Me.TxtMoneda6.Size = New System.Drawing.Size(88, 20)
        Me.TxtMoneda6.TabIndex = 15
        Me.TxtMoneda6.Text = "TxtMoneda6"
        Me.TxtMoneda6.TxtMonedaBase = "0"
        Me.TxtMoneda6.TxtMonedaDecimales = Nothing
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.BorderColor = System.Drawing.Color.Empty
        Me.Label53.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.Color.Black
        Me.Label53.Location = New System.Drawing.Point(480, 8)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(104, 14)
        Me.Label53.TabIndex = 460
        Me.Label53.Text = "Cotización1"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.BorderColor = System.Drawing.Color.Empty
        Me.Label54.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.ForeColor = System.Drawing.Color.Black
        Me.Label54.Location = New System.Drawing.Point(584, 8)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(88, 14)
        Me.Label54.TabIndex = 461
        Me.Label54.Text = "Cotización2"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.BorderColor = System.Drawing.Color.Empty
        Me.Label50.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.Color.Black
        Me.Label50.Location = New System.Drawing.Point(264, 8)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(88, 14)
        Me.Label50.TabIndex = 457
        Me.Label50.Text = "Moneda"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.BorderColor = System.Drawing.Color.Empty
        Me.Label64.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(480, 64)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(208, 14)
        Me.Label64.TabIndex = 469
        Me.Label64.Text = "Beneficiario"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox24
        '
        Me.TextBox24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox24.Location = New System.Drawing.Point(96, 25)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(168, 20)
        Me.TextBox24.TabIndex = 483
        Me.TextBox24.Text = "TextBox24"
        '
        'CmdNuevo2
        '
        Me.CmdNuevo2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdNuevo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdNuevo2.Image = My.Resources.Resources.archivo__2_
        Me.CmdNuevo2.Location = New System.Drawing.Point(736, 104)
        Me.CmdNuevo2.Name = "CmdNuevo2"
        Me.CmdNuevo2.Size = New System.Drawing.Size(25, 25)
        Me.CmdNuevo2.TabIndex = 525
        Me.CmdNuevo2.TabStop = False
        '
        'CmdCargar1
        '
        Me.CmdCargar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdCargar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdCargar1.Image = CType(resources.GetObject("CmdCargar1.Image"), System.Drawing.Image)
        Me.CmdCargar1.Location = New System.Drawing.Point(736, 152)
        Me.CmdCargar1.Name = "CmdCargar1"
        Me.CmdCargar1.Size = New System.Drawing.Size(25, 25)
        Me.CmdCargar1.TabIndex = 526
        Me.CmdCargar1.TabStop = False
        '
        'CmdBorrar2
        '
        Me.CmdBorrar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdBorrar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdBorrar2.Image = My.Resources.Resources.eliminar__2_
        Me.CmdBorrar2.Location = New System.Drawing.Point(736, 128)
        Me.CmdBorrar2.Name = "CmdBorrar2"
        Me.CmdBorrar2.Size = New System.Drawing.Size(25, 25)
        Me.CmdBorrar2.TabIndex = 527
        Me.CmdBorrar2.TabStop = False
        '
        'TextBox11
        '
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox11.Location = New System.Drawing.Point(240, 80)
        Me.TextBox11.MaxLength = 30
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(144, 20)
        Me.TextBox11.TabIndex = 472
        Me.TextBox11.Text = "TextBox11"
        '
        'TextBox8
        '
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.Location = New System.Drawing.Point(72, 80)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(168, 20)
        Me.TextBox8.TabIndex = 471
        Me.TextBox8.Text = "TextBox8"
        '
        'TextBox10
        '
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox10.Location = New System.Drawing.Point(8, 80)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(120, 20)
        Me.TextBox10.TabIndex = 528
        Me.TextBox10.Text = "TEXTBOX10"
        '
        'TextBox15
        '
        Me.TextBox15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox15.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox15.Location = New System.Drawing.Point(8, 80)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(120, 20)
        Me.TextBox15.TabIndex = 530
        Me.TextBox15.Text = "15-CAJA"
        '
        'TextBox16
        '
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox16.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox16.Location = New System.Drawing.Point(128, 80)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(112, 20)
        Me.TextBox16.TabIndex = 531
        Me.TextBox16.Text = "16-CONCEPTO"
        '
        'TextBox22
        '
        Me.TextBox22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox22.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox22.Location = New System.Drawing.Point(240, 80)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.ReadOnly = True
        Me.TextBox22.Size = New System.Drawing.Size(488, 20)
        Me.TextBox22.TabIndex = 532
        Me.TextBox22.Text = "22-DESCRIPCION"
        '
        'Label16
        '
        Me.Label16.BorderColor = System.Drawing.Color.Empty
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(10, 64)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 14)
        Me.Label16.TabIndex = 533
        Me.Label16.Text = "Caja*"
        '
        'Label17
        '
        Me.Label17.BorderColor = System.Drawing.Color.Empty
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(129, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 14)
        Me.Label17.TabIndex = 534
        Me.Label17.Text = "Concepto*"
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.BorderColor = System.Drawing.Color.Empty
        Me.Label60.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.Color.Black
        Me.Label60.Location = New System.Drawing.Point(8, 64)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(120, 14)
        Me.Label60.TabIndex = 465
        Me.Label60.Text = "Banco"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelFP
        '
        Me.PanelFP.BackColor = System.Drawing.Color.Transparent
        Me.PanelFP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelFP.Controls.Add(Me.Label60)
        Me.PanelFP.Controls.Add(Me.Label17)
        Me.PanelFP.Controls.Add(Me.Label16)
        Me.PanelFP.Controls.Add(Me.TextBox22)
        Me.PanelFP.Controls.Add(Me.TextBox16)
        Me.PanelFP.Controls.Add(Me.TextBox15)
        Me.PanelFP.Controls.Add(Me.TextBox10)
        Me.PanelFP.Controls.Add(Me.TextBox8)
        Me.PanelFP.Controls.Add(Me.TextBox11)
        Me.PanelFP.Controls.Add(Me.CmdBorrar2)
        Me.PanelFP.Controls.Add(Me.CmdCargar1)
        Me.PanelFP.Controls.Add(Me.CmdNuevo2)
        Me.PanelFP.Controls.Add(Me.TextBox24)
        Me.PanelFP.Controls.Add(Me.Label64)
        Me.PanelFP.Controls.Add(Me.Label50)
        Me.PanelFP.Controls.Add(Me.Label54)
        Me.PanelFP.Controls.Add(Me.Label53)
        Me.PanelFP.Controls.Add(Me.TxtMoneda6)
        Me.PanelFP.Controls.Add(Me.TxtMoneda5)
        Me.PanelFP.Controls.Add(Me.TxtMoneda7)
        Me.PanelFP.Controls.Add(Me.lblDiferencia)
        Me.PanelFP.Controls.Add(Me.TxtMoneda8)
        Me.PanelFP.Controls.Add(Me.Label22)
        Me.PanelFP.Controls.Add(Me.TextBox50)
        Me.PanelFP.Controls.Add(Me.TxtMoneda4)
        Me.PanelFP.Controls.Add(Me.Label52)
        Me.PanelFP.Controls.Add(Me.TextBox25)
        Me.PanelFP.Controls.Add(Me.TextBox51)
        Me.PanelFP.Controls.Add(Me.Label51)
        Me.PanelFP.Controls.Add(Me.cmdGrabar2)
        Me.PanelFP.Controls.Add(Me.Linea3)
        Me.PanelFP.Controls.Add(Me.Linea5)
        Me.PanelFP.Controls.Add(Me.Linea6)
        Me.PanelFP.Controls.Add(Me.Linea1)
        Me.PanelFP.Controls.Add(Me.Linea2)
        Me.PanelFP.Controls.Add(Me.Linea4)
        Me.PanelFP.Controls.Add(Me.TextBox13)
        Me.PanelFP.Controls.Add(Me.Label63)
        Me.PanelFP.Controls.Add(Me.TextBox7)
        Me.PanelFP.Controls.Add(Me.Label61)
        Me.PanelFP.Controls.Add(Me.TextBox14)
        Me.PanelFP.Controls.Add(Me.dgformas)
        Me.PanelFP.Controls.Add(Me.Label13)
        Me.PanelFP.Controls.Add(Me.WinPopup1)
        Me.PanelFP.Location = New System.Drawing.Point(3, 235)
        Me.PanelFP.Name = "PanelFP"
        Me.PanelFP.Size = New System.Drawing.Size(776, 288)
        Me.PanelFP.TabIndex = 491
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LinkLabel1)
        Me.Panel3.Controls.Add(Me.PanelDebitos)
        Me.Panel3.Controls.Add(Me.CheckedListBox1)
        Me.Panel3.Controls.Add(Me.PanelFP)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.cmdFormaPago)
        Me.Panel3.Controls.Add(Me.Panelcheque)
        Me.Panel3.Controls.Add(Me.cmdDebitos)
        Me.Panel3.Controls.Add(Me.TextBox1)
        Me.Panel3.Controls.Add(Me.BottomRightColor)
        Me.Panel3.Controls.Add(Me.TextBox12)
        Me.Panel3.Controls.Add(Me.TopLeftColor)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 30)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(781, 558)
        Me.Panel3.TabIndex = 583
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(662, 107)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(101, 16)
        Me.LinkLabel1.TabIndex = 498
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Buscar Orden"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(20, 60)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(0, 30, 72, 0)
        Me.Panel2.Size = New System.Drawing.Size(853, 588)
        Me.Panel2.TabIndex = 584
        '
        'Panel5
        '
        Me.Panel5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.cmdEliminar)
        Me.Panel5.Controls.Add(Me.cmdNuevo)
        Me.Panel5.Controls.Add(Me.cmdBuscar)
        Me.Panel5.Controls.Add(Me.cmdCancelar)
        Me.Panel5.Controls.Add(Me.cmdGrabar)
        Me.Panel5.Controls.Add(Me.cmdModificar)
        Me.Panel5.Location = New System.Drawing.Point(810, 36)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(72, 610)
        Me.Panel5.TabIndex = 600
        '
        'cmdEliminar
        '
        Me.cmdEliminar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEliminar.BackColor = System.Drawing.Color.Transparent
        Me.cmdEliminar.FlatAppearance.BorderSize = 0
        Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEliminar.Image = My.Resources.Resources.borrar__1_
        Me.cmdEliminar.Location = New System.Drawing.Point(21, 169)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdEliminar.OnHoverFont = Nothing
        Me.cmdEliminar.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdEliminar.Size = New System.Drawing.Size(46, 39)
        Me.cmdEliminar.TabIndex = 4
        Me.cmdEliminar.UseVisualStyleBackColor = False
        '
        'cmdNuevo
        '
        Me.cmdNuevo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
        Me.cmdNuevo.FlatAppearance.BorderSize = 0
        Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNuevo.Image = My.Resources.Resources.notas
        Me.cmdNuevo.Location = New System.Drawing.Point(21, 10)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdNuevo.OnHoverFont = Nothing
        Me.cmdNuevo.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdNuevo.Size = New System.Drawing.Size(46, 39)
        Me.cmdNuevo.TabIndex = 0
        Me.cmdNuevo.UseVisualStyleBackColor = False
        '
        'cmdBuscar
        '
        Me.cmdBuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBuscar.BackColor = System.Drawing.Color.Transparent
        Me.cmdBuscar.FlatAppearance.BorderSize = 0
        Me.cmdBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBuscar.Image = My.Resources.Resources.buscar__1_
        Me.cmdBuscar.Location = New System.Drawing.Point(21, 224)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdBuscar.OnHoverFont = Nothing
        Me.cmdBuscar.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdBuscar.Size = New System.Drawing.Size(46, 39)
        Me.cmdBuscar.TabIndex = 9
        Me.cmdBuscar.UseVisualStyleBackColor = False
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancelar.FlatAppearance.BorderSize = 0
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancelar.Image = My.Resources.Resources.portapapeles
        Me.cmdCancelar.Location = New System.Drawing.Point(21, 118)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdCancelar.OnHoverFont = Nothing
        Me.cmdCancelar.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdCancelar.Size = New System.Drawing.Size(46, 39)
        Me.cmdCancelar.TabIndex = 3
        Me.cmdCancelar.UseVisualStyleBackColor = False
        '
        'cmdGrabar
        '
        Me.cmdGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
        Me.cmdGrabar.FlatAppearance.BorderSize = 0
        Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGrabar.Image = My.Resources.Resources.disquete__1_
        Me.cmdGrabar.Location = New System.Drawing.Point(21, 59)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdGrabar.OnHoverFont = Nothing
        Me.cmdGrabar.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdGrabar.Size = New System.Drawing.Size(46, 39)
        Me.cmdGrabar.TabIndex = 2
        Me.cmdGrabar.Tag = ""
        Me.cmdGrabar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdGrabar.UseVisualStyleBackColor = False
        '
        'cmdModificar
        '
        Me.cmdModificar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdModificar.BackColor = System.Drawing.Color.Transparent
        Me.cmdModificar.FlatAppearance.BorderSize = 0
        Me.cmdModificar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdModificar.Image = My.Resources.Resources.lapiz
        Me.cmdModificar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdModificar.Location = New System.Drawing.Point(21, 332)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdModificar.OnHoverFont = Nothing
        Me.cmdModificar.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdModificar.Size = New System.Drawing.Size(46, 39)
        Me.cmdModificar.TabIndex = 1
        Me.cmdModificar.UseVisualStyleBackColor = False
        Me.cmdModificar.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Panel4.Controls.Add(Me.cmdPrimero)
        Me.Panel4.Controls.Add(Me.cmdSiguiente)
        Me.Panel4.Controls.Add(Me.cmdAnterior)
        Me.Panel4.Controls.Add(Me.cmdUltimo)
        Me.Panel4.Location = New System.Drawing.Point(289, 32)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(324, 55)
        Me.Panel4.TabIndex = 601
        '
        'cmdPrimero
        '
        Me.cmdPrimero.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdPrimero.AutoSize = True
        Me.cmdPrimero.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrimero.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPrimero.FlatAppearance.BorderSize = 0
        Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimero.Image = My.Resources.Resources.rewind
        Me.cmdPrimero.Location = New System.Drawing.Point(17, 3)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdPrimero.OnHoverFont = Nothing
        Me.cmdPrimero.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdPrimero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrimero.Size = New System.Drawing.Size(46, 39)
        Me.cmdPrimero.TabIndex = 9
        Me.cmdPrimero.UseVisualStyleBackColor = False
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdSiguiente.AutoSize = True
        Me.cmdSiguiente.BackColor = System.Drawing.Color.Transparent
        Me.cmdSiguiente.FlatAppearance.BorderSize = 0
        Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSiguiente.Image = My.Resources.Resources.next__1_
        Me.cmdSiguiente.Location = New System.Drawing.Point(186, 3)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdSiguiente.OnHoverFont = Nothing
        Me.cmdSiguiente.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdSiguiente.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSiguiente.Size = New System.Drawing.Size(46, 39)
        Me.cmdSiguiente.TabIndex = 11
        Me.cmdSiguiente.UseVisualStyleBackColor = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdAnterior.AutoSize = True
        Me.cmdAnterior.BackColor = System.Drawing.Color.Transparent
        Me.cmdAnterior.FlatAppearance.BorderSize = 0
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Image = My.Resources.Resources.previous
        Me.cmdAnterior.Location = New System.Drawing.Point(102, 3)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdAnterior.OnHoverFont = Nothing
        Me.cmdAnterior.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdAnterior.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAnterior.Size = New System.Drawing.Size(46, 39)
        Me.cmdAnterior.TabIndex = 10
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimo
        '
        Me.cmdUltimo.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdUltimo.AutoSize = True
        Me.cmdUltimo.BackColor = System.Drawing.Color.Transparent
        Me.cmdUltimo.FlatAppearance.BorderSize = 0
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimo.Image = My.Resources.Resources.fast_forward
        Me.cmdUltimo.Location = New System.Drawing.Point(258, 3)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.OnHoverBackground = System.Drawing.Color.Empty
        Me.cmdUltimo.OnHoverFont = Nothing
        Me.cmdUltimo.OnHoverForeColor = System.Drawing.Color.Empty
        Me.cmdUltimo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUltimo.Size = New System.Drawing.Size(46, 39)
        Me.cmdUltimo.TabIndex = 12
        Me.cmdUltimo.UseVisualStyleBackColor = False
        '
        'RaltetixOrdenPago
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(893, 668)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "RaltetixOrdenPago"
        Me.Text = "Pagos"
        CType(Me.DgCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panelcheque.ResumeLayout(False)
        Me.Panelcheque.PerformLayout()
        CType(Me.dgFacturas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdGrabar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdNuevo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdBorrar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdCargar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDebitos.ResumeLayout(False)
        Me.PanelDebitos.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgformas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdNuevo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdCargar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdBorrar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelFP.ResumeLayout(False)
        Me.PanelFP.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
