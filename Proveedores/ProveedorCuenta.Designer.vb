<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProveedorCuenta
    Inherits System.Windows.Forms.Form

Friend WithEvents Label1 As System.Windows.Forms.Label
Friend WithEvents txtBanco As System.Windows.Forms.TextBox
Friend WithEvents Label2 As System.Windows.Forms.Label
Friend WithEvents txtCuentaBancaria As System.Windows.Forms.TextBox
Friend WithEvents Label3 As System.Windows.Forms.Label
Friend WithEvents txtMoneda As System.Windows.Forms.TextBox
Friend WithEvents lblBanco As System.Windows.Forms.Label
Friend WithEvents lblMoneda As System.Windows.Forms.Label
Friend WithEvents chkPorDefecto As System.Windows.Forms.CheckBox
Friend WithEvents cmdLimpiar As System.Windows.Forms.Button

'Form overrides dispose to clean up the component list.
Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
        If Not (components Is Nothing) Then
            components.Dispose()
        End If
    End If
    MyBase.Dispose(disposing)
End Sub

'Required by the Windows Form Designer
Private components As System.ComponentModel.IContainer
Friend WithEvents cmdbuscar As System.Windows.Forms.Button
Friend WithEvents cmdUltimo As System.Windows.Forms.Button
Friend WithEvents cmdEliminar As System.Windows.Forms.Button
Friend WithEvents cmdCancelar As System.Windows.Forms.Button
Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
Friend WithEvents cmdAnterior As System.Windows.Forms.Button
Friend WithEvents cmdPrimero As System.Windows.Forms.Button
Friend WithEvents cmdModificar As System.Windows.Forms.Button
Friend WithEvents cmdNuevo As System.Windows.Forms.Button
Friend WithEvents cmdGrabar As System.Windows.Forms.Button
Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
Friend WithEvents Tool As System.Windows.Forms.ToolTip
Friend WithEvents Label4 As System.Windows.Forms.Label
Friend WithEvents txtProveedor As System.Windows.Forms.TextBox
Friend WithEvents lblProveedor As System.Windows.Forms.Label
Friend WithEvents Label9 As System.Windows.Forms.Label
Friend WithEvents Label8 As System.Windows.Forms.Label
Friend WithEvents Linea1 As System.Windows.Forms.Label
Friend WithEvents dGCotizacion As System.Windows.Forms.DataGrid
Friend WithEvents cmdGrilla As System.Windows.Forms.PictureBox
Friend WithEvents cmdNuevoCoti As System.Windows.Forms.PictureBox
Friend WithEvents cmdGrabarCoti As System.Windows.Forms.PictureBox
Friend WithEvents cmdEliminarCoti As System.Windows.Forms.PictureBox
Friend WithEvents Label11 As System.Windows.Forms.Label
'NOTE: The following procedure is required by the Windows Form Designer
'It can be modified using the Windows Form Designer.
'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProveedorCuenta))
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdGrilla = New System.Windows.Forms.PictureBox()
        Me.cmdNuevoCoti = New System.Windows.Forms.PictureBox()
        Me.cmdGrabarCoti = New System.Windows.Forms.PictureBox()
        Me.cmdEliminarCoti = New System.Windows.Forms.PictureBox()
        Me.cmdbuscar = New System.Windows.Forms.Button()
        Me.cmdUltimo = New System.Windows.Forms.Button()
        Me.cmdEliminar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdSiguiente = New System.Windows.Forms.Button()
        Me.cmdAnterior = New System.Windows.Forms.Button()
        Me.cmdPrimero = New System.Windows.Forms.Button()
        Me.cmdModificar = New System.Windows.Forms.Button()
        Me.cmdNuevo = New System.Windows.Forms.Button()
        Me.cmdGrabar = New System.Windows.Forms.Button()
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtProveedor = New System.Windows.Forms.TextBox()
        Me.lblProveedor = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Linea1 = New System.Windows.Forms.Label()
        Me.dGCotizacion = New System.Windows.Forms.DataGrid()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBanco = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCuentaBancaria = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMoneda = New System.Windows.Forms.TextBox()
        Me.lblBanco = New System.Windows.Forms.Label()
        Me.lblMoneda = New System.Windows.Forms.Label()
        Me.chkPorDefecto = New System.Windows.Forms.CheckBox()
        Me.cmdLimpiar = New System.Windows.Forms.Button()
        CType(Me.cmdGrilla, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdNuevoCoti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdGrabarCoti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdEliminarCoti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dGCotizacion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdGrilla
        '
        Me.cmdGrilla.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGrilla.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdGrilla.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdGrilla.Image = CType(resources.GetObject("cmdGrilla.Image"), System.Drawing.Image)
        Me.cmdGrilla.Location = New System.Drawing.Point(18, 61)
        Me.cmdGrilla.Name = "cmdGrilla"
        Me.cmdGrilla.Size = New System.Drawing.Size(25, 25)
        Me.cmdGrilla.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdGrilla.TabIndex = 383
        Me.cmdGrilla.TabStop = False
        Me.Tool.SetToolTip(Me.cmdGrilla, "Visualiza los comprobantes")
        Me.cmdGrilla.Visible = False
        '
        'cmdNuevoCoti
        '
        Me.cmdNuevoCoti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNuevoCoti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdNuevoCoti.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdNuevoCoti.Image = CType(resources.GetObject("cmdNuevoCoti.Image"), System.Drawing.Image)
        Me.cmdNuevoCoti.Location = New System.Drawing.Point(42, 61)
        Me.cmdNuevoCoti.Name = "cmdNuevoCoti"
        Me.cmdNuevoCoti.Size = New System.Drawing.Size(25, 25)
        Me.cmdNuevoCoti.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdNuevoCoti.TabIndex = 384
        Me.cmdNuevoCoti.TabStop = False
        Me.Tool.SetToolTip(Me.cmdNuevoCoti, "Agrega nuevos rangos de Comprobantes")
        Me.cmdNuevoCoti.Visible = False
        '
        'cmdGrabarCoti
        '
        Me.cmdGrabarCoti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGrabarCoti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdGrabarCoti.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdGrabarCoti.Image = CType(resources.GetObject("cmdGrabarCoti.Image"), System.Drawing.Image)
        Me.cmdGrabarCoti.Location = New System.Drawing.Point(66, 61)
        Me.cmdGrabarCoti.Name = "cmdGrabarCoti"
        Me.cmdGrabarCoti.Size = New System.Drawing.Size(25, 25)
        Me.cmdGrabarCoti.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdGrabarCoti.TabIndex = 385
        Me.cmdGrabarCoti.TabStop = False
        Me.Tool.SetToolTip(Me.cmdGrabarCoti, "Graba los rangos de Comprobantes")
        Me.cmdGrabarCoti.Visible = False
        '
        'cmdEliminarCoti
        '
        Me.cmdEliminarCoti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEliminarCoti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdEliminarCoti.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdEliminarCoti.Image = CType(resources.GetObject("cmdEliminarCoti.Image"), System.Drawing.Image)
        Me.cmdEliminarCoti.Location = New System.Drawing.Point(90, 61)
        Me.cmdEliminarCoti.Name = "cmdEliminarCoti"
        Me.cmdEliminarCoti.Size = New System.Drawing.Size(25, 25)
        Me.cmdEliminarCoti.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdEliminarCoti.TabIndex = 386
        Me.cmdEliminarCoti.TabStop = False
        Me.Tool.SetToolTip(Me.cmdEliminarCoti, "Elimina rangos de Comprobantes")
        Me.cmdEliminarCoti.Visible = False
        '
        'cmdbuscar
        '
        Me.cmdbuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdbuscar.BackColor = System.Drawing.Color.Transparent
        Me.cmdbuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdbuscar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdbuscar.Location = New System.Drawing.Point(628, 66)
        Me.cmdbuscar.Name = "cmdbuscar"
        Me.cmdbuscar.Size = New System.Drawing.Size(96, 23)
        Me.cmdbuscar.TabIndex = 9
        Me.cmdbuscar.Text = "Buscar"
        Me.cmdbuscar.UseVisualStyleBackColor = False
        '
        'cmdUltimo
        '
        Me.cmdUltimo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUltimo.BackColor = System.Drawing.Color.Transparent
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUltimo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdUltimo.Location = New System.Drawing.Point(624, 281)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Size = New System.Drawing.Size(96, 23)
        Me.cmdUltimo.TabIndex = 8
        Me.cmdUltimo.Text = "Ultimo"
        Me.cmdUltimo.UseVisualStyleBackColor = False
        Me.cmdUltimo.Visible = False
        '
        'cmdEliminar
        '
        Me.cmdEliminar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEliminar.BackColor = System.Drawing.Color.Transparent
        Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEliminar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdEliminar.Location = New System.Drawing.Point(628, 147)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(96, 23)
        Me.cmdEliminar.TabIndex = 4
        Me.cmdEliminar.Text = "Eliminar"
        Me.cmdEliminar.UseVisualStyleBackColor = False
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancelar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdCancelar.Location = New System.Drawing.Point(628, 103)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(96, 23)
        Me.cmdCancelar.TabIndex = 3
        Me.cmdCancelar.Text = "Cancelar"
        Me.cmdCancelar.UseVisualStyleBackColor = False
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSiguiente.BackColor = System.Drawing.Color.Transparent
        Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSiguiente.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdSiguiente.Location = New System.Drawing.Point(624, 257)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(96, 23)
        Me.cmdSiguiente.TabIndex = 7
        Me.cmdSiguiente.Text = "Siguiente"
        Me.cmdSiguiente.UseVisualStyleBackColor = False
        Me.cmdSiguiente.Visible = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAnterior.BackColor = System.Drawing.Color.Transparent
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAnterior.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdAnterior.Location = New System.Drawing.Point(624, 233)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(96, 23)
        Me.cmdAnterior.TabIndex = 6
        Me.cmdAnterior.Text = "Anterior"
        Me.cmdAnterior.UseVisualStyleBackColor = False
        Me.cmdAnterior.Visible = False
        '
        'cmdPrimero
        '
        Me.cmdPrimero.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrimero.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPrimero.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdPrimero.Location = New System.Drawing.Point(624, 209)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.Size = New System.Drawing.Size(96, 23)
        Me.cmdPrimero.TabIndex = 5
        Me.cmdPrimero.Text = "Primero"
        Me.cmdPrimero.UseVisualStyleBackColor = False
        Me.cmdPrimero.Visible = False
        '
        'cmdModificar
        '
        Me.cmdModificar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdModificar.BackColor = System.Drawing.Color.Transparent
        Me.cmdModificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdModificar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdModificar.Location = New System.Drawing.Point(533, 125)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.Size = New System.Drawing.Size(96, 23)
        Me.cmdModificar.TabIndex = 1
        Me.cmdModificar.Text = "Modificar"
        Me.cmdModificar.UseVisualStyleBackColor = False
        '
        'cmdNuevo
        '
        Me.cmdNuevo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
        Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNuevo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdNuevo.Location = New System.Drawing.Point(533, 103)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(96, 23)
        Me.cmdNuevo.TabIndex = 12
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdNuevo.UseVisualStyleBackColor = False
        '
        'cmdGrabar
        '
        Me.cmdGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
        Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrabar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdGrabar.Location = New System.Drawing.Point(533, 147)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(96, 23)
        Me.cmdGrabar.TabIndex = 2
        Me.cmdGrabar.Text = " Grabar"
        Me.cmdGrabar.UseVisualStyleBackColor = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 11
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(731, 417)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 10
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(19, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(138, 23)
        Me.Label4.TabIndex = 81
        Me.Label4.Text = "Label4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtProveedor
        '
        Me.txtProveedor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProveedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProveedor.Location = New System.Drawing.Point(167, 66)
        Me.txtProveedor.MaxLength = 5
        Me.txtProveedor.Name = "txtProveedor"
        Me.txtProveedor.Size = New System.Drawing.Size(72, 20)
        Me.txtProveedor.TabIndex = 0
        Me.txtProveedor.Text = "TEXTBOX4"
        '
        'lblProveedor
        '
        Me.lblProveedor.BackColor = System.Drawing.Color.Transparent
        Me.lblProveedor.Location = New System.Drawing.Point(245, 63)
        Me.lblProveedor.Name = "lblProveedor"
        Me.lblProveedor.Size = New System.Drawing.Size(440, 23)
        Me.lblProveedor.TabIndex = 83
        Me.lblProveedor.Text = "Label5"
        Me.lblProveedor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Label9.Location = New System.Drawing.Point(15, 359)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(712, 3)
        Me.Label9.TabIndex = 395
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Label8.Location = New System.Drawing.Point(727, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(3, 264)
        Me.Label8.TabIndex = 394
        '
        'Linea1
        '
        Me.Linea1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Linea1.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Linea1.Location = New System.Drawing.Point(15, 95)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(3, 264)
        Me.Linea1.TabIndex = 393
        '
        'dGCotizacion
        '
        Me.dGCotizacion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dGCotizacion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dGCotizacion.CaptionBackColor = System.Drawing.Color.MediumSeaGreen
        Me.dGCotizacion.DataMember = ""
        Me.dGCotizacion.FlatMode = True
        Me.dGCotizacion.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dGCotizacion.Location = New System.Drawing.Point(24, 195)
        Me.dGCotizacion.Name = "dGCotizacion"
        Me.dGCotizacion.Size = New System.Drawing.Size(696, 161)
        Me.dGCotizacion.TabIndex = 382
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Label11.Location = New System.Drawing.Point(15, 95)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(712, 3)
        Me.Label11.TabIndex = 396
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(45, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 23)
        Me.Label1.TabIndex = 402
        Me.Label1.Text = "Banco"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBanco
        '
        Me.txtBanco.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBanco.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBanco.Location = New System.Drawing.Point(170, 112)
        Me.txtBanco.MaxLength = 5
        Me.txtBanco.Name = "txtBanco"
        Me.txtBanco.Size = New System.Drawing.Size(56, 20)
        Me.txtBanco.TabIndex = 403
        Me.txtBanco.Text = "TXTBANCO"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(30, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 23)
        Me.Label2.TabIndex = 404
        Me.Label2.Text = "Cuenta Bancaria"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCuentaBancaria
        '
        Me.txtCuentaBancaria.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCuentaBancaria.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCuentaBancaria.Location = New System.Drawing.Point(170, 136)
        Me.txtCuentaBancaria.MaxLength = 30
        Me.txtCuentaBancaria.Name = "txtCuentaBancaria"
        Me.txtCuentaBancaria.Size = New System.Drawing.Size(111, 20)
        Me.txtCuentaBancaria.TabIndex = 405
        Me.txtCuentaBancaria.Text = "TXTCUENTABANCARIA"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(30, 161)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 23)
        Me.Label3.TabIndex = 406
        Me.Label3.Text = "Moneda"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMoneda
        '
        Me.txtMoneda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMoneda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMoneda.Location = New System.Drawing.Point(170, 162)
        Me.txtMoneda.MaxLength = 5
        Me.txtMoneda.Name = "txtMoneda"
        Me.txtMoneda.Size = New System.Drawing.Size(56, 20)
        Me.txtMoneda.TabIndex = 407
        Me.txtMoneda.Text = "TXTMONEDA"
        '
        'lblBanco
        '
        Me.lblBanco.BackColor = System.Drawing.Color.Transparent
        Me.lblBanco.Location = New System.Drawing.Point(232, 109)
        Me.lblBanco.Name = "lblBanco"
        Me.lblBanco.Size = New System.Drawing.Size(332, 23)
        Me.lblBanco.TabIndex = 408
        Me.lblBanco.Text = "lblBanco"
        Me.lblBanco.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMoneda
        '
        Me.lblMoneda.BackColor = System.Drawing.Color.Transparent
        Me.lblMoneda.Location = New System.Drawing.Point(232, 159)
        Me.lblMoneda.Name = "lblMoneda"
        Me.lblMoneda.Size = New System.Drawing.Size(332, 23)
        Me.lblMoneda.TabIndex = 409
        Me.lblMoneda.Text = "lblMoneda"
        Me.lblMoneda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkPorDefecto
        '
        Me.chkPorDefecto.AutoSize = True
        Me.chkPorDefecto.BackColor = System.Drawing.Color.Transparent
        Me.chkPorDefecto.Location = New System.Drawing.Point(303, 138)
        Me.chkPorDefecto.Name = "chkPorDefecto"
        Me.chkPorDefecto.Size = New System.Drawing.Size(81, 17)
        Me.chkPorDefecto.TabIndex = 410
        Me.chkPorDefecto.Text = "Por defecto"
        Me.chkPorDefecto.UseVisualStyleBackColor = False
        '
        'cmdLimpiar
        '
        Me.cmdLimpiar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLimpiar.BackColor = System.Drawing.Color.Transparent
        Me.cmdLimpiar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLimpiar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdLimpiar.Location = New System.Drawing.Point(628, 125)
        Me.cmdLimpiar.Name = "cmdLimpiar"
        Me.cmdLimpiar.Size = New System.Drawing.Size(96, 23)
        Me.cmdLimpiar.TabIndex = 411
        Me.cmdLimpiar.Text = "Limpiar"
        Me.cmdLimpiar.UseVisualStyleBackColor = False
        '
        'ProveedorCuenta
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(742, 428)
        Me.Controls.Add(Me.cmdLimpiar)
        Me.Controls.Add(Me.chkPorDefecto)
        Me.Controls.Add(Me.txtMoneda)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCuentaBancaria)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtBanco)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtProveedor)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.dGCotizacion)
        Me.Controls.Add(Me.cmdGrilla)
        Me.Controls.Add(Me.cmdNuevoCoti)
        Me.Controls.Add(Me.cmdGrabarCoti)
        Me.Controls.Add(Me.cmdEliminarCoti)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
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
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblProveedor)
        Me.Controls.Add(Me.lblBanco)
        Me.Controls.Add(Me.lblMoneda)
        Me.KeyPreview = True
        Me.Name = "ProveedorCuenta"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Proveedor Cuenta"
        CType(Me.cmdGrilla, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdNuevoCoti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdGrabarCoti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdEliminarCoti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dGCotizacion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
