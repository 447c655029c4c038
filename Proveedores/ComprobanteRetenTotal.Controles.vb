Partial Public Class ComprobanteRetenTotal

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ComprobanteRetenTotal))
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdbuscar = New System.Windows.Forms.Button
        Me.cmdUltimo = New System.Windows.Forms.Button
        Me.cmdEliminar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.cmdSiguiente = New System.Windows.Forms.Button
        Me.cmdAnterior = New System.Windows.Forms.Button
        Me.cmdPrimero = New System.Windows.Forms.Button
        Me.cmdModificar = New System.Windows.Forms.Button
        Me.cmdNuevo = New System.Windows.Forms.Button
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TxtMoneda10 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda5 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda13 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda16 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.TxtMoneda12 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label34 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TxtMoneda17 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.TxtMoneda18 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.cmdReporte = New System.Windows.Forms.Button
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.TxtMoneda22 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda7 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label18 = New System.Windows.Forms.Label
        Me.TxtMoneda6 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label17 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.TxtMoneda8 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda9 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtMoneda21 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda20 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda19 = New TxtMoneda.TxtMoneda(Me.components)
        Me.CmdBorrar1 = New cmdBorrar.cmdBorrar(Me.components)
        Me.CmdNuevo1 = New cmdNuevo.cmdNuevo(Me.components)
        Me.TxtMoneda14 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda11 = New TxtMoneda.TxtMoneda(Me.components)
        Me.dgCompras = New System.Windows.Forms.DataGrid
        Me.TxtMoneda23 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda24 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda25 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda15 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label11 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label39 = New System.Windows.Forms.Label
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.FlatCheckBox22 = New vbWindowsUI.FlatCheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.FlatCheckBox1 = New vbWindowsUI.FlatCheckBox
        Me.FlatCheckBox2 = New vbWindowsUI.FlatCheckBox
        Me.FlatCheckBox4 = New vbWindowsUI.FlatCheckBox
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.TxtMoneda26 = New TxtMoneda.TxtMoneda(Me.components)
        Me.dgPagoRetenNc = New System.Windows.Forms.DataGrid
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgCompras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.dgPagoRetenNc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(600, 480)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 74
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(828, 587)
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
        Me.TopLeftColor.TabIndex = 76
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'cmdbuscar
        '
        Me.cmdbuscar.BackColor = System.Drawing.Color.Transparent
        Me.cmdbuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdbuscar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdbuscar.Location = New System.Drawing.Point(744, 112)
        Me.cmdbuscar.Name = "cmdbuscar"
        Me.cmdbuscar.TabIndex = 48
        Me.cmdbuscar.Text = "Buscar"
        Me.Tool.SetToolTip(Me.cmdbuscar, "Busca registros")
        '
        'cmdUltimo
        '
        Me.cmdUltimo.BackColor = System.Drawing.Color.Transparent
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUltimo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdUltimo.Location = New System.Drawing.Point(744, 88)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.TabIndex = 47
        Me.cmdUltimo.Text = "Ultimo"
        Me.Tool.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        '
        'cmdEliminar
        '
        Me.cmdEliminar.BackColor = System.Drawing.Color.Transparent
        Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEliminar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdEliminar.Location = New System.Drawing.Point(672, 112)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(79, 23)
        Me.cmdEliminar.TabIndex = 42
        Me.cmdEliminar.Text = "Eliminar"
        Me.Tool.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        '
        'cmdCancelar
        '
        Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancelar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdCancelar.Location = New System.Drawing.Point(672, 88)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(79, 23)
        Me.cmdCancelar.TabIndex = 41
        Me.cmdCancelar.Text = "Cancelar"
        Me.Tool.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.BackColor = System.Drawing.Color.Transparent
        Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSiguiente.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdSiguiente.Location = New System.Drawing.Point(744, 64)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.TabIndex = 46
        Me.cmdSiguiente.Text = "Siguiente"
        Me.Tool.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.Color.Transparent
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAnterior.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdAnterior.Location = New System.Drawing.Point(744, 40)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.TabIndex = 45
        Me.cmdAnterior.Text = "Anterior"
        Me.Tool.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        '
        'cmdPrimero
        '
        Me.cmdPrimero.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPrimero.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdPrimero.Location = New System.Drawing.Point(744, 16)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.TabIndex = 44
        Me.cmdPrimero.Text = "Primero"
        Me.Tool.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        '
        'cmdModificar
        '
        Me.cmdModificar.BackColor = System.Drawing.Color.Transparent
        Me.cmdModificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdModificar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdModificar.Location = New System.Drawing.Point(672, 40)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.Size = New System.Drawing.Size(79, 23)
        Me.cmdModificar.TabIndex = 39
        Me.cmdModificar.Text = "Modificar"
        Me.Tool.SetToolTip(Me.cmdModificar, "Modifica un registro")
        '
        'cmdNuevo
        '
        Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
        Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNuevo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdNuevo.Location = New System.Drawing.Point(672, 16)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(79, 23)
        Me.cmdNuevo.TabIndex = 38
        Me.cmdNuevo.Text = "&Nuevo"
        Me.Tool.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        '
        'cmdGrabar
        '
        Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
        Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrabar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdGrabar.Location = New System.Drawing.Point(672, 64)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(79, 23)
        Me.cmdGrabar.TabIndex = 40
        Me.cmdGrabar.Text = " Grabar"
        Me.Tool.SetToolTip(Me.cmdGrabar, "Graba los datos ingresados")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TextBox10)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TextBox3)
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.TextBox4)
        Me.Panel1.Location = New System.Drawing.Point(8, 96)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(656, 88)
        Me.Panel1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Sr/(es):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox10
        '
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.Location = New System.Drawing.Point(136, 8)
        Me.TextBox10.MaxLength = 10
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.TabIndex = 6
        Me.TextBox10.Text = "TextBox10"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(16, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(112, 23)
        Me.Label27.TabIndex = 9
        Me.Label27.Text = "Numero:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(14, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Dirección:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(224, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "RUC"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(136, 61)
        Me.TextBox3.MaxLength = 80
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(408, 20)
        Me.TextBox3.TabIndex = 10
        Me.TextBox3.Text = "TextBox3"
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(280, 8)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(96, 20)
        Me.TextBox2.TabIndex = 7
        Me.TextBox2.Text = "TextBox2"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(136, 34)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(408, 20)
        Me.TextBox1.TabIndex = 9
        Me.TextBox1.Text = "TextBox1"
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.Location = New System.Drawing.Point(400, 8)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(120, 20)
        Me.TextBox4.TabIndex = 8
        Me.TextBox4.Text = "TextBox4"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(352, -8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(90, 24)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "Porcentaje"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(480, -9)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 24)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Retencion"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(224, -8)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(96, 24)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Importe IVA"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(112, -9)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(96, 24)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Base Afecta"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, -16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(136, 48)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Ventas/Serv"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(704, 480)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.TabIndex = 102
        Me.TextBox8.Text = "TextBox8"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.TxtMoneda10)
        Me.Panel2.Controls.Add(Me.TxtMoneda5)
        Me.Panel2.Controls.Add(Me.TxtMoneda4)
        Me.Panel2.Controls.Add(Me.TxtMoneda3)
        Me.Panel2.Controls.Add(Me.TxtMoneda2)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Controls.Add(Me.Label24)
        Me.Panel2.Controls.Add(Me.TxtMoneda13)
        Me.Panel2.Controls.Add(Me.TxtMoneda16)
        Me.Panel2.Location = New System.Drawing.Point(8, 488)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(808, 53)
        Me.Panel2.TabIndex = 10
        '
        'TxtMoneda10
        '
        Me.TxtMoneda10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda10.Location = New System.Drawing.Point(368, 24)
        Me.TxtMoneda10.Name = "TxtMoneda10"
        Me.TxtMoneda10.TabIndex = 34
        Me.TxtMoneda10.Text = "TxtMoneda10"
        Me.TxtMoneda10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda10.TxtMonedaBase = "0"
        Me.TxtMoneda10.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda5
        '
        Me.TxtMoneda5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda5.Location = New System.Drawing.Point(496, 24)
        Me.TxtMoneda5.Name = "TxtMoneda5"
        Me.TxtMoneda5.TabIndex = 35
        Me.TxtMoneda5.Text = "TxtMoneda5"
        Me.TxtMoneda5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda5.TxtMonedaBase = "0"
        Me.TxtMoneda5.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda4
        '
        Me.TxtMoneda4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda4.Location = New System.Drawing.Point(248, 24)
        Me.TxtMoneda4.Name = "TxtMoneda4"
        Me.TxtMoneda4.TabIndex = 33
        Me.TxtMoneda4.Text = "TxtMoneda4"
        Me.TxtMoneda4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda4.TxtMonedaBase = "0"
        Me.TxtMoneda4.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda3
        '
        Me.TxtMoneda3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda3.Location = New System.Drawing.Point(128, 24)
        Me.TxtMoneda3.Name = "TxtMoneda3"
        Me.TxtMoneda3.TabIndex = 32
        Me.TxtMoneda3.Text = "TxtMoneda3"
        Me.TxtMoneda3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda3.TxtMonedaBase = "0"
        Me.TxtMoneda3.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda2
        '
        Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda2.Location = New System.Drawing.Point(8, 24)
        Me.TxtMoneda2.Name = "TxtMoneda2"
        Me.TxtMoneda2.TabIndex = 31
        Me.TxtMoneda2.Text = "TxtMoneda2"
        Me.TxtMoneda2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda2.TxtMonedaBase = "0"
        Me.TxtMoneda2.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda13
        '
        Me.TxtMoneda13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda13.Location = New System.Drawing.Point(8, 24)
        Me.TxtMoneda13.Name = "TxtMoneda13"
        Me.TxtMoneda13.TabIndex = 6
        Me.TxtMoneda13.Text = "TxtMoneda2"
        Me.TxtMoneda13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda13.TxtMonedaBase = "0"
        Me.TxtMoneda13.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda16
        '
        Me.TxtMoneda16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda16.Location = New System.Drawing.Point(128, 24)
        Me.TxtMoneda16.Name = "TxtMoneda16"
        Me.TxtMoneda16.TabIndex = 7
        Me.TxtMoneda16.Text = "TxtMoneda3"
        Me.TxtMoneda16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda16.TxtMonedaBase = "0"
        Me.TxtMoneda16.TxtMonedaDecimales = Nothing
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(736, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 23)
        Me.Label4.TabIndex = 113
        Me.Label4.Text = "Label4"
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(704, 528)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.TabIndex = 114
        Me.TextBox16.Text = "TextBox16"
        '
        'TxtMoneda12
        '
        Me.TxtMoneda12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda12.Location = New System.Drawing.Point(752, 448)
        Me.TxtMoneda12.Name = "TxtMoneda12"
        Me.TxtMoneda12.Size = New System.Drawing.Size(88, 20)
        Me.TxtMoneda12.TabIndex = 117
        Me.TxtMoneda12.Text = "TxtMoneda12"
        Me.TxtMoneda12.TxtMonedaBase = "0"
        Me.TxtMoneda12.TxtMonedaDecimales = Nothing
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(8, 368)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(168, 24)
        Me.Label34.TabIndex = 383
        Me.Label34.Text = "CONCEPTO :"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.TxtMoneda17)
        Me.GroupBox2.Controls.Add(Me.TextBox18)
        Me.GroupBox2.Controls.Add(Me.TxtMoneda18)
        Me.GroupBox2.Controls.Add(Me.Label36)
        Me.GroupBox2.Controls.Add(Me.Label37)
        Me.GroupBox2.Controls.Add(Me.Label35)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(656, 40)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        '
        'TxtMoneda17
        '
        Me.TxtMoneda17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda17.Location = New System.Drawing.Point(440, 11)
        Me.TxtMoneda17.Name = "TxtMoneda17"
        Me.TxtMoneda17.Size = New System.Drawing.Size(80, 20)
        Me.TxtMoneda17.TabIndex = 13
        Me.TxtMoneda17.Text = "TxtMoneda17"
        Me.TxtMoneda17.TxtMonedaBase = "0"
        Me.TxtMoneda17.TxtMonedaDecimales = Nothing
        '
        'TextBox18
        '
        Me.TextBox18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox18.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox18.Location = New System.Drawing.Point(64, 11)
        Me.TextBox18.MaxLength = 5
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(80, 20)
        Me.TextBox18.TabIndex = 11
        Me.TextBox18.Text = "TEXTBOX18"
        '
        'TxtMoneda18
        '
        Me.TxtMoneda18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda18.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtMoneda18.Location = New System.Drawing.Point(240, 11)
        Me.TxtMoneda18.Name = "TxtMoneda18"
        Me.TxtMoneda18.Size = New System.Drawing.Size(88, 20)
        Me.TxtMoneda18.TabIndex = 12
        Me.TxtMoneda18.Text = "TXTMONEDA18"
        Me.TxtMoneda18.TxtMonedaBase = "0"
        Me.TxtMoneda18.TxtMonedaDecimales = Nothing
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(144, 13)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(96, 20)
        Me.Label36.TabIndex = 21
        Me.Label36.Text = "Cotizacion1"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(-32, 13)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(88, 20)
        Me.Label37.TabIndex = 11
        Me.Label37.Text = "Moneda"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(336, 13)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(96, 20)
        Me.Label35.TabIndex = 22
        Me.Label35.Text = "Cotizacion2"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdReporte
        '
        Me.cmdReporte.BackColor = System.Drawing.Color.Transparent
        Me.cmdReporte.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdReporte.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdReporte.Location = New System.Drawing.Point(744, 136)
        Me.cmdReporte.Name = "cmdReporte"
        Me.cmdReporte.TabIndex = 49
        Me.cmdReporte.Text = "&Reporte"
        '
        'TextBox9
        '
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.Location = New System.Drawing.Point(89, 368)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(471, 20)
        Me.TextBox9.TabIndex = 25
        Me.TextBox9.Text = ""
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Label41)
        Me.GroupBox3.Controls.Add(Me.TxtMoneda22)
        Me.GroupBox3.Controls.Add(Me.TxtMoneda7)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.TxtMoneda6)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 392)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(416, 88)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "RENTA"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(16, 64)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(160, 23)
        Me.Label41.TabIndex = 12
        Me.Label41.Text = "Total  Renta"
        '
        'TxtMoneda22
        '
        Me.TxtMoneda22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda22.Location = New System.Drawing.Point(192, 64)
        Me.TxtMoneda22.Name = "TxtMoneda22"
        Me.TxtMoneda22.Size = New System.Drawing.Size(122, 20)
        Me.TxtMoneda22.TabIndex = 28
        Me.TxtMoneda22.Text = "TxtMoneda22"
        Me.TxtMoneda22.TxtMonedaBase = "0"
        Me.TxtMoneda22.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda7
        '
        Me.TxtMoneda7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda7.Location = New System.Drawing.Point(192, 40)
        Me.TxtMoneda7.Name = "TxtMoneda7"
        Me.TxtMoneda7.ReadOnly = True
        Me.TxtMoneda7.Size = New System.Drawing.Size(122, 20)
        Me.TxtMoneda7.TabIndex = 27
        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda7.TxtMonedaBase = "0"
        Me.TxtMoneda7.TxtMonedaDecimales = Nothing
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(160, 23)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Retencion_Tasa"
        '
        'TxtMoneda6
        '
        Me.TxtMoneda6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda6.Location = New System.Drawing.Point(192, 16)
        Me.TxtMoneda6.Name = "TxtMoneda6"
        Me.TxtMoneda6.Size = New System.Drawing.Size(122, 20)
        Me.TxtMoneda6.TabIndex = 26
        Me.TxtMoneda6.Text = "TxtMoneda6"
        Me.TxtMoneda6.TxtMonedaBase = "0"
        Me.TxtMoneda6.TxtMonedaDecimales = Nothing
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(168, 23)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "Monto Fact/Cob. sin IVA"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.TextBox14)
        Me.GroupBox4.Controls.Add(Me.TextBox13)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 544)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(808, 34)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        '
        'TextBox14
        '
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox14.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox14.Location = New System.Drawing.Point(488, 9)
        Me.TextBox14.MaxLength = 20
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(192, 20)
        Me.TextBox14.TabIndex = 37
        Me.TextBox14.Text = "TEXTBOX14"
        Me.TextBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox13
        '
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox13.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox13.Location = New System.Drawing.Point(120, 9)
        Me.TextBox13.MaxLength = 40
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(216, 20)
        Me.TextBox13.TabIndex = 36
        Me.TextBox13.Text = "TEXTBOX13"
        Me.TextBox13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(408, 9)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(168, 23)
        Me.Label16.TabIndex = 366
        Me.Label16.Text = "RUC/C.I. Nº"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(168, 23)
        Me.Label15.TabIndex = 365
        Me.Label15.Text = "RESPONSABLE:"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.TxtMoneda8)
        Me.GroupBox5.Controls.Add(Me.TxtMoneda9)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.Label29)
        Me.GroupBox5.Location = New System.Drawing.Point(432, 392)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(392, 88)
        Me.GroupBox5.TabIndex = 9
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Renta Ent. no dom. en el Pais"
        '
        'TxtMoneda8
        '
        Me.TxtMoneda8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda8.Location = New System.Drawing.Point(216, 40)
        Me.TxtMoneda8.Name = "TxtMoneda8"
        Me.TxtMoneda8.Size = New System.Drawing.Size(129, 20)
        Me.TxtMoneda8.TabIndex = 29
        Me.TxtMoneda8.Text = "TxtMoneda8"
        Me.TxtMoneda8.TxtMonedaBase = "0"
        Me.TxtMoneda8.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda9
        '
        Me.TxtMoneda9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda9.Location = New System.Drawing.Point(216, 64)
        Me.TxtMoneda9.Name = "TxtMoneda9"
        Me.TxtMoneda9.Size = New System.Drawing.Size(128, 20)
        Me.TxtMoneda9.TabIndex = 30
        Me.TxtMoneda9.Text = "TxtMoneda9"
        Me.TxtMoneda9.TxtMonedaBase = "0"
        Me.TxtMoneda9.TxtMonedaDecimales = Nothing
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(160, 23)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "Retencion_Tasa"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(16, 40)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(160, 23)
        Me.Label29.TabIndex = 6
        Me.Label29.Text = "Valor percibido mas Retencion"
        '
        'TextBox15
        '
        Me.TextBox15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox15.Location = New System.Drawing.Point(0, 32)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(40, 20)
        Me.TextBox15.TabIndex = 14
        Me.TextBox15.Text = ""
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Location = New System.Drawing.Point(8, 160)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 23)
        Me.Label25.TabIndex = 370
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda21)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda20)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda19)
        Me.GroupBox1.Controls.Add(Me.CmdBorrar1)
        Me.GroupBox1.Controls.Add(Me.CmdNuevo1)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda14)
        Me.GroupBox1.Controls.Add(Me.TextBox12)
        Me.GroupBox1.Controls.Add(Me.TextBox7)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.TextBox15)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda1)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda11)
        Me.GroupBox1.Controls.Add(Me.dgCompras)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda23)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda24)
        Me.GroupBox1.Controls.Add(Me.TxtMoneda25)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(824, 136)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(720, 8)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(50, 23)
        Me.Label33.TabIndex = 401
        Me.Label33.Text = "Cot 2"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(656, 8)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(50, 23)
        Me.Label32.TabIndex = 400
        Me.Label32.Text = "Cot 1"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(576, 8)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(64, 23)
        Me.Label30.TabIndex = 399
        Me.Label30.Text = "Mon"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 8)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(25, 23)
        Me.Label20.TabIndex = 398
        Me.Label20.Text = "Nº"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(464, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 397
        Me.Label14.Text = "Label14"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(360, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 396
        Me.Label12.Text = "Label12"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(264, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 395
        Me.Label9.Text = "Label9"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(168, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 394
        Me.Label8.Text = "Label8"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(95, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 23)
        Me.Label7.TabIndex = 393
        Me.Label7.Text = "Label7"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(32, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 23)
        Me.Label10.TabIndex = 392
        Me.Label10.Text = "Label10"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(784, 24)
        Me.Label6.TabIndex = 391
        '
        'TxtMoneda21
        '
        Me.TxtMoneda21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda21.Location = New System.Drawing.Point(720, 32)
        Me.TxtMoneda21.Name = "TxtMoneda21"
        Me.TxtMoneda21.Size = New System.Drawing.Size(64, 20)
        Me.TxtMoneda21.TabIndex = 23
        Me.TxtMoneda21.Text = ""
        Me.TxtMoneda21.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda21.TxtMonedaBase = "0"
        Me.TxtMoneda21.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda20
        '
        Me.TxtMoneda20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda20.Location = New System.Drawing.Point(656, 32)
        Me.TxtMoneda20.Name = "TxtMoneda20"
        Me.TxtMoneda20.Size = New System.Drawing.Size(64, 20)
        Me.TxtMoneda20.TabIndex = 22
        Me.TxtMoneda20.Text = ""
        Me.TxtMoneda20.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda20.TxtMonedaBase = "0"
        Me.TxtMoneda20.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda19
        '
        Me.TxtMoneda19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda19.Location = New System.Drawing.Point(576, 32)
        Me.TxtMoneda19.Name = "TxtMoneda19"
        Me.TxtMoneda19.Size = New System.Drawing.Size(80, 20)
        Me.TxtMoneda19.TabIndex = 21
        Me.TxtMoneda19.Text = ""
        Me.TxtMoneda19.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda19.TxtMonedaBase = "0"
        Me.TxtMoneda19.TxtMonedaDecimales = Nothing
        '
        'CmdBorrar1
        '
        Me.CmdBorrar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdBorrar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdBorrar1.Image = CType(resources.GetObject("CmdBorrar1.Image"), System.Drawing.Image)
        Me.CmdBorrar1.Location = New System.Drawing.Point(792, 40)
        Me.CmdBorrar1.Name = "CmdBorrar1"
        Me.CmdBorrar1.Size = New System.Drawing.Size(25, 25)
        Me.CmdBorrar1.TabIndex = 377
        Me.CmdBorrar1.TabStop = False
        '
        'CmdNuevo1
        '
        Me.CmdNuevo1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdNuevo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdNuevo1.Image = CType(resources.GetObject("CmdNuevo1.Image"), System.Drawing.Image)
        Me.CmdNuevo1.Location = New System.Drawing.Point(792, 16)
        Me.CmdNuevo1.Name = "CmdNuevo1"
        Me.CmdNuevo1.Size = New System.Drawing.Size(25, 25)
        Me.CmdNuevo1.TabIndex = 376
        Me.CmdNuevo1.TabStop = False
        '
        'TxtMoneda14
        '
        Me.TxtMoneda14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda14.Location = New System.Drawing.Point(368, 32)
        Me.TxtMoneda14.Name = "TxtMoneda14"
        Me.TxtMoneda14.Size = New System.Drawing.Size(96, 20)
        Me.TxtMoneda14.TabIndex = 19
        Me.TxtMoneda14.Text = ""
        Me.TxtMoneda14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda14.TxtMonedaBase = "0"
        Me.TxtMoneda14.TxtMonedaDecimales = Nothing
        '
        'TextBox12
        '
        Me.TextBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox12.Location = New System.Drawing.Point(176, 32)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(90, 20)
        Me.TextBox12.TabIndex = 17
        Me.TextBox12.Text = ""
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.Location = New System.Drawing.Point(87, 32)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(90, 20)
        Me.TextBox7.TabIndex = 16
        Me.TextBox7.Text = ""
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox6.Location = New System.Drawing.Point(37, 32)
        Me.TextBox6.MaxLength = 5
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(50, 20)
        Me.TextBox6.TabIndex = 15
        Me.TextBox6.Text = ""
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtMoneda1
        '
        Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda1.Location = New System.Drawing.Point(266, 32)
        Me.TxtMoneda1.Name = "TxtMoneda1"
        Me.TxtMoneda1.Size = New System.Drawing.Size(102, 20)
        Me.TxtMoneda1.TabIndex = 18
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda1.TxtMonedaBase = "0"
        Me.TxtMoneda1.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda11
        '
        Me.TxtMoneda11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda11.Location = New System.Drawing.Point(464, 32)
        Me.TxtMoneda11.Name = "TxtMoneda11"
        Me.TxtMoneda11.Size = New System.Drawing.Size(112, 20)
        Me.TxtMoneda11.TabIndex = 20
        Me.TxtMoneda11.Text = ""
        Me.TxtMoneda11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda11.TxtMonedaBase = "0"
        Me.TxtMoneda11.TxtMonedaDecimales = Nothing
        '
        'dgCompras
        '
        Me.dgCompras.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgCompras.DataMember = ""
        Me.dgCompras.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgCompras.Location = New System.Drawing.Point(-50, 11)
        Me.dgCompras.Name = "dgCompras"
        Me.dgCompras.Size = New System.Drawing.Size(834, 117)
        Me.dgCompras.TabIndex = 2
        '
        'TxtMoneda23
        '
        Me.TxtMoneda23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda23.Location = New System.Drawing.Point(600, 80)
        Me.TxtMoneda23.Name = "TxtMoneda23"
        Me.TxtMoneda23.Size = New System.Drawing.Size(80, 20)
        Me.TxtMoneda23.TabIndex = 402
        Me.TxtMoneda23.Text = ""
        Me.TxtMoneda23.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda23.TxtMonedaBase = "0"
        Me.TxtMoneda23.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda24
        '
        Me.TxtMoneda24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda24.Location = New System.Drawing.Point(496, 80)
        Me.TxtMoneda24.Name = "TxtMoneda24"
        Me.TxtMoneda24.Size = New System.Drawing.Size(96, 20)
        Me.TxtMoneda24.TabIndex = 404
        Me.TxtMoneda24.Text = ""
        Me.TxtMoneda24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda24.TxtMonedaBase = "0"
        Me.TxtMoneda24.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda25
        '
        Me.TxtMoneda25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda25.Location = New System.Drawing.Point(360, 72)
        Me.TxtMoneda25.Name = "TxtMoneda25"
        Me.TxtMoneda25.Size = New System.Drawing.Size(102, 20)
        Me.TxtMoneda25.TabIndex = 405
        Me.TxtMoneda25.Text = ""
        Me.TxtMoneda25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMoneda25.TxtMonedaBase = "0"
        Me.TxtMoneda25.TxtMonedaDecimales = Nothing
        Me.TxtMoneda25.Visible = False
        '
        'TxtMoneda15
        '
        Me.TxtMoneda15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda15.Location = New System.Drawing.Point(576, 360)
        Me.TxtMoneda15.Name = "TxtMoneda15"
        Me.TxtMoneda15.Size = New System.Drawing.Size(129, 20)
        Me.TxtMoneda15.TabIndex = 400
        Me.TxtMoneda15.Text = "TxtMoneda15"
        Me.TxtMoneda15.TxtMonedaBase = "0"
        Me.TxtMoneda15.TxtMonedaDecimales = Nothing
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(680, 392)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 402
        Me.Label11.Text = "Label10"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.ForeColor = System.Drawing.Color.SteelBlue
        Me.Button1.Location = New System.Drawing.Point(672, 136)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 23)
        Me.Button1.TabIndex = 43
        Me.Button1.Text = "&Imprimir"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label39)
        Me.Panel3.Controls.Add(Me.TextBox17)
        Me.Panel3.Controls.Add(Me.Label38)
        Me.Panel3.Controls.Add(Me.GroupBox6)
        Me.Panel3.Controls.Add(Me.TextBox11)
        Me.Panel3.Controls.Add(Me.TextBox5)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label28)
        Me.Panel3.Location = New System.Drawing.Point(8, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(656, 80)
        Me.Panel3.TabIndex = 404
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(216, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(208, 23)
        Me.Label39.TabIndex = 409
        Me.Label39.Text = "Label39"
        '
        'TextBox17
        '
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox17.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox17.Location = New System.Drawing.Point(136, 16)
        Me.TextBox17.MaxLength = 10
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(72, 20)
        Me.TextBox17.TabIndex = 3
        Me.TextBox17.Text = "TEXTBOX17"
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(0, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(128, 23)
        Me.Label38.TabIndex = 407
        Me.Label38.Text = "Tipo Compbte"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.FlatCheckBox22)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.Label31)
        Me.GroupBox6.Controls.Add(Me.FlatCheckBox1)
        Me.GroupBox6.Controls.Add(Me.FlatCheckBox2)
        Me.GroupBox6.Controls.Add(Me.FlatCheckBox4)
        Me.GroupBox6.Location = New System.Drawing.Point(456, 40)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(184, 32)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        '
        'FlatCheckBox22
        '
        Me.FlatCheckBox22.BackColor = System.Drawing.Color.Transparent
        Me.FlatCheckBox22.Location = New System.Drawing.Point(-56, 32)
        Me.FlatCheckBox22.Name = "FlatCheckBox22"
        Me.FlatCheckBox22.Size = New System.Drawing.Size(56, 24)
        Me.FlatCheckBox22.TabIndex = 1
        Me.FlatCheckBox22.Text = "IVA"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(-128, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(111, 16)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "TIPO:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Location = New System.Drawing.Point(-64, 8)
        Me.Label31.Name = "Label31"
        Me.Label31.TabIndex = 107
        Me.Label31.Text = "TIPO:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FlatCheckBox1
        '
        Me.FlatCheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.FlatCheckBox1.Location = New System.Drawing.Point(104, 8)
        Me.FlatCheckBox1.Name = "FlatCheckBox1"
        Me.FlatCheckBox1.TabIndex = 1
        Me.FlatCheckBox1.Text = "RENTA"
        '
        'FlatCheckBox2
        '
        Me.FlatCheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.FlatCheckBox2.Location = New System.Drawing.Point(48, 8)
        Me.FlatCheckBox2.Name = "FlatCheckBox2"
        Me.FlatCheckBox2.TabIndex = 0
        Me.FlatCheckBox2.Text = "IVA"
        '
        'FlatCheckBox4
        '
        Me.FlatCheckBox4.BackColor = System.Drawing.Color.Transparent
        Me.FlatCheckBox4.Location = New System.Drawing.Point(96, 8)
        Me.FlatCheckBox4.Name = "FlatCheckBox4"
        Me.FlatCheckBox4.TabIndex = 2
        Me.FlatCheckBox4.Text = "RENTA"
        '
        'TextBox11
        '
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox11.Location = New System.Drawing.Point(136, 48)
        Me.TextBox11.MaxLength = 10
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.TabIndex = 5
        Me.TextBox11.Text = "TextBox11"
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.Enabled = False
        Me.TextBox5.Location = New System.Drawing.Point(544, 8)
        Me.TextBox5.MaxLength = 10
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.TabIndex = 4
        Me.TextBox5.Text = "TextBox5"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(32, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 405
        Me.Label5.Text = "FECHA:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(440, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 23)
        Me.Label28.TabIndex = 404
        Me.Label28.Text = "NUMERO:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(680, 200)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(56, 23)
        Me.Label40.TabIndex = 410
        Me.Label40.Text = "Label40"
        Me.Label40.Visible = False
        '
        'TxtMoneda26
        '
        Me.TxtMoneda26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda26.Location = New System.Drawing.Point(712, 360)
        Me.TxtMoneda26.Name = "TxtMoneda26"
        Me.TxtMoneda26.Size = New System.Drawing.Size(104, 20)
        Me.TxtMoneda26.TabIndex = 405
        Me.TxtMoneda26.Text = "TxtMoneda26"
        Me.TxtMoneda26.TxtMonedaBase = "0"
        Me.TxtMoneda26.TxtMonedaDecimales = Nothing
        '
        'dgPagoRetenNc
        '
        Me.dgPagoRetenNc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgPagoRetenNc.DataMember = ""
        Me.dgPagoRetenNc.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPagoRetenNc.Location = New System.Drawing.Point(240, 264)
        Me.dgPagoRetenNc.Name = "dgPagoRetenNc"
        Me.dgPagoRetenNc.Size = New System.Drawing.Size(384, 104)
        Me.dgPagoRetenNc.TabIndex = 406
        Me.dgPagoRetenNc.Visible = False
        '
        'ComprobanteRetenTotal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(840, 598)
        Me.Controls.Add(Me.dgPagoRetenNc)
        Me.Controls.Add(Me.TxtMoneda26)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TxtMoneda12)
        Me.Controls.Add(Me.TxtMoneda15)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.cmdReporte)
        Me.Controls.Add(Me.cmdbuscar)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdPrimero)
        Me.Controls.Add(Me.cmdModificar)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label40)
        Me.KeyPreview = True
        Me.Name = "ComprobanteRetenTotal"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Retenciones por Total de Factura"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgCompras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.dgPagoRetenNc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
